''' <summary>
''' A program entry that launches its path on any click. It draws the program icon, the txt caption
''' in black, and the file's version description in gray beneath it, with a skin background while
''' hovered. The hover and leave handlers set the flag and invalidate to repaint.
''' </summary>
Public Class progbutton
    Private hovered As Boolean
    Public path As String
    Public ico As Icon
    Public txt As String

    Private Sub progbutton_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Process.Start(path)
    End Sub


    Private Sub progbutton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        hovered = True
        Invalidate()

    End Sub

    Private Sub progbutton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        hovered = False
        Invalidate()

    End Sub

    Private Sub progbutton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If hovered Then e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/progbackground.png"), 0, 0, Me.Width, Me.Height)
        Dim txt As String
        Dim versioninfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(path)
        Dim f As New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Regular, Me.Font.Unit)
        Using iconbitmap As Bitmap = ico.ToBitmap
            e.Graphics.DrawImage(iconbitmap, 2, 2, 36, 36)
        End Using
        e.Graphics.DrawString(Me.txt, Me.Font, Brushes.Black, 42, 3)
        ' The local txt hides the public field: the field supplies the black caption, and the
        ' local holds the gray version description.
        txt = versioninfo.FileDescription
        e.Graphics.DrawString(txt, f, Brushes.Gray, 42, 18)
        f.Dispose()
    End Sub

    Private Sub progbutton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
