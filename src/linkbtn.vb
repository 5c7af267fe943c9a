' A link-style control that draws its caption in white at a fixed offset and, when an arrow image
' is set, draws it 18 pixels in from the right edge. Hovering sets a shared background image, and
' leaving clears it.
Partial Public Class linkbtn
    Public txt As String
    Public arrow As Image

    Private Sub linkbtn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub linkbtn_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        BackgroundImage = Form1.linkbg
    End Sub

    Private Sub linkbtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        BackgroundImage = Nothing
    End Sub

    Private Sub linkbtn_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawString(txt, Me.Font, Brushes.White, 3, 7)
        If arrow IsNot Nothing Then e.Graphics.DrawImage(arrow, Width - 18, 12)
    End Sub

End Class
