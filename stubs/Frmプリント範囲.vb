' Stand-in for the suite's range-form library: the range form mFrmプリント範囲 with its header (CntHP)
' and function-key (CntFP) panels, and the structures of its definition data.
' SKELETON: declarations only; the layout and behaviour follow (issue 3).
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
        Public Sub mcntHP_Init()
        End Sub
        Public Sub mcntHP_Disp()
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
        Public Sub mcntFP_Init()
        End Sub
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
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

        Public Sub subFkey_Function()
        End Sub
    End Class

End Namespace

Namespace NnsTextBox
    ''' <summary>Stand-in for the suite's text box: a TextBox limited to its max bytes (Shift_JIS).</summary>
    Public Class NnsTextBox
        Inherits TextBox
        ''' <summary>The library's format names; none is used here.</summary>
        Public Class Format
        End Class
    End Class
End Namespace
