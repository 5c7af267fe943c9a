' A search result row that shows an icon and caption, and draws the hover skin image with
' underlined text while the pointer is over it. The hover and leave handlers flip the flag and
' invalidate so Paint redraws. The row sizes itself to the search results panel on load.
Partial Public Class resultpanel
    Private hovered As Boolean
    Public ico As Icon
    Public txt As String
    Public fullpath As String


    Private Sub resultpanel_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick

    End Sub

    Private Sub resultpanel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        hovered = True
        Invalidate()
    End Sub

    Private Sub resultpanel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        hovered = False
        Invalidate()
    End Sub

    Private Sub resultpanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If hovered Then
            e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/searchhover.png"), 0, 0, Me.Width, Me.Height)
            Dim f As New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Underline, Me.Font.Unit)
            e.Graphics.DrawString(txt, f, Brushes.Black, 24, 0)
            f.Dispose()
        Else
            e.Graphics.DrawString(txt, Me.Font, Brushes.Black, 24, 0)
        End If
        ' With no icon assigned, the scut resource is stored into ico on the first paint, so later
        ' paints reuse it.
        If ico Is Nothing Then ico = My.Resources.scut
        Using iconbitmap As Bitmap = ico.ToBitmap
            e.Graphics.DrawImage(iconbitmap, 2, 1, 16, 16)
        End Using

    End Sub

    Private Sub resultpanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Takes the panel width less 5 pixels, as isearchbtn does.
        Me.Width = searchform.SearchResultsLayoutpanel.Width - 5
    End Sub
End Class
