''' <summary>The range form as the program starts it: period preselection, operator change, the input checks.</summary>
Public Class RangeFormTests

    <Fact>
    Public Sub FirstArgumentPreselectsPeriodAndHidesDateTo()
        If Not InProgram(Me, "3") Then Return
        ResetDb()
        Run(Sub(frm)
                Assert.True(frm.rbn2_3.Checked)
                Assert.False(frm.txt日付To.Visible)
                frm.rbn2_6.Checked = True
                Assert.True(frm.txt日付To.Visible)
                frm.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub OutOfRangeArgumentPreselects期間指定()
        If Not InProgram(Me, "7") Then Return
        ResetDb()
        Run(Sub(frm)
                Assert.True(frm.rbn2_6.Checked)
                Assert.True(frm.txt日付To.Visible)
                frm.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub F1AfterOperatorChangeSavesTheOperator()
        If Not InProgram(Me, "") Then Return
        ResetDb()
        SetIni("Xml担当者", "00007")
        Dim strHeader As String = ""
        Answer(Sub(dlg)
                   dlg.Controls.OfType(Of TextBox).First.Text = "123"
                   dlg.AcceptButton.PerformClick()
               End Sub)
        Run(Sub(frm)
                PressKey(frm, 13)
                strHeader = frm.CntHP.mcntHP_NAME(8)
                PressKey(frm, 1)
            End Sub)
        Assert.Equal("00123", strHeader)
        Assert.Equal("00123", ReadIni("Xml担当者"))
        SetIni("Xml担当者", "00001")
    End Sub

    <Fact>
    Public Sub StoreFromPastToOrNoStoreCheckedShowsMessage17AndRunsNothing()
        If Not InProgram(Me, "") Then Return
        ResetDb()
        Run(Sub(frm)
                Dim strMsg17 As String = "入力内容に誤りがあります。"
                frm.txt店舗From.Text = "200"
                frm.txt店舗To.Text = "100"
                Assert.True(frm.mblnERR_On)
                PressKey(frm, 8)
                Assert.Equal(strMsg17, frm.CntFP.mcntFPstrMsg)

                frm.txt店舗To.Text = "99999"
                Assert.False(frm.mblnERR_On)
                frm.chk1_1.Checked = False
                frm.chk1_2.Checked = False
                frm.CntFP.mcntFPstrMsg = ""
                PressKey(frm, 8)
                Assert.Equal(strMsg17, frm.CntFP.mcntFPstrMsg)
                Assert.Equal(0, gdtbMain.Rows.Count)
                frm.Close()
            End Sub)
    End Sub

End Class
