' Stand-in for the Windows shell's automation object, the class CreateObject("Shell.Application")
' makes. FileRun asks for a command in a small prompt, as the Run dialog does, and runs it with Shell.
Namespace Shell32
    <Runtime.InteropServices.ProgId("Shell.Application")>
    Public Class Shell
        Public Sub FileRun()
            Dim command As String = InputBox("Type the name of a program, and it will open for you.", "Run")
            If command <> "" Then Interaction.Shell(command, AppWinStyle.NormalFocus)
        End Sub
    End Class
End Namespace
