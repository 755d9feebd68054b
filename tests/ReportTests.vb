Imports DataDynamics.ActiveReports

''' <summary>F5 view, F6 print and F7 PDF of the report over the sales of two stores.</summary>
Public Class ReportTests

    ''' <summary>Store 101: Sunday bands 10 and 12 (1,000 and 3,000), Monday band 12; store 102: Sunday band 10.</summary>
    Private Sub Sales(ByVal frm As Frmプリント範囲.mFrmプリント範囲)
        ResetDb()
        Sale(20240505, 101, 10, 2, 1000) : Sale(20240505, 101, 12, 1, 3000)
        Sale(20240506, 101, 12, 3, 3000) : Sale(20240505, 102, 10, 5, 500)
        frm.rbn2_6.Checked = True
        frm.txt日付From.Text = "2024/05/01" : frm.txt日付To.Text = "2024/05/31"
    End Sub

    ''' <summary>The visible texts of the named controls on a page, in order.</summary>
    Private Function Texts(ByVal pg As Page, ByVal strName As String) As String()
        Return pg.Controls.Where(Function(c) c.Name = strName AndAlso c.Visible).Select(Function(c) c.Text).ToArray
    End Function

    <Fact>
    Public Sub F5ShowsAPagePerStoreWithSharesAndTotals()
        If Not InProgram(Me, "") Then Return
        Dim doc As Document = Nothing, frmReport As Form = Nothing, doc11 As Document = Nothing
        Run(Sub(frm)
                Sales(frm)
                Answer(Sub(f)
                           doc = f.Controls.OfType(Of Viewer).First.Document
                           frmReport = f
                           f.Close()
                       End Sub)
                PressKey(frm, 5)
                Assert.True(frm.Visible)
                Assert.True(frmReport.IsDisposed)
                ' Pressed again with the store item as free selection (flag 11).
                frm.gudt項目Data(1).mintFlag = 11
                Answer(Sub(f)
                           doc11 = f.Controls.OfType(Of Viewer).First.Document
                           f.Close()
                       End Sub)
                PressKey(frm, 5)
                frm.Close()
            End Sub)
        Assert.Contains("自由選択", Enumerable.Range(1, 10).SelectMany(Function(n) Texts(doc11.Pages(0), "lbl" & n & "From")))
        Assert.Equal(3, doc.Pages.Count)
        Dim pg As Page = doc.Pages(0)
        Assert.Equal("時間帯別曜日売上一覧表（期間）", Texts(pg, "txtHead")(0))
        Assert.Equal({"101", "本店"}, {Texts(pg, "lblH_TENPO_CD")(0), Texts(pg, "lblH_TENPO_NM")(0)})
        Assert.Contains("2024/05/01", Enumerable.Range(1, 10).SelectMany(Function(n) Texts(pg, "lbl" & n & "From")))
        Assert.StartsWith("日", Texts(pg, "lblH01")(0))
        Assert.Equal({"10時台", "12時台"}, Texts(pg, "txtTZONE"))
        Assert.Equal({"2", "1"}, Texts(pg, "TextBox22"))
        Assert.Equal({"1,000", "3,000"}, Texts(pg, "TextBox23"))
        Assert.Equal({"25.0", "75.0"}, Texts(pg, "TextBox24"))
        Assert.Equal({"0", "3"}, Texts(pg, "TextBox25"))
        Assert.Equal({"3", "4,000", "3", "3,000"}, {Texts(pg, "TextBox")(0), Texts(pg, "TextBox2")(0), Texts(pg, "TextBox4")(0), Texts(pg, "TextBox5")(0)})
        Assert.Equal({"1", "3"}, {Texts(pg, "txtPage")(0), Texts(pg, "txtTotalPage")(0)})
        pg = doc.Pages(2)
        Assert.Equal({"", "店舗合計"}, {Texts(pg, "lblH_TENPO_CD")(0), Texts(pg, "lblH_TENPO_NM")(0)})
        Assert.Equal({"7", "1"}, Texts(pg, "TextBox22"))
        Assert.Equal({"8", "4,500"}, {Texts(pg, "TextBox")(0), Texts(pg, "TextBox2")(0)})
    End Sub

    <Fact>
    Public Sub F6PrintsToThePrinter()
        If Not InProgram(Me, "") Then Return
        Dim strDir As String = Environment.GetEnvironmentVariable("HOME") & "/PDF"
        Dim intBefore As Integer = If(IO.Directory.Exists(strDir), IO.Directory.GetFiles(strDir).Length, 0)
        Run(Sub(frm)
                Sales(frm)
                PressKey(frm, 6)
                Assert.True(gobjCommDB.FncGET_MSG(25, 25))
                Assert.Equal(gobjCommDB.mstrMsg_1, frm.CntFP.mcntFPstrMsg)
                frm.Close()
            End Sub)
        For i As Integer = 1 To 60
            If IO.Directory.Exists(strDir) AndAlso IO.Directory.GetFiles(strDir).Length > intBefore Then Return
            Threading.Thread.Sleep(500)
        Next
        Assert.Fail("no print job reached " & strDir)
    End Sub

    <Fact>
    Public Sub F7WritesThePdfChosenInTheDialog()
        If Not InProgram(Me, "") Then Return
        Dim strFile As String = IO.Path.GetTempPath & "mt2116-report.PDF"
        IO.File.Delete(strFile)
        Run(Sub(frm)
                Sales(frm)
                Answer(SaveAs(strFile))
                PressKey(frm, 7)
                frm.Close()
            End Sub)
        Dim strPdf As String = IO.File.ReadAllText(strFile, Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", strPdf)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(strPdf, "/Type\s*/Page\b").Count)
    End Sub

End Class
