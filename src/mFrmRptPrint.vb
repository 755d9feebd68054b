''' <summary>
''' Runs RptMT2116_Out over gdtbMain and, by gintPrintType, shows it in the viewer (1), prints it
''' (2) or writes it to the PDF file chosen in subPDFFile_Out's dialog (3).
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Private mViewer As New DataDynamics.ActiveReports.Viewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = gHeaderTitle
        Me.KeyPreview = True
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(1200, 900)
        Me.Controls.Add(mViewer)
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The report reads gdtbMain's row count when it is created, so it is made here, per showing.
        Dim rpt As New RptMT2116_Out
        rpt.Run()
        Select Case gintPrintType
            Case 1
                mViewer.Document = rpt.Document
            Case 2
                rpt.Document.Print(If(gstrPrinterNm <> "", gstrPrinterNm, gstrIniプリンター))
                Me.Close()
            Case 3
                Call New DataDynamics.ActiveReports.PdfExport().Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
