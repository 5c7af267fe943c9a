' Stand-in for WindowsHookLib's low-level mouse hook. X has no global mouse hook, so this polls the
' X pointer on a Windows Forms timer and raises MouseDown and MouseUp when a button's state
' changes. X gives no way to swallow a click, so Handled changes nothing.
Namespace WindowsHookLib
    Public Class LLMouseEventArgs
        Inherits EventArgs
        Public Property Handled As Boolean
    End Class

    Public Class LLMouseHook
        Implements IDisposable

        Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
        Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
        Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
        Private Declare Function XQueryPointer Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr,
            ByRef root As IntPtr, ByRef child As IntPtr, ByRef rootX As Integer, ByRef rootY As Integer,
            ByRef winX As Integer, ByRef winY As Integer, ByRef mask As UInteger) As Boolean

        ''' <summary>
        ''' sender is the top-level X window under the pointer.
        ''' </summary>
        Public Event MouseDown(ByVal sender As IntPtr, ByVal e As LLMouseEventArgs)
        Public Event MouseUp(ByVal sender As IntPtr, ByVal e As LLMouseEventArgs)

        Private WithEvents poll As Timer
        Private display As IntPtr
        ''' <summary>
        ''' The Button1Mask to Button5Mask bits of the last poll.
        ''' </summary>
        Private buttons As UInteger

        Public Sub InstallHook(ByVal install As Boolean)
            display = XOpenDisplay(IntPtr.Zero)
            poll = New Timer With {.Interval = 5}
            poll.Start()
        End Sub

        Private Sub poll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles poll.Tick
            Dim root, child As IntPtr
            Dim x, y, winX, winY As Integer
            Dim mask As UInteger
            XQueryPointer(display, XDefaultRootWindow(display), root, child, x, y, winX, winY, mask)
            Dim changed As UInteger = (mask Xor buttons) And &H1F00UI
            buttons = mask And &H1F00UI
            For bit As Integer = 8 To 12
                If (changed And (1UI << bit)) = 0 Then Continue For
                If (buttons And (1UI << bit)) <> 0 Then
                    RaiseEvent MouseDown(child, New LLMouseEventArgs)
                Else
                    RaiseEvent MouseUp(child, New LLMouseEventArgs)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If poll IsNot Nothing Then poll.Dispose()
            If display <> IntPtr.Zero Then XCloseDisplay(display)
            display = IntPtr.Zero
        End Sub
    End Class
End Namespace
