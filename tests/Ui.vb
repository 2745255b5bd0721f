Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's main window on one UI thread for all tests, as the program itself does
''' (default form instances belong to the thread that made them), and runs test code on it.
''' </summary>
Public Module Ui
    Private uiThread As Thread
    Private mainWindow As MainForm
    Private ReadOnly ready As New ManualResetEvent(False)

    Public ReadOnly Property Main As MainForm
        Get
            Start()
            Return mainWindow
        End Get
    End Property

    Private Sub Start()
        If uiThread IsNot Nothing Then ready.WaitOne() : Return
        uiThread = New Thread(Sub()
                                  SetCommandLine()
                                  mainWindow = VELBEVEX.My.MyProject.Forms.MainForm
                                  AddHandler mainWindow.Shown, Sub() ready.Set()
                                  AddHandler Application.ThreadException, AddressOf UiThreadException
                                  Application.Run(mainWindow)
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>
    ''' Gives the program the command line a user would start it with, in place of the test
    ''' host's own, which MainForm_Load would otherwise open as a file.
    ''' </summary>
    Public Sub SetCommandLine(ByVal ParamArray args As String())
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(VELBEVEX.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>
    ''' Mono closes every window on an exception in a message that nothing handles. One that the
    ''' program's code threw fails the next Run; one of Mono's own painting, which libgdiplus now
    ''' and then throws while the engraving thread draws on the preview, is only written out.
    ''' </summary>
    Private uiFailure As Exception

    Private Sub UiThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        If e.Exception.StackTrace.Contains("VELBEVEX") Then uiFailure = e.Exception Else Console.Error.WriteLine(e.Exception)
    End Sub

    ''' <summary>Runs the action on the UI thread and rethrows what it throws.</summary>
    Public Sub Run(ByVal action As Action)
        Dim failure As Exception = Nothing
        ' Mono makes a window's handle anew when some properties change; wait for it.
        For i = 1 To 500
            If Main.IsHandleCreated Then Exit For
            Thread.Sleep(10)
        Next
        Main.Invoke(Sub()
                        Try
                            action()
                        Catch ex As Exception
                            failure = ex
                        End Try
                    End Sub)
        If failure Is Nothing Then failure = Interlocked.Exchange(uiFailure, Nothing)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' When the next modal dialog of type T shows, runs fill on it and closes it with the result,
    ''' as a user filling it in and pressing a button would. Call on the UI thread before the
    ''' action that opens the dialog.
    ''' </summary>
    Public Sub AnswerDialog(Of T As Form)(ByVal fill As Action(Of T), ByVal result As DialogResult)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                   If dialog Is Nothing Then Return
                                   timer.Stop()
                                   timer.Dispose()
                                   If fill IsNot Nothing Then fill(dialog)
                                   dialog.DialogResult = result
                               End Sub
        timer.Start()
    End Sub
End Module
