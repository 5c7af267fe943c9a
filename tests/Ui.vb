Imports System.Threading

''' <summary>
''' The program's forms live on one thread with a message loop, as on the program's own UI thread;
''' My.Forms default instances are per thread, so every test reaches them through Run.
''' </summary>
Public Module Ui
    Private hostControl As Control
    Private ReadOnly errors As New List(Of Exception)

    Private Function host() As Control
        If hostControl Is Nothing Then Start()
        Return hostControl
    End Function

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim loopThread As New Thread(
            Sub()
                AddHandler Application.ThreadException, AddressOf Failed
                hostControl = New Control
                hostControl.CreateControl()
                ready.Set()
                Application.Run()
            End Sub)
        loopThread.SetApartmentState(ApartmentState.STA)
        loopThread.IsBackground = True
        loopThread.Start()
        ready.WaitOne()
    End Sub

    Private Sub Failed(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        SyncLock errors
            errors.Add(e.Exception)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs f on the UI thread; an exception that an event handler raised meanwhile fails the test.
    ''' </summary>
    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Dim result As T = CType(host.Invoke(f), T)
        SyncLock errors
            If errors.Count > 0 Then
                Dim e As Exception = errors(0)
                errors.Clear()
                Throw New Exception("An event handler failed", e)
            End If
        End SyncLock
        Return result
    End Function

    Public Sub Run(ByVal a As Action)
        Run(Function() As Object
                a()
                Return Nothing
            End Function)
    End Sub

    ''' <summary>
    ''' Starts a on the UI thread without waiting, for code that opens a modal window.
    ''' </summary>
    Public Sub Post(ByVal a As Action)
        host.BeginInvoke(a)
    End Sub

    ''' <summary>
    ''' Waits until condition, checked on the UI thread, holds; fails after the timeout.
    ''' </summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String, Optional ByVal seconds As Double = 10)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until Run(condition)
            If Now > deadline Then Throw New TimeoutException("Timed out waiting for " & what)
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' The open form whose caption is text, on the UI thread, or Nothing.
    ''' </summary>
    Public Function FindForm(ByVal text As String) As Form
        Return Run(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = text))
    End Function

    Friend ReadOnly Property Forms As _7SE.My.MyProject.MyForms
        Get
            Return _7SE.My.MyProject.Forms
        End Get
    End Property
End Module
