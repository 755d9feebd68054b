' Stand-in for the suite's aggregation form: one SELECT on the time-band sales table urtzm from
' the parameters, grouped as asked, with the result in gudtOutTable_1.
Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        Public Structure udtPara基本
            Dim intGroup As Integer
            Dim blnWhereFlag As Boolean
            Dim lngFrom As Long
            Dim lngTo As Long
        End Structure

        Public Structure udtParaFlag
            Dim blnGetFlag As Boolean
        End Structure

        Public Structure udtParaヒント
            Dim strHinto As String
        End Structure

        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        ''' <summary>Shows a small progress window while the query runs.</summary>
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gcnnMate As Npgsql.NpgsqlConnection
        Public gPara基本(20) As udtPara基本
        Public gPara取得(99) As udtParaFlag
        Public gPara明細(9) As udtParaFlag
        Public gParaヒント(9) As udtParaヒント
        Public gudtOutTable_1 As New DataTable

        ' gPara基本 number → urtzm column and its name in the result.
        Private Shared ReadOnly mstrColumn() As String = {"", "urdate", "", "tenpo", "dbnri", "bunri", "bumon", "siire", "maker", "class", "syohn", "tanto", "tokui", "", "", "report", "", "", "tzone", "itaku", "regi"}
        Private Shared ReadOnly mstrOut() As String = {"", "GDATE", "", "GTENPO", "GDBNRI", "GBUNRI", "GBUMON", "GSIIRE", "GMAKER", "GCLASS", "GSYOHN", "GTANTO", "GTOKUI", "", "", "GREPORT", "", "", "GTZONE", "GITAKU", "GREGI"}

        Public Sub New()
            Me.Text = "集計中"
            Me.ClientSize = New Size(240, 40)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ControlBox = False
            Me.Controls.Add(New Label With {.Text = "集計中です。", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        End Sub

        ''' <summary>Resets every parameter; intGroup -1 = not grouped.</summary>
        Public Sub subPara_new()
            ReDim gPara基本(20), gPara取得(99), gPara明細(9), gParaヒント(9)
            For i As Integer = 0 To gPara基本.GetUpperBound(0)
                gPara基本(i).intGroup = -1
            Next
            gudtOutTable_1 = New DataTable
        End Sub

        ''' <summary>Runs the query; with gblnFrmDisp the progress window shows meanwhile.</summary>
        Public Shadows Function ShowDialog() As DialogResult
            If gblnFrmDisp Then
                Me.Show()
                Me.Refresh()
            End If
            sub集計()
            Me.Hide()
            ' Always returns OK, unlike Form.ShowDialog, which blocks until the form closes and
            ' returns the DialogResult set then. Here the window is only ever shown modelessly,
            ' and only when gblnFrmDisp is set. It is hidden again once the query has run, with no
            ' user action involved.
            Return DialogResult.OK
        End Function

        Private Sub sub集計()
            Dim objCmd As New Npgsql.NpgsqlCommand With {.Connection = gcnnMate}
            Dim strSelect As String = ""
            Dim strWhere As String = ""
            Dim strGroup As String = ""
            For intOrder As Integer = 0 To gPara基本.GetUpperBound(0)
                For i As Integer = 1 To mstrColumn.GetUpperBound(0)
                    If gPara基本(i).intGroup = intOrder AndAlso mstrColumn(i) <> "" Then
                        strSelect &= mstrColumn(i) & " AS """ & mstrOut(i) & """, "
                        strGroup &= If(strGroup = "", "", ", ") & mstrColumn(i)
                    End If
                Next
            Next
            For i As Integer = 1 To mstrColumn.GetUpperBound(0)
                If gPara基本(i).blnWhereFlag AndAlso mstrColumn(i) <> "" Then
                    strWhere &= If(strWhere = "", " WHERE ", " AND ") & mstrColumn(i) & " BETWEEN @f" & i & " AND @t" & i
                    objCmd.Parameters.AddWithValue("f" & i, gPara基本(i).lngFrom)
                    objCmd.Parameters.AddWithValue("t" & i, gPara基本(i).lngTo)
                End If
            Next
            If gPara明細(1).blnGetFlag Then strSelect &= "SUM(kyaku) AS ""URIALL_KYAKU"", "
            If gPara明細(4).blnGetFlag Then strSelect &= "SUM(kosu) AS ""URIALL_KOSU"", SUM(urkei) AS ""URIALL_URKEI"", "
            objCmd.CommandText = "SELECT" & gParaヒント(4).strHinto & strSelect.TrimEnd(" "c, ","c) & " FROM urtzm" & strWhere _
                & If(strGroup = "", "", " GROUP BY " & strGroup & " ORDER BY " & strGroup)
            gudtOutTable_1 = New DataTable
            Using objAdapter As New Npgsql.NpgsqlDataAdapter(objCmd)
                objAdapter.Fill(gudtOutTable_1)
            End Using
        End Sub
    End Class

End Namespace
