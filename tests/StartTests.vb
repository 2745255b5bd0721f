Public Class StartTests
    <Fact>
    Public Sub ProgramStartsToMainWindowWithItsMenus()
        Ui.Run(Sub()
                   Assert.True(Ui.Main.Visible)
                   Assert.Equal("&File", Ui.Main.tsmFile.Text)
                   Assert.Equal("Connect", Ui.Main.tsmConnectSeries.Text)
                   Assert.Equal("Machine is offline", Ui.Main.tsslCOM.Text)
                   Assert.True(Ui.Main.tsbDraw.Enabled)
               End Sub)
    End Sub
End Class
