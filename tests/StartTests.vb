''' <summary>
''' Checks that the shared main window comes up visible, enabled and with its English menu texts,
''' and that a language picked from the menu is applied when MainForm_Load runs again.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartsToMainWindowWithItsMenus()
        Ui.Run(Sub()
                   Assert.True(Ui.Main.Visible)
                   Assert.Equal("&File", Ui.Main.tsmFile.Text)
                   Assert.Equal("Connect", Ui.Main.tsmConnectSeries.Text)
                   Assert.True(Ui.Main.tsbDraw.Enabled)
               End Sub)
    End Sub
End Class

Public Class LanguageTests
    ''' <summary>The language menu writes the choice; the next start shows the program's texts in it.</summary>
    <Fact>
    Public Sub ChosenLanguageShowsAtNextStart()
        ' Stands in for the next start. It resets the language to 0, then runs the private load
        ' handler again with a null sender, so that handler must read the saved choice back.
        Dim restart = Sub()
                          Data.intLanguage = 0
                          GetType(MainForm).GetMethod("MainForm_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ui.Main, {Nothing, EventArgs.Empty})
                      End Sub
        Ui.Run(Sub()
                   ' The language menu shows a dialog, so a dialog of any form type gets an OK
                   ' answer armed before each menu click.
                   Ui.AnswerDialog(Of Form)(Nothing, DialogResult.OK)
                   Ui.Main.tsmChinese.PerformClick()
                   restart()
                   Assert.Equal("未连接", Ui.Main.tsslCOM.Text)
                   Assert.Equal("连接设备", Ui.Main.tsmConnectSeries.Text)
                   Ui.AnswerDialog(Of Form)(Nothing, DialogResult.OK)
                   Ui.Main.tsmEnglish.PerformClick()
                   restart()
                   Assert.Equal(0, Data.intLanguage)
                   Assert.Equal("Connect", Ui.Main.tsmConnectSeries.Text)
               End Sub)
    End Sub
End Class
