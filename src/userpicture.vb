' Shows a 64-pixel tile beside Form1 whose image is chosen by the text key in Form1.userimageicon,
' and in the "form" state the tile opens the user accounts control panel. Form1 holds both the key
' and the images; Paint reads them on each redraw, and MouseClick reads the same key so only the
' framed user picture responds.
Imports System.Drawing.Drawing2D
Public Class userpicture

    ''' <summary>
    ''' Clears Form1.closemenu only while Form1 is visible; a hidden Form1 keeps its flag unchanged.
    ''' </summary>
    Private Sub userpicture_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Form1.Visible = True Then Form1.closemenu = False
    End Sub

    Private Sub userpicture_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' X is fixed at 304 and Y centres this form on Form1's top edge; with Form1 at Y 500 and a
        ' height of 64, the form lands at 468.
        Me.Location = New Point(304, Form1.Location.Y - (Me.Height / 2))
        Me.Width = 64
    End Sub

    Private Sub userpicture_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        ' Clicks do nothing in any other state, matching the hand cursor that Paint sets only for
        ' "form".
        If Form1.userimageicon = "form" Then
            Shell("rundll32.exe shell32.dll,Control_RunDLL nusrmgr.cpl", vbNormalFocus)
            'http://support.microsoft.com/kb/306975
            Me.Close() : treeview.Close()
            Me.Close : startupf.visibility = False
        End If
    End Sub

    Private Sub userpicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint


        ' A key that matches no case paints nothing and leaves the cursor as it was.
        Select Case Form1.userimageicon
            Case "form"
                ' The picture is inset 5 pixels at 51 by 51 so that the 64 by 64 frame drawn next
                ' covers its edges.
                e.Graphics.DrawImage(Form1.userdisplaypicture, 5, 5, 51, 51)
                e.Graphics.DrawImage(Form1.up_frame, 0, 0, 64, 64)
                Me.Cursor = Cursors.Hand

            Case "docs"
                e.Graphics.DrawImage(Form1.docs_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "userfolder"
                e.Graphics.DrawImage(Form1.userfolder_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "pics"
                e.Graphics.DrawImage(Form1.pictures_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "music"
                e.Graphics.DrawImage(Form1.music_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "games"
                e.Graphics.DrawImage(Form1.games_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "recent"
                e.Graphics.DrawImage(Form1.recent_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "computer"
                e.Graphics.DrawImage(Form1.computer_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "network"
                e.Graphics.DrawImage(Form1.network_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "connectto"
                e.Graphics.DrawImage(Form1.connect_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "ctrlpanel"
                e.Graphics.DrawImage(Form1.ctrlpanel_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default
            Case "printers"
                e.Graphics.DrawImage(Form1.printers_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default

            Case "help"
                e.Graphics.DrawImage(Form1.help_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default

            Case "run"
                e.Graphics.DrawImage(Form1.run_icon, 0, 0, 64, 64)
                Me.Cursor = Cursors.Default

        End Select

        ' Runs after every case, including unmatched keys, so any redraw of this form activates
        ' Form1.
        Form1.Activate()
    End Sub

End Class
