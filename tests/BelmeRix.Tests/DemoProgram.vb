Imports System.Threading

''' <summary>
''' Starts the program once, as a user does in demo mode: Shift+Ctrl held on the X server while
''' FormMain loads, on a thread of its own that runs the message loop. Tests reach the running
''' form through Run, which executes on that thread. tests/run.sh gives it a fresh HOME.
''' </summary>
Public Class DemoProgram
    Implements IDisposable

    Public ReadOnly Main As BelmeRix.FormMain
    Private ReadOnly UiThread As Thread

    Public Sub New()
        Dim loaded As New ManualResetEvent(False)
        Dim form As BelmeRix.FormMain = Nothing
        ' xdotool holds keys only while it runs: it is ended once the form is shown, and the keys released.
        Dim keys As Process = Process.Start("xdotool", "keydown shift keydown ctrl sleep 60 keyup ctrl keyup shift")
        Thread.Sleep(500)
        UiThread = New Thread(Sub()
                                  form = BelmeRix.My.MyProject.Forms.FormMain
                                  AddHandler form.Shown, Sub() loaded.Set()
                                  Application.Run(form)
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        loaded.WaitOne(60000)
        keys.Kill()
        Process.Start("xdotool", "keyup ctrl keyup shift").WaitForExit()
        Main = form
    End Sub

    ''' <summary>Runs an action on the program's UI thread and waits for it.</summary>
    Public Sub Run(ByVal action As Action)
        Main.Invoke(action)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Main.Close())
        UiThread.Join(10000)
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of DemoProgram)
End Class
