' Builds and runs a skinnable start-menu window. On load it reads the skin images from skinpath,
' fills the link panel with buttons tagged by action and the shutdown panel with three sh_button
' controls, then sizes the form and pins it to the bottom-left of the working area before showing
' the userpicture, treeview and searchbox forms it owns. Each link button sends clicks to
' LinkBtn_Click, which picks an action by the button's Tag, and sends hovers to
' LinkBtn_MouseHover, which copies the Tag into userimageicon and has userpicture repaint. Losing
' activation to another application closes the menu and its child forms. InitializeImages has to
' run before any control takes an image field, because those fields are Nothing until it does.
#Region " Imports "

Imports System.IO
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Drawing.Color
Imports UserImage
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Maf.Windows.Forms.DWM
Imports System.Drawing
Imports System.Drawing.Drawing2D


#End Region

Public Class Form1
    Inherits TransparentForm
    ''' <summary>
    ''' Root folder of the active skin; InitializeImages appends "/name.png" to it, and Windows file
    ''' APIs accept the mixed slashes.
    ''' </summary>
    Public skinpath As String = My.Application.Info.DirectoryPath & "/skins/default"
    Public bg, linkbg, userdisplaypicture, up_frame, userfolder_icon, docs_icon As Image
    Public pictures_icon, music_icon, games_icon, videos_icon, recent_icon, computer_icon As Image
    Public network_icon, connect_icon, ctrlpanel_icon, printers_icon, help_icon, run_icon As Image
    Public div_image, whitediv_image, whitearrow_image, shutdown_image, shutdownhover_image As Image
    Public lock_image, lockhover_image, shoptions_image, shoptionshover_image, startsearch_image As Image
    Public cancelsearch_image, cancelsearchhover_image, txtbg, arrow, backarrow, allproghover As Image
    Public searchbg, magnifier As Image
    Dim GetUserImage As New UserImage.UserImage
    ''' <summary>
    ''' Key read when userpicture repaints; it holds either the Tag of the hovered link button or
    ''' "form", which Form1_MouseHover restores.
    ''' </summary>
    Public userimageicon As String = "form"
    Dim apprater As New ApplicationRater.HighScores
    Dim ratedapp As ApplicationRater.HighScores.HighScore
    Public AllProgPath As String = My.Computer.FileSystem.SpecialDirectories.Programs
    ''' <summary>
    ''' Set to True again on every click on the form itself.
    ''' </summary>
    Public closemenu As Boolean = True
    Dim iconextractor As New IconExtractor.IconExtractor

    ''' <summary>
    ''' Only real recent entries get this handler, so the Tag is always a full file path; a failed
    ''' start shows the exception text instead of propagating.
    ''' </summary>
    Private Sub RecentItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim runitem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Process.Start(runitem.Tag)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub RecentItem_Mouseleave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Moving on to the next item keeps the menu open.
        If Not recent_items.Bounds.Contains(Control.MousePosition) Then
            recent_items.Close()
            ' Gives focus back to the menu form so it stays active after the drop-down closes.
            Me.Select()
        End If
    End Sub

    Private Sub LinkBtn_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim linkbtn As linkbtn = CType(sender, linkbtn)
        ' For example, hovering the Documents button stores "docs", and the invalidate makes
        ' userpicture repaint for that key.
        userimageicon = linkbtn.Tag
        userpicture.Invalidate()
    End Sub

    ''' <summary>
    ''' Reacts only to the left button; the form's right-click menu is handled separately in
    ''' Form1_MouseClick.
    ''' </summary>
    Private Sub LinkBtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim linkbtn As linkbtn = CType(sender, linkbtn)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The action comes from the clicked button's Tag, whether or not its hover has shown.
            Select Case linkbtn.Tag
                Case "form"
                    Cursor = Cursors.Hand
                Case "docs"
                    Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Personal))
                Case "userfolder"
                    ' Takes the parent of the Desktop folder; a desktop of C:\Users\name\Desktop
                    ' gives C:\Users\name, cut at the last backslash.
                    Dim desktoppath As String = My.Computer.FileSystem.SpecialDirectories.Desktop
                    Dim lastslash As Integer = desktoppath.LastIndexOf("\")
                    desktoppath = desktoppath.Substring(0, lastslash)
                    Process.Start(desktoppath)
                Case "pics"
                    Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
                Case "music"
                    Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))
                Case "games"
                    Process.Start("shell:games")
                Case "recent"
                    ' The list is rebuilt from disk on every click, so it always matches the
                    ' current contents of the Recent folder.
                    recent_items.Items.Clear()
                    Dim n As Integer = 0

                    For Each recentfile As String In My.Computer.FileSystem.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Recent))


                        Dim recentinfo As New FileInfo(recentfile)

                        Dim item As New ToolStripMenuItem
                        ' Replace removes every occurrence of the extension text, so "report.lnk"
                        ' is shown as "report".
                        item.Text = Replace(recentinfo.Name, recentinfo.Extension, "")
                        item.Tag = recentinfo.FullName
                        ' The icon comes from iconextractor for the entry's own path, turned into
                        ' a bitmap for the menu item.
                        item.Image = iconextractor.geticon(recentinfo.FullName).ToBitmap
                        AddHandler item.Click, AddressOf RecentItem_Click
                        AddHandler item.MouseLeave, AddressOf RecentItem_Mouseleave
                        recent_items.Items.Add(item)
                        n += 1
                    Next
                    ' With an empty Recent folder a single "Empty" item is shown; it has no Click
                    ' handler, so its empty Tag is never started.
                    If n = 0 Then
                        Dim emptyitem As New ToolStripMenuItem
                        emptyitem.Text = "Empty"
                        emptyitem.Tag = ""
                        AddHandler emptyitem.MouseLeave, AddressOf RecentItem_Mouseleave
                        recent_items.Items.Add(emptyitem)
                    End If
                    ' Opens the menu 10 pixels inside the right edge of the link panel, level with
                    ' the Recent items button, because its Y is measured inside the panel.
                    recent_items.Show(Me, LinkLayoutPanel.Location.X + LinkLayoutPanel.Width - 10, LinkLayoutPanel.Location.Y + linkbtn.Location.Y)
                Case "computer"
                    ' Opens the shell namespace object named by this class ID, passed straight to
                    ' the shell as the file name.
                    Process.Start("::{20D04FE0-3AEA-1069-A2D8-08002B30309D}")
                Case "network"
                    Process.Start("::{208D2C60-3AEA-1069-A2D7-08002B30309D}")
                Case "connectto"
                    Shell("control netconnections", AppWinStyle.NormalFocus)
                Case "ctrlpanel"
                    Shell("rundll32.exe shell32.dll,Control_RunDLL", AppWinStyle.NormalFocus)
                Case "printers"
                    Shell("control printers", AppWinStyle.NormalFocus)
                Case "help"
                    Process.Start(My.Application.Info.DirectoryPath & "\help.lnk")
                Case "run"
                    ' Late-bound call on the Shell.Application COM object; FileRun opens the
                    ' shell's Run dialog.
                    Dim a As Object = CreateObject("Shell.Application")
                    a.FileRun()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' All loads share one Try, so the first missing or unreadable file stops the loading: later
    ''' fields stay Nothing and a single "Broken skin" box names the error.
    ''' </summary>
    Public Sub InitializeImages()
        Try
            bg = Image.FromFile(skinpath & "/background.png")
            linkbg = Image.FromFile(skinpath & "/proghover.png")
            up_frame = Image.FromFile(skinpath & "/userframe.png")
            ' Passes the skin's usertitle.bmp path to GetUserImagePath and loads whichever path
            ' that call returns.
            userdisplaypicture = Image.FromFile(GetUserImage.GetUserImagePath(skinpath & "/usertitle.bmp"))
            userfolder_icon = Image.FromFile(skinpath & "/userfolder.png")
            docs_icon = Image.FromFile(skinpath & "/my_documents.png")
            pictures_icon = Image.FromFile(skinpath & "/my_pictures.png")
            music_icon = Image.FromFile(skinpath & "/my_music.png")
            games_icon = Image.FromFile(skinpath & "/games.png")
            videos_icon = Image.FromFile(skinpath & "/my_videos.png")
            recent_icon = Image.FromFile(skinpath & "/recent_items.png")
            computer_icon = Image.FromFile(skinpath & "/my_computer.png")
            network_icon = Image.FromFile(skinpath & "/network.png")
            connect_icon = Image.FromFile(skinpath & "/connectto.png")
            ctrlpanel_icon = Image.FromFile(skinpath & "/controlpanel.png")
            printers_icon = Image.FromFile(skinpath & "/printers.png")
            help_icon = Image.FromFile(skinpath & "/help.png")
            run_icon = Image.FromFile(skinpath & "/run.png")
            div_image = Image.FromFile(skinpath & "/div.png")
            whitediv_image = Image.FromFile(skinpath & "/white_div.png")
            whitearrow_image = Image.FromFile(skinpath & "/white_arrow.png")
            shutdown_image = Image.FromFile(skinpath & "/shutdown_def.png")
            shutdownhover_image = Image.FromFile(skinpath & "/shutdown_hover.png")
            lock_image = Image.FromFile(skinpath & "/lockdef.png")
            lockhover_image = Image.FromFile(skinpath & "/lockhov.png")
            shoptions_image = Image.FromFile(skinpath & "/arrow_def.png")
            shoptionshover_image = Image.FromFile(skinpath & "/arrow_hov.png")
            startsearch_image = Image.FromFile(skinpath & "/start_search.png")
            cancelsearch_image = Image.FromFile(skinpath & "/cancel_search.png")
            cancelsearchhover_image = Image.FromFile(skinpath & "/cancel_search_hov.png")
            txtbg = Image.FromFile(skinpath & "/txtbg.png")
            arrow = Image.FromFile(skinpath & "/allprog_arrow.png")
            backarrow = Image.FromFile(skinpath & "/back_arrow.png")
            allproghover = Image.FromFile(skinpath & "/progbackground.png")
            searchbg = Image.FromFile(skinpath & "/searchbg.png")
            magnifier = Image.FromFile(skinpath & "/searchicon.png")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Broken skin")
        End Try
    End Sub

    Private Sub Form1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The child forms are closed before the menu itself, searchform first, since its closing
        ' shows userpicture again.
        If Form.ActiveForm Is Nothing Then
            searchform.Close()
            userpicture.Close()
            treeview.Close()
            searchbox.Close()
            Me.Close()
            ' Clears the visibility flag on startupf once the menu has closed.
            startupf.visibility = False
        End If
    End Sub

    Private Sub ShutDownBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ssh_button As sh_button = CType(sender, sh_button)
        Select Case ssh_button.Tag
            Case "shutdown"
                ' /s shuts down, /t 00 sets no delay and /f forces running applications to close.
                Shell("shutdown /s /t 00 /f", AppWinStyle.Hide)
            Case "lock"
                Shell("rundll32.exe user32.dll, LockWorkStation", AppWinStyle.MinimizedFocus)
            Case "arrow"
                ' Puts the options menu 10 pixels inside the panel's right edge, with its bottom
                ' level with the bottom of the shutdown panel.
                sh_menu.Show(Me, shutdownpanel.Location.X + shutdownpanel.Width - 10, shutdownpanel.Location.Y + shutdownpanel.Height - sh_menu.Height)
        End Select
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must come first: the recent-items arrow and the sh_button images below read the fields
        ' that this call fills.
        InitializeImages()

        ' Layout stays suspended while the buttons are added, so the panel lays out once at
        ' ResumeLayout instead of once per control.
        Me.SuspendLayout()
        LinkLayoutPanel.SuspendLayout()

        ' Controls go into LinkLayoutPanel in the same order as the menu list, and each one's Tag
        ' is the key that LinkBtn_Click and userpicture look up.
        Dim userfolder As New linkbtn
        userfolder.txt = Environment.UserName
        userfolder.Tag = "userfolder"
        AddHandler userfolder.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler userfolder.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(userfolder)

        Dim docs As New linkbtn
        docs.txt = "Documents"
        docs.Tag = "docs"
        AddHandler docs.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler docs.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(docs)

        Dim pics As New linkbtn
        pics.txt = "Pictures"
        pics.Tag = "pics"
        AddHandler pics.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler pics.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(pics)

        Dim music As New linkbtn
        music.txt = "Music"
        music.Tag = "music"
        AddHandler music.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler music.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(music)

        Dim games As New linkbtn
        games.txt = "Games"
        games.Tag = "games"
        AddHandler games.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler games.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(games)

        Dim div1 As New div
        LinkLayoutPanel.Controls.Add(div1)

        Dim recentitems As New linkbtn
        recentitems.txt = "Recent items"
        recentitems.Tag = "recent"
        ' Only this button gets an arrow image, set after the images are loaded.
        recentitems.arrow = whitearrow_image
        AddHandler recentitems.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler recentitems.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(recentitems)

        Dim computer As New linkbtn
        computer.txt = "Computer"
        computer.Tag = "computer"
        AddHandler computer.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler computer.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(computer)

        Dim network As New linkbtn
        network.txt = "Network"
        network.Tag = "network"
        AddHandler network.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler network.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(network)

        Dim connect_to As New linkbtn
        connect_to.txt = "Connect to"
        connect_to.Tag = "connectto"
        AddHandler connect_to.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler connect_to.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(connect_to)

        Dim div2 As New div
        LinkLayoutPanel.Controls.Add(div2)

        Dim control_Panel As New linkbtn
        control_Panel.txt = "Control Panel"
        control_Panel.Tag = "ctrlpanel"
        AddHandler control_Panel.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler control_Panel.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(control_Panel)

        Dim printers As New linkbtn
        printers.txt = "Printers"
        printers.Tag = "printers"
        AddHandler printers.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler printers.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(printers)

        Dim help_Support As New linkbtn
        help_Support.txt = "Help and Support"
        help_Support.Tag = "help"
        AddHandler help_Support.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler help_Support.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(help_Support)


        Dim run As New linkbtn
        run.txt = "Run..."
        run.Tag = "run"
        AddHandler run.MouseHover, AddressOf LinkBtn_MouseHover
        AddHandler run.MouseClick, AddressOf LinkBtn_Click
        LinkLayoutPanel.Controls.Add(run)

        LinkLayoutPanel.ResumeLayout()
        Me.ResumeLayout()

        'LinkLayoutPanel
        LinkLayoutPanel.Height = (LinkLayoutPanel.Controls.Count - 2) * 33 + 6
        Me.Height = LinkLayoutPanel.Height + 96
        ' Keeps the same computed form height in a public field, reachable from outside the form.
        xheight = LinkLayoutPanel.Height + 96
        ' Puts the shutdown panel 5 pixels below the link panel's new bottom edge.
        shutdownpanel.Location = New Point(LinkLayoutPanel.Location.X, LinkLayoutPanel.Location.Y + LinkLayoutPanel.Height + 5)
        ' Pins the form to the left edge with its bottom on the bottom of the working area; with a
        ' 1040-pixel working area and a height of 531 it sits at y = 509.
        Me.Location = New Point(0, My.Computer.Screen.WorkingArea.Height - Me.Height)


        ' Shown with this form as owner, after the final size and position are set.
        userpicture.Show(Me)
        shutdownpanel.SuspendLayout()

        Dim shutdown As New sh_button
        shutdown.restimage = shutdown_image
        shutdown.hoverimage = shutdownhover_image
        shutdown.Tag = "shutdown"
        AddHandler shutdown.Click, AddressOf ShutDownBtn_Click
        shutdownpanel.Controls.Add(shutdown)

        Dim lock As New sh_button
        lock.restimage = lock_image
        lock.hoverimage = lockhover_image
        lock.Tag = "lock"
        AddHandler lock.Click, AddressOf ShutDownBtn_Click
        shutdownpanel.Controls.Add(lock)

        Dim shutdownoptions As New sh_button
        shutdownoptions.restimage = shoptions_image
        shutdownoptions.hoverimage = shoptionshover_image
        ' The options arrow is made narrower, at 24 pixels, than the other two buttons.
        shutdownoptions.Width = 24
        shutdownoptions.Tag = "arrow"
        AddHandler shutdownoptions.Click, AddressOf ShutDownBtn_Click
        shutdownpanel.Controls.Add(shutdownoptions)


        shutdownpanel.ResumeLayout()
        treeview.Show(Me)
        ' Aligns the All programs button with the treeview's left edge and puts it 5 pixels above
        ' the bottom of the link panel; this uses the button's height from before the next line
        ' changes it.
        allprogbtn.Location = New Point(treeview.Location.X, LinkLayoutPanel.Location.Y + LinkLayoutPanel.Height - allprogbtn.Height - 5)
        allprogbtn.Height = 26

        ' Shows the search box only if it is not already visible.
        If searchbox.Visible = False Then
            searchbox.Show(Me)

        End If


    End Sub


    ''' <summary>
    ''' Hover and leave on both the form and the link panel reset the key, so userpicture shows the
    ''' account picture again.
    ''' </summary>
    Private Sub Form1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseHover, Me.MouseLeave, LinkLayoutPanel.MouseHover, LinkLayoutPanel.MouseLeave
        ' "form" matches no link button's Tag.
        userimageicon = "form"
        userpicture.Invalidate()

    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Stretches the skin background over the whole current size, so it follows the height set
        ' in Form1_Load.
        e.Graphics.DrawImage(bg, 0, 0, Me.Width, Me.Height)

    End Sub


    ''' <summary>
    ''' False means the list view is showing and the button offers "All programs"; True means the
    ''' program tree is showing and it offers "Back".
    ''' </summary>
    Dim allprograms As Boolean = False
    Public xheight As Integer


    ''' <summary>
    ''' Each click flips the mode and hides or shows the treeview's FlowLayoutPanel1; the invalidate
    ''' makes the paint handler redraw the matching label and arrow.
    ''' </summary>
    Private Sub allprogbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles allprogbtn.Click
        If allprograms = False Then
            allprograms = True
            treeview.FlowLayoutPanel1.Visible = False
        Else
            allprograms = False
            treeview.FlowLayoutPanel1.Visible = True
        End If
        allprogbtn.Invalidate()
    End Sub

    Private Sub allprogbtn_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles allprogbtn.MouseHover
        ' The hover image is stretched to fill the button, whatever its size; leaving the button
        ' clears it again.
        allprogbtn.BackgroundImage = allproghover
        allprogbtn.BackgroundImageLayout = ImageLayout.Stretch
    End Sub

    Private Sub allprogbtn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles allprogbtn.MouseLeave
        allprogbtn.BackgroundImage = Nothing

    End Sub

    Private Sub allprogbtn_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles allprogbtn.Paint
        ' Takes the font of the first link control, the user folder button, in bold, so the label
        ' matches the link list; it is disposed at the end of each paint.
        Dim f As New Font(LinkLayoutPanel.Controls.Item(0).Font, System.Drawing.FontStyle.Bold)
        If allprograms = False Then
            ' Text starts at x 30, right of the 5-pixel icon, in both states.
            e.Graphics.DrawString("All programs", f, Brushes.Black, 30, 5)
            e.Graphics.DrawImage(arrow, 5, 5)
        Else
            e.Graphics.DrawString("Back", f, Brushes.Black, 30, 5)
            e.Graphics.DrawImage(backarrow, 5, 5)
        End If
        f.Dispose()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Disposes startupf.h before End, which ends the process at once without running the
        ' normal form closing events.
        startupf.h.Dispose()
        End
    End Sub

    Private Sub Form1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        closemenu = True
    End Sub

    Private Sub Form1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Opens the context menu at the click point, in the form's own coordinates.
            ContextMenuStrip1.Show(Me, e.Location)
        End If
    End Sub

    Private Sub recent_items_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles recent_items.MouseLeave
        ' Leaving the drop-down itself always closes it, unlike the per-item leave handler, which
        ' first checks the cursor position.
        recent_items.Close()
        Me.Select()
    End Sub

    Private Sub RebootToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RebootToolStripMenuItem.Click
        ' /r restarts; like the other power items it uses no delay and forces applications to
        ' close.
        Shell("shutdown /r /t 00 /f", AppWinStyle.Hide)
    End Sub

    Private Sub HibernateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HibernateToolStripMenuItem.Click
        ' /h hibernates the machine.
        Shell("shutdown /h /t 00 /f", AppWinStyle.Hide)
    End Sub

    Private Sub ShutdownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownToolStripMenuItem.Click
        Shell("shutdown /s /t 00 /f", AppWinStyle.Hide)
    End Sub

    Private Sub LockToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockToolStripMenuItem.Click
        ' Calls LockWorkStation in user32.dll through rundll32, the same command as the Lock
        ' button.
        Shell("rundll32.exe user32.dll, LockWorkStation", AppWinStyle.MinimizedFocus)
    End Sub

    Private Sub LogOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOffToolStripMenuItem.Click
        ' /l logs the current user off.
        Shell("shutdown /l /t 00 /f", AppWinStyle.Hide)
    End Sub

End Class
