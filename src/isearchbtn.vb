''' <summary>
''' A custom-drawn row that shows a caption beside a magnifier icon, and switches to a hover skin
''' image with black text while the pointer is over it. The hover and leave handlers set the hovered
''' flag and invalidate, so Paint redraws in the matching style.
''' </summary>
Public Class isearchbtn
    Private hovered As Boolean
    Public txt As String = "Search the Internet"

    Private Sub isearchbtn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Takes the results panel width less 5 pixels, so a 300-pixel panel gives a 295-pixel row.
        Me.Width = searchform.SearchResultsLayoutpanel.Width - 5

    End Sub

    Private Sub isearchbtn_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        hovered = True
        Invalidate()

    End Sub

    Private Sub isearchbtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        hovered = False
        Invalidate()

    End Sub

    Private Sub isearchbtn_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If hovered Then
            e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/searchhover.png"), 0, 0, Me.Width, Me.Height)
            Dim f As New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Regular, Me.Font.Unit)
            e.Graphics.DrawString(txt, f, Brushes.Black, 24, 2)
            f.Dispose()
        Else
            e.Graphics.DrawString(txt, Me.Font, Brushes.Navy, 24, 2)
        End If
        e.Graphics.DrawImage(Form1.magnifier, 2, 1, 16, 16)

    End Sub

End Class
