''' <summary>
''' Paints Form1.whitediv_image stretched to fill this form's current width and height.
''' </summary>
Public Class whitediv


    Private Sub whitediv_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.DrawImage(Form1.whitediv_image, 0, 0, Me.Width, Me.Height)
    End Sub
End Class
