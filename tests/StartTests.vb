Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub TheSplashShowsFor5SecondsAndTheStartButtonIsFound()
        ' The splash is created on the UI thread because Ui keeps every form on that thread.
        Dim splash As _7SE.startupf = Ui.Run(Function() New _7SE.startupf)
        Try
            Ui.Run(Sub() splash.Show())
            Assert.True(Ui.Run(Function() splash.Visible))
            ' Reads the private field bWnd and checks that it matches the window handle that
            ' StartButton returns.
            Assert.Equal(New IntPtr(StartButton), CType(Ui.Run(Function() Field(splash, "bWnd")), IntPtr))
            Threading.Thread.Sleep(4000)
            ' The splash is still up after 4 s, and the 3 s wait requires it to hide before about
            ' 7 s.
            Assert.True(Ui.Run(Function() splash.Visible))
            Ui.WaitFor(Function() Not splash.Visible, "the splash to hide", 3)
        Finally
            Ui.Run(Sub()
                       ' The splash's hook is disposed before closing, so it doesn't stay active
                       ' alongside the shared startupf hook.
                       splash.h.Dispose()
                       splash.Close()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub AClickOnTheStartButtonOpensTheMenuAndASecondClosesEveryMenuWindow()
        OpenMenu()
        Assert.True(Ui.Run(Function() Forms.userpicture.Visible))
        ClickStartButton()
        ' The second click clears startupf's visibility flag. Every open form must then become
        ' hidden.
        Ui.WaitFor(Function() Not Forms.startupf.visibility, "the second click")
        Ui.WaitFor(Function() Application.OpenForms.Cast(Of Form).All(Function(f) Not f.Visible), "every menu window to close")
    End Sub

    <Fact>
    Public Sub AClickElsewhereLeavesTheMenuAlone()
        OpenMenu()
        ' The click lands outside the menu windows, and the 500 ms pause gives the menu time to
        ' react. The menu stays open, so the test closes it itself.
        Click(700, 300)
        Threading.Thread.Sleep(500)
        Assert.True(Ui.Run(Function() Forms.startupf.visibility And Forms.Form1.Visible))
        CloseMenu()
    End Sub

    <Fact>
    Public Sub AnotherApplicationTakingTheFocusClosesTheMenu()
        OpenMenu()
        Xdotool("windowactivate " & StartButton())
        Ui.WaitFor(Function() Not Forms.startupf.visibility, "the menu to close")
        Assert.False(Ui.Run(Function() Forms.treeview.Visible Or Forms.userpicture.Visible Or Forms.searchbox.Visible))
    End Sub

    <Fact>
    Public Sub ExitReleasesTheHookAndEndsTheProgram()
        ' Exit ends the process, so the program runs on its own here, and this process's own hook is
        ' released meanwhile so that the clicks reach only that program.
        CloseMenu()
        ' Releases this process's hook before the separate program starts.
        Ui.Run(Sub() Forms.startupf.h.Dispose())
        Try
            ' Runs the built program under mono in its own process, with its output redirected.
            Dim info As New ProcessStartInfo("mono", Path.Combine(ExeFolder, "7SE.exe")) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using program As Process = Process.Start(info)
                Threading.Thread.Sleep(3000)
                ClickStartButton()
                Threading.Thread.Sleep(2000)
                Click(150, 498, 3) ' on Form1's top edge; its right-click menu holds Properties, then Exit
                Threading.Thread.Sleep(500)
                ' Lands on Exit, 34 pixels below the right-click point.
                Click(200, 532)
                Dim ended As Boolean = program.WaitForExit(10000)
                ' A program that hasn't exited within 10 s is killed, so it doesn't outlive the
                ' test, and then the test fails.
                If Not ended Then program.Kill()
                Assert.True(ended)
                Assert.Equal(0, program.ExitCode)
            End Using
        Finally
            ' Reinstalls the hook even after a failure, so later tests still receive clicks.
            Ui.Run(Sub() Forms.startupf.h.InstallHook(True))
        End Try
    End Sub
End Class
