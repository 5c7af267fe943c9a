' Draws a heading row for the search results list: the txt caption in dark blue at (2,2) and a
' pale horizontal rule at y=10, with a hover image painted underneath while the pointer rests on
' it.
Imports System.Drawing
Imports System.Windows.Forms
Public Class titlepanel
    Dim hovered As Boolean
    Public txt As String
    Public xloc As Integer
    Public lwidth As Integer

    Private Sub titlepanel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        hovered = True
        Me.Invalidate()
    End Sub

    Private Sub titlepanel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        hovered = False
        Me.Invalidate()
    End Sub

    Private Sub titlepanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim lcolor As Color = Color.FromArgb(255, 216, 224, 239)
        Dim tcolor As Color = Color.FromArgb(255, 2, 21, 113)
        If hovered Then e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/searchhover.png"), 0, 0, Me.Width, Me.Height)
        Dim b As New SolidBrush(tcolor)
        e.Graphics.DrawString(txt, Me.Font, b, 2, 2)
        b.Dispose()
        Dim p As New Pen(lcolor, 1)
        ' lwidth is the rule's end x, not its length: xloc 80 and lwidth 200 draw from x=80 to
        ' x=200.
        e.Graphics.DrawLine(p, xloc, 10, lwidth, 10)
        p.Dispose()
    End Sub

    Private Sub titlepanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = searchform.SearchResultsLayoutpanel.Width - 5
    End Sub
End Class
