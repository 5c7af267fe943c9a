' Shows a start-menu style form: a tree of the user's Programs folder, filled in lazily as folders
' expand, and a panel of buttons for the default browser, the default mailer, pinned programs and
' programs ranked by launch count. On load, the root files and folders are listed and the launch
' scores are read from appcount.conf; GetRatedApps must run before CountRatedApps or AddRatedApps
' can see any scores. Folder nodes carry an empty placeholder child, and BeforeExpand swaps it for
' the real contents through EnumerateDirs and EnumerateFs. Clicking a file node starts it and
' calls RateApp, which bumps the score, rewrites appcount.conf and rebuilds the panel through
' AddRatedApps. The shared state is apprater, PinnedProgs and the growing ImageList1.
Imports IWshRuntimeLibrary
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports ApplicationRater
Imports IconExtractor
Public Class treeview
    ''' <summary>
    ''' The current user's Programs folder; every path the tree builds is this folder joined with a
    ''' node's FullPath.
    ''' </summary>
    Public AllProgPath As String = My.Computer.FileSystem.SpecialDirectories.Programs
    ''' <summary>
    ''' Launch scores keyed by the path that was clicked. GetRatedApps loads them from
    ''' appcount.conf, and RateApp saves them back.
    ''' </summary>
    Dim apprater As New HighScores
    Dim ratedapp As HighScores.HighScore
    ''' <summary>
    ''' A 1-based Collection of pinned file paths, refilled by GetPinnedProgs.
    ''' CompareRatedAppToPinnedApp and the rated-button limit in AddRatedApps both read it.
    ''' </summary>
    Public PinnedProgs As New Collection
    Private iconSource As New IconExtractor.IconExtractor
    'Function for getting the icon of a shortcut
    Function GetIconForLNK(ByVal path As String) As Icon
        Dim shell As New WshShell
        Dim lnk As New IO.FileInfo(path)
        Dim targ As WshShortcut
        ' The extension test is case-sensitive; any other file, including ".LNK", takes its icon
        ' from iconSource. Branches with a missing target fall through to the shortcut icon.
        If lnk.Extension = ".lnk" Then
            If lnk.Name.ToLower <> "desktop.ini" Then
                targ = shell.CreateShortcut(path)
                ' In VB a string compared with Nothing is treated as an empty string, so a
                ' shortcut whose TargetPath is empty also gets the generic shortcut icon here.
                If targ.TargetPath <> Nothing Then
                    Dim f As New IO.FileInfo(targ.TargetPath)
                    ' The target counts as a folder only when its attributes are exactly Directory
                    ' or exactly Hidden+System+Directory. A folder with any other mix of flags
                    ' takes the file branch, where FileExists is false.
                    If f.Attributes <> IO.FileAttributes.Directory And f.Attributes <> IO.FileAttributes.Hidden + IO.FileAttributes.System + IO.FileAttributes.Directory Then
                        If My.Computer.FileSystem.FileExists(f.FullName) Then
                            Return Icon.ExtractAssociatedIcon(targ.TargetPath)
                        End If
                    Else
                        If My.Computer.FileSystem.DirectoryExists(f.FullName) Then
                            Return My.Resources.folder_icon
                        End If
                    End If
                Else
                    Return My.Resources.scut
                End If
            End If
        Else
            Return iconSource.geticon(path)
        End If
        Return My.Resources.scut
    End Function
    'Check if the target of a shortcut exists
    Private Function IsLNKExist(ByVal path As String) As Boolean
        ' A file that is not a shortcut counts as existing when the file itself exists.
        If New IO.FileInfo(path).Extension <> ".lnk" Then Return My.Computer.FileSystem.FileExists(path)
        Dim shell As New WshShell
        Dim targ As WshShortcut = shell.CreateShortcut(path)
        Return My.Computer.FileSystem.FileExists(targ.TargetPath)
    End Function
    'Get path of the shortcuts LNK path; a file that is no shortcut is its own target
    Private Function GetLNKTargetPath(ByVal path As String) As String
        If New IO.FileInfo(path).Extension <> ".lnk" Then Return path
        Dim shell As New WshShell
        Dim targ As WshShortcut = shell.CreateShortcut(path)
        If My.Computer.FileSystem.FileExists(targ.TargetPath) Then
            Return targ.TargetPath
        Else
            Return Nothing
        End If
    End Function

    'functions for directories
    Private Sub EnumerateDirs(ByVal oParent As TreeNode)
        ' The disk path is AllProgPath plus the node's FullPath, so the texts of this node and its
        ' ancestors must be plain folder names relative to AllProgPath.
        Dim oDir As IO.DirectoryInfo = New IO.DirectoryInfo(AllProgPath & "\" & oParent.FullPath & "\")
        Dim oNode As TreeNode
        Try
            For Each oDir In oDir.GetDirectories

                oNode = New TreeNode
                oNode.Text = oDir.Name
                oNode.Tag = "d" 'Add a tag to identify this node as a directory
                oNode.ImageIndex = 0
                oNode.SelectedImageIndex = 0
                oParent.Nodes.Add(oNode)
                ' The empty child gives the new folder an expand glyph; TreeView1_BeforeExpand
                ' looks for exactly this placeholder to fill the folder on first expansion.
                oNode.Nodes.Add("")

            Next
        Catch ex As Exception
            'Do nothing!
        End Try
    End Sub 'EnumerateDirs

    Private Sub EnumerateFs(ByVal oParent As TreeNode)
        Dim oFile As IO.FileInfo
        Dim oDir As IO.DirectoryInfo = New IO.DirectoryInfo(AllProgPath & "\" & oParent.FullPath & "\")
        Dim oNode As TreeNode
        Try
            For Each oFile In oDir.GetFiles
                If oFile.Name <> "desktop.ini" Then
                    oNode = New TreeNode
                    ' Strips the extension text from the name, so "Notepad.lnk" shows as
                    ' "Notepad".
                    oNode.Text = Replace(oFile.Name, oFile.Extension, "")
                    Try
                        ' Every file appends its own icon to ImageList1, and the node points at
                        ' that last entry through Count - 1. Index 0 is used by every folder node.
                        ImageList1.Images.Add(GetIconForLNK(oFile.FullName))
                    Catch ex As Exception
                        ' A file that can't be read is left out, and the rest of the folder stays.
                        Continue For
                    End Try
                    oNode.ImageIndex = ImageList1.Images.Count - 1
                    oNode.SelectedImageIndex = ImageList1.Images.Count - 1
                    ' A file node's Tag holds its full path, and TreeView1_NodeMouseClick starts
                    ' that path. Folder nodes hold "d" instead.
                    oNode.Tag = oFile.FullName
                    oParent.Nodes.Add(oNode)
                    oNode.Nodes.Add("")
                End If
            Next
        Catch ex As Exception
            'Do nothing!
        End Try
    End Sub 'EnumerateFs


    Function GetDefaultBrowserPath() As String
        Dim DefaultBrowserPath As String
        Dim key_b As String = "http\shell\open\command"
        Dim browser_key As RegistryKey
        browser_key = Registry.ClassesRoot.OpenSubKey(key_b)
        DefaultBrowserPath = CStr(browser_key.GetValue(Nothing))
        browser_key.Close()
        Dim m As Match
        ' The match starts at the first character that is not a quote and runs greedily to the
        ' last ".exe", ignoring case. For a command such as "C:\Apps\web.exe" -url "%1" it yields
        ' C:\Apps\web.exe.
        Dim r As Regex = New Regex("[^""].*\.exe", RegexOptions.IgnoreCase)
        m = r.Match(DefaultBrowserPath)
        Return m.Captures(0).Value
    End Function


    Function GetDefaultMailerPath() As String
        Dim DefaultMailerPath As String
        Dim key_m As String = "mailto\shell\open\command"
        Dim mailer_key As RegistryKey
        ' Reads the default value of the mailto open command and takes the executable out of it
        ' with the same pattern as GetDefaultBrowserPath.
        mailer_key = Registry.ClassesRoot.OpenSubKey(key_m)
        DefaultMailerPath = CStr(mailer_key.GetValue(Nothing))
        mailer_key.Close()
        Dim m As Match
        Dim r As Regex = New Regex("[^""].*\.exe", RegexOptions.IgnoreCase)
        m = r.Match(DefaultMailerPath)
        Return m.Captures(0).Value
    End Function

    Function CountRatedApps() As Integer
        Dim appn As Integer = 0
        For Each a As HighScores.HighScore In apprater.GetScores()
            ' The result is 0 when GetScores yields nothing and 1 otherwise; the caller only tests
            ' it against 0.
            appn = 1
        Next
        Return appn
    End Function
    Sub GetPinnedProgs()
        PinnedProgs.Clear()
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\pinnedprog.conf") Then
            Dim readstr As String = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\pinnedprog.conf")
            ' Lines are handled as in GetRatedApps. Only lines naming an existing file become a
            ' pinned button and a PinnedProgs entry.
            Dim split As String() = readstr.Split(vbNewLine)
            For Each line As String In split
                If line.Trim <> Nothing Then
                    If My.Computer.FileSystem.FileExists(line.Trim) Then
                        Dim btn As New pinnedbutton1
                        btn.path = line.Trim
                        btn.ico = Icon.ExtractAssociatedIcon(line.Trim)
                        btn.pinned = True
                        Me.FlowLayoutPanel1.Controls.Add(btn)
                        PinnedProgs.Add(line.Trim)
                    End If
                End If
            Next

        End If
    End Sub
    Sub GetRatedApps()
        Dim countpath As String = My.Application.Info.DirectoryPath & "\appcount.conf"
        If My.Computer.FileSystem.FileExists(countpath) Then
            Dim readstr As String = My.Computer.FileSystem.ReadAllText(countpath)
            Dim split As String() = readstr.Split(vbNewLine)
            For Each line As String In split
                If line.Trim <> Nothing Then
                    ' Each line must be "path;score", as written by RateApp; a line without ";"
                    ' makes GetValue(1) throw. Trim takes off the line feed that leads each line
                    ' after the first.
                    Dim spl As String() = line.Trim.Split(";")
                    ' Scores are added on top of whatever apprater already holds; only
                    ' treeview_Load calls this method.
                    apprater.AddScore(spl.GetValue(0), spl.GetValue(1))
                End If
            Next
        End If
    End Sub
    Function CompareRatedAppToPinnedApp(ByVal path As String) As Boolean
        Dim istrue As Boolean
        For i As Integer = 1 To PinnedProgs.Count
            ' The comparison ignores case and matches the shortcut's target, not the shortcut
            ' itself, against each pinned path. The result is True if any entry matches.
            If PinnedProgs.Item(i).tolower = GetLNKTargetPath(path).ToLower Then
                istrue = True
            End If
        Next
        Return istrue
    End Function
    Sub AddRatedApps()
        ' Disposes every existing button before clearing the panel, because Clear only detaches
        ' the controls. The panel is then rebuilt in a fixed order: Internet, E-mail, pinned
        ' programs, divider, rated programs.
        For Each c As Control In Me.FlowLayoutPanel1.Controls.Cast(Of Control).ToArray
            c.Dispose()
        Next
        Me.FlowLayoutPanel1.Controls.Clear()
        Dim pro As New progbutton
        pro.path = GetDefaultBrowserPath()
        pro.ico = Icon.ExtractAssociatedIcon(pro.path)
        pro.txt = "Internet"
        FlowLayoutPanel1.Controls.Add(pro)
        Dim promail As New progbutton
        promail.path = GetDefaultMailerPath()
        promail.ico = Icon.ExtractAssociatedIcon(promail.path)
        promail.txt = "E-mail"
        FlowLayoutPanel1.Controls.Add(promail)
        GetPinnedProgs()
        Dim div As New whitediv
        div.Name = "div"
        FlowLayoutPanel1.Controls.Add(div)
        ' Counts from 1, so with n pinned programs at most 7 - n rated buttons are added. For
        ' example, 2 pinned programs allow counts 1 to 5, which gives 5 rated buttons. Skipped
        ' entries don't raise the count.
        Dim ratedcount As Integer = 1
        For Each a As HighScores.HighScore In apprater.GetScores()
            If PinnedProgs.Count > 0 Then
                If ratedcount <= 7 - PinnedProgs.Count Then
                    ' Scores whose target no longer exists, or that are already pinned, get no
                    ' button. The button stores the resolved target but takes its icon from the
                    ' shortcut.
                    If IsLNKExist(a.Player.Trim) Then
                        If CompareRatedAppToPinnedApp(a.Player.Trim) = False Then
                            Dim b As New pinnedbutton1
                            b.path = GetLNKTargetPath(a.Player.Trim)
                            b.ico = GetIconForLNK(a.Player.Trim)
                            Me.FlowLayoutPanel1.Controls.Add(b)
                            ratedcount += 1
                        End If
                    End If
                Else
                    Exit For
                End If
            Else
                ' With nothing pinned, every qualifying rated program is added and there is no
                ' limit.
                If IsLNKExist(a.Player.Trim) Then
                    If CompareRatedAppToPinnedApp(a.Player.Trim) = False Then
                        Dim b As New pinnedbutton1
                        b.path = GetLNKTargetPath(a.Player.Trim)
                        b.ico = GetIconForLNK(a.Player.Trim)
                        Me.FlowLayoutPanel1.Controls.Add(b)
                    End If
                End If

            End If

        Next


    End Sub
    Private Sub AddProgsToStartMenu()

        Dim pf As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        Dim sys As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
        'Media player
        If My.Computer.FileSystem.FileExists(pf + "\Windows Media Player\wmplayer.exe") Then
            Dim pl As New pinnedbutton1
            pl.path = pf + "\Windows Media Player\wmplayer.exe"
            pl.ico = Icon.ExtractAssociatedIcon(pf + "\Windows Media Player\wmplayer.exe")
            Me.FlowLayoutPanel1.Controls.Add(pl)
        End If
        'moviemk exe
        If My.Computer.FileSystem.FileExists(pf + "\Movie Maker\moviemk.exe") Then
            Dim pl As New pinnedbutton1
            pl.path = pf + "\Movie Maker\moviemk.exe"
            pl.ico = Icon.ExtractAssociatedIcon(pf + "\Movie Maker\moviemk.exe")
            Me.FlowLayoutPanel1.Controls.Add(pl)
        End If
        'msmsgs exe
        If My.Computer.FileSystem.FileExists(pf + "\Messenger\msmsgs.exe") Then
            Dim pl As New pinnedbutton1
            pl.path = pf + "\Messenger\msmsgs.exe"
            pl.ico = Icon.ExtractAssociatedIcon(pf + "\Messenger\msmsgs.exe")
            Me.FlowLayoutPanel1.Controls.Add(pl)
        End If
        'paint exe
        If My.Computer.FileSystem.FileExists(sys + "\mspaint.exe") Then
            Dim pl As New pinnedbutton1
            pl.path = sys + "\mspaint.exe"
            pl.ico = Icon.ExtractAssociatedIcon(sys + "\mspaint.exe")
            Me.FlowLayoutPanel1.Controls.Add(pl)
        End If
        'tourstart exe
        If My.Computer.FileSystem.FileExists(sys + "\tourstart.exe") Then
            Dim pl As New pinnedbutton1
            pl.path = sys + "\tourstart.exe"
            pl.ico = Icon.ExtractAssociatedIcon(sys + "\tourstart.exe")
            Me.FlowLayoutPanel1.Controls.Add(pl)
        End If
    End Sub

    Private Sub treeview_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' While Form1 is shown, getting focus on this form clears Form1.closemenu.
        If Form1.Visible Then
            Form1.closemenu = False
        End If
    End Sub

    Private Sub treeview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form 12 pixels from the left of the screen and 12 pixels below Form1's top
        ' edge.
        Me.Location = New Point(12, Form1.Location.Y + 12)
        ' Root files are added first, then root folders. The texts of both start as full paths and
        ' are cut down in the loop that follows.
        For Each filez As String In My.Computer.FileSystem.GetFiles(AllProgPath)
            If Not filez.Contains("desktop.ini") Then
                Dim node As TreeNode = New TreeNode
                Try
                    ImageList1.Images.Add(GetIconForLNK(filez))
                Catch ex As Exception
                    Continue For
                End Try
                node.ImageIndex = ImageList1.Images.Count - 1
                node.SelectedImageIndex = ImageList1.Images.Count - 1
                ' Here the whole path, not just the file name, has its extension text removed.
                node.Text = Replace(filez, My.Computer.FileSystem.GetFileInfo(filez).Extension, "")
                node.Tag = filez
                TreeView1.Nodes.Add(node)
            End If
        Next
        For Each dirz As String In My.Computer.FileSystem.GetDirectories(AllProgPath)
            Dim node As TreeNode = New TreeNode
            node.ImageIndex = 0
            node.Text = dirz
            node.Tag = "d"
            TreeView1.Nodes.Add(node)
            ' Root folders get the same empty placeholder child as folders found by EnumerateDirs.
            node.Nodes.Add("")
        Next
        For Each tn As TreeNode In TreeView1.Nodes

            ' Root texts hold full paths up to here; e.g. AllProgPath & "/Accessories" becomes
            ' "Accessories".
            If tn.Text.Contains(AllProgPath) Then
                tn.Text = Replace(tn.Text, AllProgPath + "/", "")
            End If
        Next
        ' Layout is suspended while the panel is filled, so the buttons are arranged once at
        ' ResumeLayout.
        FlowLayoutPanel1.SuspendLayout()
        Dim pro As New progbutton
        pro.path = GetDefaultBrowserPath()
        pro.ico = Icon.ExtractAssociatedIcon(pro.path)
        pro.txt = "Internet"
        FlowLayoutPanel1.Controls.Add(pro)
        Dim promail As New progbutton
        promail.path = GetDefaultMailerPath()
        promail.ico = Icon.ExtractAssociatedIcon(promail.path)
        promail.txt = "E-mail"
        FlowLayoutPanel1.Controls.Add(promail)
        Dim div As New whitediv
        div.Name = "div"
        FlowLayoutPanel1.Controls.Add(div)
        GetRatedApps()
        ' When any score exists, AddRatedApps disposes the buttons just added and rebuilds the
        ' whole panel. Otherwise the pinned programs and the fixed program list follow the
        ' divider.
        If Not CountRatedApps() = 0 Then
            AddRatedApps()
        Else
            GetPinnedProgs()
            AddProgsToStartMenu()
        End If
        FlowLayoutPanel1.ResumeLayout()
        Form1.Activate()

    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse

        ' A folder's icon is set back to index 0 whenever it collapses.
        If e.Node.Tag = "d" Then
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
        End If
        ' Sets the width to 0 and back to its old value, so the tree goes through a resize and
        ' lays itself out again.
        Dim x As Integer = TreeView1.Width
        TreeView1.Width = 0
        TreeView1.Width = x

    End Sub

    'Events to expand directories
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand

        ' Nodes using image 1 are never populated here.
        If e.Node.ImageIndex = 1 Then
            Exit Sub
        End If
        Try
            ' Contents are loaded only while the placeholder is the sole child, so each folder is
            ' read from disk once. EnumerateFs gives file nodes a placeholder too, and expanding
            ' one fails quietly inside EnumerateDirs and EnumerateFs.
            If e.Node.GetNodeCount(False) = 1 And e.Node.Nodes.Item(0).Text = "" Then
                e.Node.Nodes.Item(0).Remove()
                EnumerateDirs(e.Node)
                EnumerateFs(e.Node)

            End If

        Catch ex As Exception
            MsgBox("Unable to expand node for " & e.Node.FullPath & ":" & ex.ToString)
        End Try

    End Sub


    Sub RateApp(ByVal path As String)

        ' Launches of the default browser or mailer are not scored, since those programs already
        ' have fixed buttons. The target is compared exactly, including case.
        If GetLNKTargetPath(path) <> GetDefaultBrowserPath() And GetLNKTargetPath(path) <> GetDefaultMailerPath() Then
            Dim iscreated As Integer = apprater.IncreaseScore(path)
            ' When IncreaseScore returns 0, the path is added with a score of 1.
            If iscreated = 0 Then
                apprater.AddScore(path, 1)
            End If
        End If
        ' The file is deleted and then rewritten by appending one "path;score" line per score,
        ' which is the format GetRatedApps reads. The stored key is the clicked path itself, such
        ' as the .lnk file.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\appcount.conf") Then
            My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\appcount.conf")
        End If
        For Each scrs As HighScores.HighScore In apprater.GetScores()
            My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\appcount.conf", scrs.Player & ";" & scrs.Score & vbNewLine, True)
        Next
        ' Rebuilds the panel so a newly ranked program shows up at once.
        AddRatedApps()

    End Sub
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick


        ' The node under the mouse is selected first, so that right-clicks also change the
        ' selection.
        Dim clickednode As TreeNode = TreeView1.GetNodeAt(e.Location)


        TreeView1.SelectedNode = clickednode


        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' A Tag other than "d" is a file path. It is launched and then scored; a folder is
            ' expanded instead, which runs TreeView1_BeforeExpand.
            If clickednode.Tag <> "d" Then ''Start the app
                Diagnostics.Process.Start(clickednode.Tag)
                RateApp(clickednode.Tag)
            Else
                ' If its a directory, expand it
                TreeView1.SelectedNode.Expand()
            End If
        End If

    End Sub
End Class
