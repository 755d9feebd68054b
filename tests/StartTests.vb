''' <summary>The start (settings, database, screen definition) and the write-back at the end.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartWritesDefinitionFromDefaultsThenReadsTheEditedFile()
        If Not InProgram(Me, "") Then Return
        ResetDb(4, 20)
        IO.File.Delete(DefFile)
        Run(Sub(frm)
                Assert.Equal(4, gint期首)
                Assert.Equal(20, gint締日)
                Assert.Equal("10時台", gdtbSname.Rows.Find(New Object() {5, 10L})("NM"))
                Assert.Equal("時間帯別曜日売上一覧表", gHeaderTitle)
                frm.Close()
            End Sub)
        Assert.True(IO.File.Exists(DefFile))

        Dim strDef As String = IO.File.ReadAllText(DefFile, Shift_JIS)
        IO.File.WriteAllText(DefFile, strDef.Replace(",時間帯別曜日売上一覧表 ", ",時間帯売上テスト表   "), Shift_JIS)
        Messages.Clear()
        Run(Sub(frm)
                Assert.Equal("時間帯売上テスト表", gHeaderTitle)
                Assert.Equal("MT2116時間帯売上テスト表", frm.Text)
                frm.Close()
            End Sub)
        IO.File.Delete(DefFile)
    End Sub

    <Fact>
    Public Sub EndWritesOperatorAndCsvFolderBack()
        If Not InProgram(Me, "") Then Return
        ResetDb()
        SetIni("Xml担当者", "00007")
        Run(Sub(frm)
                Assert.Equal(7L, glngIni担当者)
                glngIni担当者 = 42
                gstrIniCSV_WRITE_PATHLast = "/tmp/mt2116-csv"
                frm.Close()
            End Sub)
        Assert.Equal("00042", ReadIni("Xml担当者"))
        Assert.Equal("/tmp/mt2116-csv", ReadIni("XmlCSV_WRITE_PATHLast"))
        SetIni("Xml担当者", "00001")
        SetIni("XmlCSV_WRITE_PATHLast", "/tmp")
    End Sub

End Class
