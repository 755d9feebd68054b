''' <summary>Settings dialog (Shift+F5): edits the screen definition INI\MT2116_時間帯曜日売上一覧表.xml, one row per XmlData field.</summary>
Public Class FrmMT2116_設定
    Inherits Form

    ''' <summary>
    ''' Evaluated when the form is constructed, so gstrAPL_PATH and gFrmプリント範囲 (which Main creates)
    ''' must already be set; New reads this path and OK overwrites it.
    ''' </summary>
    Private mstrFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(mFrmMT2116.XmlData))
    ''' <summary>
    ''' Each public field of XmlData gets one row, so each must be a String: OK stores a text box's
    ''' Text into it with SetValue, which throws for any other field type.
    ''' </summary>
    Private mFields() As System.Reflection.FieldInfo = GetType(mFrmMT2116.XmlData).GetFields
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(680, 8)}

    Public Sub New()
        Text = "MT2116 画面定義設定"
        Size = New Size(900, 640)
        StartPosition = FormStartPosition.CenterParent
        ' With no file, the rows start from a new XmlData, and its unset string fields show as
        ' empty text because CStr(Nothing) gives an empty string.
        Dim objData As Object = New mFrmMT2116.XmlData
        If IO.File.Exists(mstrFile) Then
            Using objReader As New IO.StreamReader(mstrFile, Shift_JIS)
                objData = serializer.Deserialize(objReader)
            End Using
        End If
        Dim pnl As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        For i As Integer = 0 To mFields.Length - 1
            ' Rows are 26 pixels apart (the third field, i = 2, has its box at y 60). The label
            ' drops the first three characters of the field name, so a shorter name throws here.
            pnl.Controls.Add(New Label With {.Text = mFields(i).Name.Substring(3), .Location = New Point(8, 11 + i * 26), .AutoSize = True})
            pnl.Controls.Add(New TextBox With {.Name = mFields(i).Name, .Text = CStr(mFields(i).GetValue(objData)), .Location = New Point(140, 8 + i * 26), .Width = 710})
        Next
        Dim btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(770, 8), .DialogResult = DialogResult.Cancel}
        Dim pnlButton As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        pnlButton.Controls.AddRange({btnOK, btnCancel})
        Controls.Add(pnl)
        Controls.Add(pnlButton)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' ValueType, not Object: VB would pass SetValue a copy of a boxed structure held in an Object.
        Dim objData As ValueType = New mFrmMT2116.XmlData
        For Each f As System.Reflection.FieldInfo In mFields
            ' Controls.Find searches the nested panel for the box named in New. The new XmlData is
            ' filled from the boxes alone, so every field is written from the screen.
            f.SetValue(objData, Controls.Find(f.Name, True)(0).Text)
        Next
        Using objWriter As New IO.StreamWriter(mstrFile, False, Shift_JIS)
            serializer.Serialize(objWriter, objData)
        End Using
        ' Setting DialogResult closes the modal dialog and tells the caller that the file was
        ' saved.
        DialogResult = DialogResult.OK
    End Sub

End Class
