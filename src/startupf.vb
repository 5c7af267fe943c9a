' Takes over a taskbar button: a low-level mouse hook swallows presses and releases on that window
' and uses each release to toggle the menu windows open or closed. On load the form shows a 64x64
' startup image, finds the button's handle, installs the hook and hides itself when Timer1 ticks.
' visibility records whether the menu is open and is changed only in h_mu.
Imports System.Runtime.InteropServices

Public NotInheritable Class startupf
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" _
     (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowName As String) As Integer
    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" _
    (ByVal hWnd1 As Integer, ByVal hWnd2 As Integer, _
    <MarshalAs(UnmanagedType.LPStr)> ByVal lpsz1 As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpsz2 As String) As Integer
    Public WithEvents h As New WindowsHookLib.LLMouseHook
    Dim tWnd As IntPtr = 0
    Dim bWnd As IntPtr = 0
    Public visibility As Boolean = False

    Private Sub startupf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Size = New Size(64, 64)

        ' XP keeps the button as a child of the Shell_TrayWnd taskbar window; other systems are
        ' searched for a top-level window of class BUTTON.
        If My.Computer.Info.OSFullName.ToLower.Contains("xp") Then
            tWnd = FindWindow("Shell_TrayWnd", Nothing)
            bWnd = FindWindowEx(tWnd, bWnd, "BUTTON", Nothing)
        Else
            bWnd = FindWindow("BUTTON", Nothing)
        End If
        h.InstallHook(True)
        Me.Visible = False
        Timer1.Start()
    End Sub

    Private Sub h_mu(ByVal sender As System.IntPtr, ByVal e As WindowsHookLib.LLMouseEventArgs) Handles h.MouseUp
        ' Handled is set for presses in h_md and releases here alike, so neither half of the click
        ' is passed on to the button.
        If sender = bWnd Then
            e.Handled = True
            If visibility = False Then
                Form1.Show()
                visibility = True
                Form1.Activate()
            Else
                ' Closing the menu closes every menu window, not just Form1. searchform goes first,
                ' since its closing shows userpicture again.
                searchform.Close()
                Form1.Close()
                userpicture.Close()
                treeview.Close()
                searchbox.Close()
                visibility = False
            End If
        End If
    End Sub

    Private Sub h_md(ByVal sender As System.IntPtr, ByVal e As WindowsHookLib.LLMouseEventArgs) Handles h.MouseDown
        If sender = bWnd Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Stopping the timer on its first tick makes it fire once, leaving the startup image hidden.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Visible = False
        Timer1.Stop()
    End Sub

    Private Sub startupf_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using startupimage As Bitmap = My.Resources.startupimage
            e.Graphics.DrawImage(startupimage, 0, 0, Me.Width, Me.Height)
        End Using
    End Sub

End Class
