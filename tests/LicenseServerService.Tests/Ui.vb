Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the dashboard's forms on one UI thread for all tests, as the program's message loop does, and
''' answers the message boxes and open-file dialogs that they show.
''' </summary>
Friend Module Ui
    ''' <summary>Button to press on the next message box; with none queued the last button (No, Cancel, OK).</summary>
    Public ReadOnly Answers As New ConcurrentQueue(Of String)
    Public FileToOpen As String
    Private ReadOnly shown As New List(Of String)
    Private ReadOnly errors As New List(Of String)
    Private ReadOnly host As Form = StartHost()

    Private Function StartHost() As Form
        Dim ready As New ManualResetEventSlim
        Dim form As Form = Nothing
        Dim uiThread As New Thread(Sub()
                                       form = New Form With {.ShowInTaskbar = False}
                                       Dim watcher As New System.Windows.Forms.Timer With {.Interval = 50}
                                       AddHandler watcher.Tick, AddressOf AnswerDialogs
                                       watcher.Start()
                                       AddHandler Application.ThreadException, Sub(s, e)
                                                                                       SyncLock errors
                                                                                           errors.Add(e.Exception.ToString)
                                                                                       End SyncLock
                                                                                   End Sub
                                       AddHandler form.Shown, Sub() ready.Set()
                                       Application.Run(form)
                                   End Sub) With {.IsBackground = True}
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.Wait()
        Return form
    End Function

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            Dim buttons As List(Of Button) = f.Controls.OfType(Of Button).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                SyncLock shown
                    shown.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                End SyncLock
                Dim answer As String = Nothing
                If Not Answers.TryDequeue(answer) Then answer = buttons.Last.Text
                buttons.First(Function(b) b.Text = answer).PerformClick()
            ElseIf f.GetType.Name = "DialogForm" Then
                f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileToOpen
                buttons.First(Function(b) b.Text = "Open").PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' One process runs every test: clear what a former test left in the program's shared state and
    ''' in the handlers of its shared events, as a fresh start of the program has it.
    ''' </summary>
    Public Sub FreshProgramState()
        LicenseTable.Clear()
        ServerLicensorX.Clear()
        ServerLicensorX.Connected = False
        ServerLicensorX.PortNumber = Nothing
        ServerLicensorX.ServerComNumber = Nothing
        XProtocol.BrettCrypto.PendingError = ""
        For Each handlers In GetType(ServerLicensorX).GetFields(BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(f) f.Name.EndsWith("Event"))
            handlers.SetValue(Nothing, Nothing)
        Next
        TakeMessages()
        TakeErrors()
    End Sub

    ''' <summary>The texts of the message boxes shown since the last call.</summary>
    Public Function TakeMessages() As List(Of String)
        Return Take(shown)
    End Function

    ''' <summary>Exceptions that reached the message loop since the last call.</summary>
    Public Function TakeErrors() As List(Of String)
        Return Take(errors)
    End Function

    Private Function Take(texts As List(Of String)) As List(Of String)
        SyncLock texts
            Dim result As New List(Of String)(texts)
            texts.Clear()
            Return result
        End SyncLock
    End Function

    Public Sub Run(action As Action)
        host.Invoke(action)
    End Sub

    Public Function Eval(Of T)(getter As Func(Of T)) As T
        Return DirectCast(host.Invoke(getter), T)
    End Function

    Public Sub WaitFor(condition As Func(Of Boolean), what As String, Optional seconds As Integer = 15)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until Eval(condition)
            If Date.Now > deadline Then Assert.Fail("Timed out waiting for " & what)
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Raises a protected On... event method of a control, as the control does for user input.</summary>
    Public Sub Raise(target As Control, method As String, args As EventArgs)
        Run(Sub() target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args}))
    End Sub
End Module
