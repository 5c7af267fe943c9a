Imports System.IO
Imports System.Reflection

''' <summary>
''' The desktop of stand-ins that tests/run makes (stubs/session): the start button, the focus
''' stand-in, the command log, the Programs folder.
''' </summary>
Public Module Desktop
    Public ReadOnly ProgramFolder As String = _7SE.My.MyProject.Computer.FileSystem.SpecialDirectories.Programs
    Public ReadOnly ExeFolder As String = Path.GetDirectoryName(GetType(_7SE.Form1).Assembly.Location)
    Public ReadOnly StubFolder As String = Path.GetFullPath(Path.Combine(ExeFolder, "../../../../stubs"))

    Public Function Xdotool(ByVal arguments As String) As String
        Return CommandOutput("xdotool", arguments)
    End Function

    ''' <summary>
    ''' Whether X shows the window: under Mono a hidden form can keep Visible True.
    ''' </summary>
    Public Function OnScreen(ByVal window As IntPtr) As Boolean
        Return CommandOutput("xwininfo", "-id " & window.ToInt64).Contains("IsViewable")
    End Function

    Private Function CommandOutput(ByVal program As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return output.Trim
        End Using
    End Function

    Public Function StartButton() As Integer
        Return CInt(Xdotool("search --classname BUTTON").Split(ControlChars.Lf)(0))
    End Function

    ''' <summary>
    ''' A click as a user makes it: press, a short pause, release.
    ''' </summary>
    Public Sub Click(ByVal x As Integer, ByVal y As Integer, Optional ByVal button As Integer = 1)
        Xdotool($"mousemove {x} {y} mousedown {button} sleep 0.2 mouseup {button}")
    End Sub

    Public Sub ClickStartButton()
        Click(580, 1005)
    End Sub

    ''' <summary>
    ''' Starts the program's start form once, as My.Application does, then opens the menu with a click
    ''' on the start button.
    ''' </summary>
    Public Sub OpenMenu()
        Ui.Run(Sub() If Not Forms.startupf.Created Then Forms.startupf.Show())
        If Not Ui.Run(Function() Forms.startupf.visibility) Then ClickStartButton()
        Ui.WaitFor(Function() Forms.Form1.Visible AndAlso Forms.treeview.Visible AndAlso Forms.searchbox.Visible, "the menu to open")
    End Sub

    ''' <summary>
    ''' Closes the menu with a click on the start button, then whatever menu window a test left open.
    ''' </summary>
    Public Sub CloseMenu()
        If Ui.Run(Function() Forms.startupf.visibility) Then ClickStartButton()
        Ui.WaitFor(Function() Not Forms.startupf.visibility, "the menu to close")
        Ui.Run(Sub()
                   For Each open As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) Not TypeOf f Is _7SE.startupf).ToArray
                       open.Close()
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Waits until the program's message box is the active window, as a user could only click it
    ''' then, and closes it with the pointer on the menu, where the focus goes back then. Closed
    ''' sooner, its late activation leaves no window of the program active and closes the menu.
    ''' </summary>
    Public Sub CloseMessage()
        Ui.WaitFor(Function() Form.ActiveForm IsNot Nothing AndAlso Form.ActiveForm.GetType.Name = "MessageBoxForm", "the message")
        Xdotool("mousemove 200 700")
        Ui.Run(Sub() Application.OpenForms.OfType(Of Form).First(Function(f) f.GetType.Name = "MessageBoxForm").Close())
    End Sub

    ''' <summary>
    ''' The lines the command stand-ins logged since the last call.
    ''' </summary>
    Public Function Commands() As String()
        Dim log As String = Environment.GetEnvironmentVariable("STUBS_LOG")
        If Not File.Exists(log) Then Return {}
        Dim lines As String() = File.ReadAllLines(log)
        File.Delete(log)
        Return lines
    End Function

    Public Function WaitForCommands(ByVal count As Integer) As String()
        Dim lines As New List(Of String)
        Dim deadline As Date = Now.AddSeconds(10)
        Do While lines.Count < count And Now < deadline
            Threading.Thread.Sleep(100)
            lines.AddRange(Commands())
        Loop
        Return lines.ToArray
    End Function

    ''' <summary>
    ''' Raises a control's event the way Windows Forms does, through its protected On... method.
    ''' </summary>
    Public Sub Raise(ByVal target As Object, ByVal onEvent As String, ByVal e As EventArgs)
        target.GetType.GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(target, {e})
    End Sub

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Writes a shell link (.lnk) whose link info holds target as its local base path. It is kept
    ''' executable, since under Mono Process.Start starts nothing else.
    ''' </summary>
    Public Sub WriteShortcut(ByVal lnk As String, ByVal target As String)
        Using w As New BinaryWriter(File.Create(lnk))
            w.Write(&H4C)
            w.Write(New Guid("00021401-0000-0000-c000-000000000046").ToByteArray)
            w.Write(2) ' HasLinkInfo
            w.Write(New Byte(76 - 24 - 1) {})
            Dim pathBytes As Byte() = Text.Encoding.ASCII.GetBytes(target & ControlChars.NullChar)
            w.Write(28 + pathBytes.Length) ' LinkInfoSize
            w.Write(28) ' LinkInfoHeaderSize
            w.Write(1) ' VolumeIDAndLocalBasePath
            w.Write(0) ' VolumeIDOffset
            w.Write(28) ' LocalBasePathOffset
            w.Write(0)
            w.Write(28 + pathBytes.Length - 1) ' CommonPathSuffixOffset: the path's ending zero
            w.Write(pathBytes)
        End Using
        Process.Start("chmod", $"+x ""{lnk}""").WaitForExit()
    End Sub

    ''' <summary>
    ''' A file whose content can't be read: a link to a file that is gone.
    ''' </summary>
    Public Sub WriteUnreadable(ByVal file As String)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Process.Start("ln", $"-s ""{file}.gone"" ""{file}""").WaitForExit()
    End Sub

    ''' <summary>
    ''' An executable that logs its name, as the command stand-ins do.
    ''' </summary>
    Public Function WriteProgram(ByVal name As String) As String
        Dim program As String = Path.Combine(Path.GetTempPath, name)
        File.Copy(Path.Combine(StubFolder, "command-log"), program, True)
        Return program
    End Function

    ''' <summary>
    ''' Empties the Programs folder and takes away pinnedprog.conf and appcount.conf.
    ''' </summary>
    Public Sub ResetPrograms()
        Directory.Delete(ProgramFolder, True)
        Directory.CreateDirectory(ProgramFolder)
        File.Delete(Path.Combine(ExeFolder, "pinnedprog.conf"))
        File.Delete(Path.Combine(ExeFolder, "appcount.conf"))
    End Sub
End Module
