''' <summary>The settings dialog (Shift+F5): the screen definition it edits.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub OkSavesTheDefinitionForTheNextStartCancelLeavesIt()
        If Not InProgram(Me, "") Then Return
        ResetDb()
        IO.File.Delete(DefFile)
        Answer(Sub(dlg)
                   Dim txt As Control = dlg.Controls.Find("Xmlタイトル", True)(0)
                   txt.Text = txt.Text.Replace(",時間帯別曜日売上一覧表 ", ",時間帯売上テスト表   ")
                   dlg.AcceptButton.PerformClick()
               End Sub)
        Run(Sub(frm)
                PressKey(frm, 17)
                frm.Close()
            End Sub)

        Dim bytDef() As Byte = IO.File.ReadAllBytes(DefFile)
        Answer(Sub(dlg)
                   dlg.Controls.Find("Xmlタイトル", True)(0).Text = "x"
                   dlg.CancelButton.PerformClick()
               End Sub)
        Run(Sub(frm)
                Assert.Equal("時間帯売上テスト表", gHeaderTitle)
                Assert.Equal("MT2116時間帯売上テスト表", frm.Text)
                PressKey(frm, 17)
                frm.Close()
            End Sub)
        Assert.Equal(bytDef, IO.File.ReadAllBytes(DefFile))
        IO.File.Delete(DefFile)
    End Sub

End Class
