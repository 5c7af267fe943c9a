' Shows a small search window that keeps a gray italic "Start search" placeholder when idle and
' turns to regular black text while the user types. Each typed change is copied into searchform's
' text box, and searchform is shown owned by Form1. The issearching flag is set by TextChanged and
' cleared whenever the placeholder comes back. That flag picks the picture box image and decides
' whether losing focus resets the box.
Imports System.Windows.Forms
Imports System.Drawing

Public Class searchbox

    ''' <summary>
    ''' True only while real query text is in the box.
    ''' </summary>
    Public issearching As Boolean

    Private Sub searchbox_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Dim font As Font
        font = New Font(TextBox1.Font, FontStyle.Italic)
        ' An active query is left as it is when the window loses focus, and only idle text is
        ' reset.
        If Not TextBox1.Text = "Start search" And issearching = False Then
            TextBox1.Text = "Start search"
            TextBox1.Font = font 'FontStyle.Italic
            TextBox1.ForeColor = Color.Gray

            PictureBox1.Image = Form1.startsearch_image
            issearching = False
        End If
    End Sub

    Private Sub searchbox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the window at x = 7 and y = Form1's top plus Form1.xheight minus 30.
        Me.Location = New Point(7, Form1.Location.Y + Form1.xheight - 30)
        Me.BackgroundImage = Form1.txtbg
        Me.BackgroundImageLayout = ImageLayout.Stretch
        PictureBox1.Image = Form1.startsearch_image
        Me.Height = 26
        Dim font As Font
        font = New Font(TextBox1.Font, FontStyle.Italic)
        TextBox1.Font = font 'FontStyle.Italic
        TextBox1.ForeColor = Color.Gray
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim font As Font

        font = New Font(TextBox1.Font, FontStyle.Italic)
        ' If the placeholder is already showing there is no search to cancel.
        If Not TextBox1.Text = "Start search" Then


            TextBox1.Text = "Start search"
            TextBox1.Font = font 'FontStyle.Italic
            TextBox1.ForeColor = Color.Gray

            PictureBox1.Image = Form1.startsearch_image

            issearching = False
            If searchform.Visible = True Then
                searchform.Close()
            End If
        End If
    End Sub

    Private Sub PictureBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover
        If issearching = True Then
            PictureBox1.Image = Form1.cancelsearchhover_image
        End If
    End Sub


    Private Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        Dim font As Font
        font = New Font(TextBox1.Font, FontStyle.Regular)
        ' Setting Text to Nothing raises TextChanged, but issearching is False, so the placeholder
        ' is not put back.
        If TextBox1.Text = "Start search" Then
            TextBox1.Text = Nothing
            TextBox1.Font = font 'FontStyle.Regular
            TextBox1.ForeColor = Color.Black
            issearching = False
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim font, font_italic As Font
        font = New Font(TextBox1.Font, FontStyle.Regular)
        font_italic = New Font(TextBox1.Font, FontStyle.Italic)
        ' Setting the placeholder also raises this event, and this test keeps it from starting a
        ' search.
        If Not TextBox1.Text = "Start search" And Not TextBox1.Text = Nothing Then
            TextBox1.Font = font 'FontStyle.Regular
            issearching = True
            TextBox1.ForeColor = Color.Black
            PictureBox1.Image = Form1.cancelsearch_image
            If searchform.Visible = False Then
                searchform.Show(Form1)
            End If
            searchform.TextBox1.Text = TextBox1.Text
        End If

        ' Deleting the last character ends the search. Setting the placeholder here re-enters this
        ' handler, where both tests fail, so the recursion stops.
        If TextBox1.Text = Nothing And issearching = True Then
            TextBox1.Text = "Start search"
            TextBox1.Font = font_italic 'FontStyle.Italic
            TextBox1.ForeColor = Color.Gray

            PictureBox1.Image = Form1.startsearch_image

            issearching = False
            searchform.Visible = False
            searchform.Close()
        End If

    End Sub

    ''' <summary>
    ''' Puts back the plain cancel image after a hover has swapped it.
    ''' </summary>
    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        If issearching = True Then
            PictureBox1.Image = Form1.cancelsearch_image
        End If
    End Sub
End Class
