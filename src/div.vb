''' <summary>
''' Divider between groups of links. Stretches the skin's div image over the control.
''' </summary>
Public Class div

    Private Sub div_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.DrawImage(Form1.div_image, 0, 0, Me.Width, Me.Height)
    End Sub
End Class
