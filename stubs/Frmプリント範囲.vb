' Stand-in for the suite's range-form library: the range form mFrmプリント範囲 (the user's screen) with its
' header (CntHP) and function-key (CntFP) panels, the structures of its definition data, and the suite's
' text box NnsTextBox.
Namespace Frmプリント範囲

    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>A check-box or radio group: its box, and up to six (eight names) boxes.</summary>
    Public Structure udtボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
        Dim mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag, mblnchkNm5Flag, mblnchkNm6Flag As Boolean
        Dim mintchkNm1_X, mintchkNm1_Y, mintchkNm2_X, mintchkNm2_Y, mintchkNm3_X, mintchkNm3_Y As Integer
        Dim mintchkNm4_X, mintchkNm4_Y, mintchkNm5_X, mintchkNm5_Y, mintchkNm6_X, mintchkNm6_Y As Integer
        Dim mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
        Dim mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk, mblnchkNm5_Chk, mblnchkNm6_Chk As Boolean
    End Structure

    ''' <summary>Header panel: title, name, version, store, terminal, operator, printer.</summary>
    Public Class ctlCntHP
        Inherits Panel
        Public mcntHP_NAME(11) As String
        Private mlbl(11) As Label

        Public Sub New()
            Dock = DockStyle.Top : Height = 96 : BackColor = Color.SteelBlue : ForeColor = Color.White
            Dim intX() As Integer = {10, 12, 880, 400, 470, 540, 610, 680, 740, 800, 860, 400}
            Dim intY() As Integer = {10, 64, 10, 64, 64, 64, 64, 64, 64, 64, 64, 36}
            For i As Integer = 0 To 11
                mlbl(i) = New Label With {.AutoSize = True, .Location = New Point(intX(i), intY(i))}
                Controls.Add(mlbl(i))
            Next
            mlbl(0).Font = New Font(Font.FontFamily, 18, FontStyle.Bold)
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11 : mcntHP_NAME(i) = "" : Next
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11 : mlbl(i).Text = mcntHP_NAME(i) : Next
        End Sub
    End Class

    ''' <summary>Function-key panel: F1–F12 and Shift+F1–F12 buttons, message line, progress.</summary>
    Public Class ctlCntFP
        Inherits Panel
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer
        ''' <summary>A key's button was clicked (1–24).</summary>
        Public Event FP_Click(ByVal intKey As Integer)
        Private mbtn(24) As Button
        Private mlblMsg As New Label With {.BorderStyle = BorderStyle.Fixed3D, .ForeColor = Color.Blue, .TextAlign = ContentAlignment.MiddleLeft}
        Private mpbr As New ProgressBar

        Public Sub New()
            Dock = DockStyle.Bottom : Height = 128
            For i As Integer = 1 To 24
                mbtn(i) = New Button With {.Tag = i, .TabStop = False, .Size = New Size(80, 40),
                    .Location = New Point(8 + ((i - 1) Mod 12) * 82, 4 + ((i - 1) \ 12) * 42)}
                AddHandler mbtn(i).Click, Sub(s, e) RaiseEvent FP_Click(CInt(CType(s, Button).Tag))
                Controls.Add(mbtn(i))
            Next
            mlblMsg.SetBounds(8, 94, 700, 26) : mpbr.SetBounds(716, 94, 274, 26)
            Controls.Add(mlblMsg) : Controls.Add(mpbr)
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False : mcntFPstrL_NAME(i) = "" : mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control : mcntFPcolFColor(i) = Color.Black
            Next
            mcntFPstrMsg = "" : mcntFPintPbar(0) = 0 : mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>1 the keys, 5 the message line, 6 the progress.</summary>
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
            Select Case intType
                Case 1
                    For i As Integer = 1 To 24
                        With mbtn(i)
                            .Text = If(i > 12, "Shift+", "") & Trim(mcntFPstrL_NAME(i)) & vbCrLf & mcntFPstrB_NAME(i)
                            .Visible = Len(mcntFPstrB_NAME(i)) > 0
                            .Enabled = mcntFPintF_FUNC(i)
                            .BackColor = mcntFPcolBColor(i) : .ForeColor = mcntFPcolFColor(i)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg : mlblMsg.Refresh()
                Case 6
                    mpbr.Maximum = Math.Max(1, mcntFPintPbar(0))
                    mpbr.Value = Math.Min(Math.Max(0, mcntFPintPbar(1)), mpbr.Maximum) : mpbr.Refresh()
            End Select
        End Sub
    End Class

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_Out(ByVal intKey As Integer)
        Public Event Frmプリント範囲_ShownGo()

        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gobjCommDB As clsCommDB.clsCommDB
        Public mcnnMate As Npgsql.NpgsqlConnection
        Public glngIni担当者 As Long
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public Fkey(24) As Boolean

        Public CntHP As New ctlCntHP
        Public CntFP As New ctlCntFP
        Public lbl年月 As New Label
        Public chk1_1, chk1_2 As New CheckBox
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6 As New RadioButton
        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From, txt品番to, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As New NnsTextBox.NnsTextBox

        Private mtxtFrom(), mtxtTo() As NnsTextBox.NnsTextBox
        Private mlbl(23), mlblKara(23) As Label
        Private mgbx1 As New GroupBox, mgbx2 As New GroupBox
        Private mint処理店舗 As Integer = 99999
        Private mblnShown As Boolean

        Public Sub New()
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom,
                txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From, txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo,
                txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To, txt年月日３To, txt年月日４To}
            ClientSize = New Size(1000, 700) : KeyPreview = True : StartPosition = FormStartPosition.CenterScreen
            FormBorderStyle = FormBorderStyle.FixedSingle : MaximizeBox = False
            Font = New Font(Font.FontFamily, 10)
            Controls.Add(CntHP) : Controls.Add(CntFP)
            AddHandler CntFP.FP_Click, AddressOf subKey
            For i As Integer = 1 To 23
                mlbl(i) = If(i = 2, lbl年月, New Label)
                mlblKara(i) = New Label With {.Text = "～", .AutoSize = True}
                Controls.AddRange({mlbl(i), mlblKara(i), mtxtFrom(i), mtxtTo(i)})
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                    txt.Tag = i
                    AddHandler txt.TextChanged, AddressOf subChk
                    AddHandler txt.Enter, AddressOf subMemo
                Next
            Next
            mgbx1.Controls.AddRange({chk1_1, chk1_2})
            mgbx2.Controls.AddRange({rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6})
            mgbx1.TabIndex = 100 : mgbx2.TabIndex = 101
            Controls.AddRange({mgbx1, mgbx2})
            AddHandler rbn2_6.CheckedChanged, AddressOf subShowTo
        End Sub

        ''' <summary>Lays out the definition the host handed over before ShowDialog.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim strDate As String = Format(gobjCommDB.mintSYSDATE, "0000/00/00")
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            mint処理店舗 = CInt(Val(gobjCommDB.Xml初期設定.Xml処理店舗))
            For i As Integer = 1 To Math.Min(23, UBound(gudt項目Data))
                With gudt項目Data(i)
                    mlbl(i).Visible = .mintFlag = 1 : mtxtFrom(i).Visible = .mintFlag = 1
                    If .mintFlag <> 1 Then Continue For
                    Dim intW As Integer = Math.Max(30, .mintNnsMaxByte * 9 + 12)
                    mlbl(i).Text = Trim(.mstrName) : mlbl(i).AutoSize = True
                    mlbl(i).Location = New Point(.mintPosX, .mintPosY + 3)
                    mtxtFrom(i).SetBounds(.mintPosX + 120, .mintPosY, intW, 24)
                    mlblKara(i).Location = New Point(mtxtFrom(i).Right + 4, .mintPosY + 3)
                    mtxtTo(i).SetBounds(mtxtFrom(i).Right + 30, .mintPosY, intW, 24)
                    For j As Integer = 0 To 1
                        Dim txt As NnsTextBox.NnsTextBox = If(j = 0, mtxtFrom(i), mtxtTo(i))
                        txt.MaxByte = .mintNnsMaxByte : txt.TabStop = .mintTabStop = 1 : txt.TabIndex = .mintIndex * 2 + j
                        Select Case i
                            Case 2 : txt.Text = strDate.Substring(0, 7)
                            Case 3, 20 To 23 : txt.Text = strDate
                            Case Else : txt.Text = CStr(If(j = 0, .mlngInitFrom, .mlngInitTo))
                        End Select
                    Next
                End With
            Next
            If mint処理店舗 <> 99999 Then
                txt店舗From.Text = CStr(mint処理店舗) : txt店舗From.Enabled = False
            End If
            subGroup(mgbx1, gudtチェックボックス項目Data(1), {chk1_1, chk1_2})
            subGroup(mgbx2, gudtラジオボックス項目Data(2), {rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6})
            subShowTo(Nothing, Nothing)
            MyBase.OnLoad(e)
        End Sub

        Private Sub subGroup(ByVal gbx As GroupBox, ByVal udt As udtボックス項目Data, ByVal objBox() As ButtonBase)
            With udt
                gbx.Visible = .mintFlag = 1 : gbx.Text = Trim(.mstrGbxNm)
                gbx.SetBounds(.mintLocationX, .mintLocationY, .mintSizeWidth, .mintSizeHeight)
                Dim blnFlag() As Boolean = {.mblnchkNm1Flag, .mblnchkNm2Flag, .mblnchkNm3Flag, .mblnchkNm4Flag, .mblnchkNm5Flag, .mblnchkNm6Flag}
                Dim blnChk() As Boolean = {.mblnchkNm1_Chk, .mblnchkNm2_Chk, .mblnchkNm3_Chk, .mblnchkNm4_Chk, .mblnchkNm5_Chk, .mblnchkNm6_Chk}
                Dim intX() As Integer = {.mintchkNm1_X, .mintchkNm2_X, .mintchkNm3_X, .mintchkNm4_X, .mintchkNm5_X, .mintchkNm6_X}
                Dim intY() As Integer = {.mintchkNm1_Y, .mintchkNm2_Y, .mintchkNm3_Y, .mintchkNm4_Y, .mintchkNm5_Y, .mintchkNm6_Y}
                Dim strNm() As String = {.mstrchkNm1, .mstrchkNm2, .mstrchkNm3, .mstrchkNm4, .mstrchkNm5, .mstrchkNm6}
                For j As Integer = 0 To objBox.Length - 1
                    objBox(j).Visible = blnFlag(j) : objBox(j).Text = Trim(strNm(j)) : objBox(j).AutoSize = True
                    objBox(j).Location = New Point(intX(j), intY(j))
                    If TypeOf objBox(j) Is CheckBox Then CType(objBox(j), CheckBox).Checked = blnChk(j) Else CType(objBox(j), RadioButton).Checked = blnChk(j)
                Next
            End With
        End Sub

        ''' <summary>Whether item i's To box is shown: the date's only for 期間指定, the store's not for a fixed store.</summary>
        Private Function fncToShown(ByVal i As Integer) As Boolean
            If gudt項目Data(i).mintFlag <> 1 Then Return False
            If i = 1 AndAlso mint処理店舗 <> 99999 Then Return False
            If i = 3 AndAlso gudtラジオボックス項目Data(2).mintFlag = 1 Then Return rbn2_6.Checked
            Return gudt項目Data(i).mintToTxtFlag = 1
        End Function

        Private Sub subShowTo(ByVal sender As Object, ByVal e As EventArgs)
            If gudt項目Data Is Nothing Then Exit Sub
            For i As Integer = 1 To Math.Min(23, UBound(gudt項目Data))
                mtxtTo(i).Visible = fncToShown(i) : mlblKara(i).Visible = mtxtTo(i).Visible
            Next
            subChk(Nothing, Nothing)
        End Sub

        ''' <summary>The box's value as a number (dates yyyymmdd, year-months yyyymm); -1 when it is not valid.</summary>
        Private Function fncValue(ByVal i As Integer, ByVal strText As String) As Double
            Dim dtm As Date, strFmt As String = ""
            strText = Trim(strText)
            Select Case i
                Case 2 : strFmt = "yyyy/MM"
                Case 3, 20 To 23 : strFmt = "yyyy/MM/dd"
            End Select
            If strFmt <> "" Then
                If Not Date.TryParseExact(strText, strFmt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm) Then Return -1
                Return CDbl(Replace(strText, "/", ""))
            End If
            If Not System.Text.RegularExpressions.Regex.IsMatch(strText, "^[0-9]{1,18}$") Then Return -1
            Return CDbl(strText)
        End Function

        ''' <summary>mblnERR_On: a shown box holds no valid value, or a From is past its To.</summary>
        Private Sub subChk(ByVal sender As Object, ByVal e As EventArgs)
            If gudt項目Data Is Nothing Then Exit Sub
            Dim blnErr As Boolean = False
            For i As Integer = 1 To Math.Min(23, UBound(gudt項目Data))
                If gudt項目Data(i).mintFlag <> 1 Then Continue For
                Dim dblFrom As Double = fncValue(i, mtxtFrom(i).Text)
                Dim blnTo As Boolean = fncToShown(i)
                Dim dblTo As Double = If(blnTo, fncValue(i, mtxtTo(i).Text), 0)
                Dim blnErrTo As Boolean = blnTo AndAlso (dblTo < 0 OrElse dblFrom > dblTo)
                mtxtFrom(i).BackColor = If(dblFrom < 0, Color.MistyRose, SystemColors.Window)
                mtxtTo(i).BackColor = If(blnErrTo, Color.MistyRose, SystemColors.Window)
                blnErr = blnErr OrElse dblFrom < 0 OrElse blnErrTo
            Next
            mblnERR_On = blnErr
        End Sub

        Private Sub subMemo(ByVal sender As Object, ByVal e As EventArgs)
            CntFP.mcntFPstrMsg = Trim(gudt項目Data(CInt(CType(sender, Control).Tag)).mstrMemo1)
            CntFP.cntsubFP_Disp(5)
            CType(sender, TextBox).SelectAll()
        End Sub

        ''' <summary>Copies Fkey to the key panel and shows the keys.</summary>
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24 : CntFP.mcntFPintF_FUNC(i) = Fkey(i) : Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            SelectNextControl(Nothing, True, True, True, True)
            If Not mblnShown Then mblnShown = True : RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ''' <summary>F1–F12 are keys 1–12, Shift+F1–F12 keys 13–24, also while a box has the focus (KeyPreview).</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 AndAlso Not e.Control AndAlso Not e.Alt Then
                e.Handled = True
                subKey(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub subKey(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Exit Sub
            If intKey = 13 Then sub担当者()
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub

        ''' <summary>Asks for the operator number (0–99999) into glngIni担当者 and the header.</summary>
        Private Sub sub担当者()
            Using frm As New Form, txt As New NnsTextBox.NnsTextBox, btnOK As New Button, btnCancel As New Button
                frm.Text = "担当者" : frm.FormBorderStyle = FormBorderStyle.FixedDialog : frm.StartPosition = FormStartPosition.CenterParent
                frm.ClientSize = New Size(260, 80) : frm.MinimizeBox = False : frm.MaximizeBox = False : frm.ShowInTaskbar = False
                txt.MaxByte = 5 : txt.SetBounds(100, 10, 70, 24) : txt.Text = Format(glngIni担当者, "00000")
                btnOK.Text = "OK" : btnOK.DialogResult = DialogResult.OK : btnOK.SetBounds(90, 44, 75, 28)
                btnCancel.Text = "取消" : btnCancel.DialogResult = DialogResult.Cancel : btnCancel.SetBounds(172, 44, 75, 28)
                frm.AcceptButton = btnOK : frm.CancelButton = btnCancel
                frm.Controls.AddRange({New Label With {.Text = "担当者番号", .AutoSize = True, .Location = New Point(10, 14)}, txt, btnOK, btnCancel})
                If frm.ShowDialog(Me) = DialogResult.OK AndAlso System.Text.RegularExpressions.Regex.IsMatch(Trim(txt.Text), "^[0-9]{1,5}$") Then
                    glngIni担当者 = CLng(txt.Text)
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000") : CntHP.mcntHP_Disp()
                End If
            End Using
        End Sub
    End Class

End Namespace

Namespace NnsTextBox
    ''' <summary>Stand-in for the suite's text box: a TextBox limited to its max bytes (Shift_JIS).</summary>
    Public Class NnsTextBox
        Inherits TextBox
        ''' <summary>The most Shift_JIS bytes it holds; 0 = no limit.</summary>
        Public MaxByte As Integer
        Private Shared ReadOnly mencSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Dim str As String = MyBase.Text
            Do While MaxByte > 0 AndAlso mencSJIS.GetByteCount(str) > MaxByte
                str = str.Substring(0, str.Length - 1)
            Loop
            If str <> MyBase.Text Then
                MyBase.Text = str : SelectionStart = str.Length
            Else
                MyBase.OnTextChanged(e)
            End If
        End Sub

        ''' <summary>The library's format names; none is used here.</summary>
        Public Class Format
        End Class
    End Class
End Namespace
