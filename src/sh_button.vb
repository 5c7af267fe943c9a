' Swaps the control's background between two caller-supplied images: restimage on load and when
' the pointer leaves, hoverimage while it rests over the control.
Imports System.Drawing
Imports System.Windows.Forms
Public Class sh_button
    Public restimage As Image
    Public hoverimage As Image

    Private Sub sh_button_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BackgroundImage = restimage
    End Sub

    ''' <summary>
    ''' MouseHover fires only after the pointer pauses, so the swap lags behind entering.
    ''' </summary>
    Private Sub sh_button_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        Me.BackgroundImage = hoverimage
    End Sub

    Private Sub sh_button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.BackgroundImage = restimage
    End Sub


End Class
