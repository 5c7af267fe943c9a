Imports System.IO

''' <summary>
''' treeview's left panel and All programs tree, on a Programs folder of .lnk files that the tests
''' write, to executables that log their names.
''' </summary>
Public Class LeftPanelTests
    Implements IDisposable

    ''' <summary>
    ''' Both files sit beside the program's executable, where ResetPrograms deletes them. Tests
    ''' write them before OpenMenu, so the panel the menu opens with is built from what the test
    ''' wrote.
    ''' </summary>
    Private ReadOnly pinnedConf As String = Path.Combine(ExeFolder, "pinnedprog.conf")
    Private ReadOnly countConf As String = Path.Combine(ExeFolder, "appcount.conf")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a closed menu, an empty
    ''' Programs folder with neither conf file, and an empty command log. Commands deletes the log,
    ''' so launches left over from earlier tests never reach WaitForCommands.
    ''' </summary>
    Public Sub New()
        CloseMenu()
        ResetPrograms()
        Commands()
    End Sub

    ''' <summary>
    ''' Closes the menu and any window the test left open, so the next test's OpenMenu starts from
    ''' the same state.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMenu()
    End Sub

    ''' <summary>
    ''' A program and its shortcut in the Programs folder, or in another folder.
    ''' </summary>
    Private Function Shortcut(ByVal name As String, Optional ByVal folder As String = "") As String
        ' Path.Combine skips an empty folder, so the default puts the .lnk straight in
        ' ProgramFolder. A rooted folder replaces ProgramFolder altogether: Shortcut("used3",
        ' Path.GetTempPath) lands in the temp folder and stays out of the All programs tree.
        Dim lnk As String = Path.Combine(ProgramFolder, folder, name & ".lnk")
        Directory.CreateDirectory(Path.GetDirectoryName(lnk))
        ' WriteProgram names the executable after the shortcut, so a launch logs exactly that
        ' name.
        WriteShortcut(lnk, WriteProgram(name))
        Return lnk
    End Function

    ''' <summary>
    ''' Reads the panel's controls in order, as text: a progbutton by its txt, and a pinnedbutton1
    ''' by the file name of its path plus "*" when pinned. Anything else reads by its Name, which is
    ''' how the divider reads as "div". A pinned tile for /tmp/pinned reads "pinned*".
    ''' </summary>
    Private Function Tiles() As String()
        Return Ui.Run(Function() Forms.treeview.FlowLayoutPanel1.Controls.Cast(Of Control).Select(
            Function(c) If(TypeOf c Is _7SE.progbutton, CType(c, _7SE.progbutton).txt,
                        If(TypeOf c Is _7SE.pinnedbutton1, Path.GetFileName(CType(c, _7SE.pinnedbutton1).path) & If(CType(c, _7SE.pinnedbutton1).pinned, "*", ""), c.Name))).ToArray)
    End Function

    Private Function Tile(ByVal name As String) As _7SE.pinnedbutton1
        ' Single throws when no tile, or more than one, has that file name, so a missing or
        ' doubled tile fails the test at once.
        Return Ui.Run(Function() Forms.treeview.FlowLayoutPanel1.Controls.OfType(Of _7SE.pinnedbutton1).Single(Function(b) Path.GetFileName(b.path) = name))
    End Function

    ''' <summary>
    ''' The click lands at y 10 and at the given x. A small x hits the tile's left part, and Width -
    ''' 10 hits its right edge.
    ''' </summary>
    Private Sub ClickTile(ByVal target As Control, ByVal button As MouseButtons, ByVal x As Integer)
        Ui.Run(Sub() Raise(target, "OnMouseClick", New MouseEventArgs(button, 1, x, 10, 0)))
    End Sub

    Private Sub ClickNode(ByVal tree As TreeView, ByVal text As String)
        Ui.Run(Sub()
                   ' Only root nodes are searched. The point 5 pixels inside the node's bounds
                   ' puts the click on the node itself.
                   Dim node As TreeNode = tree.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = text)
                   Raise(tree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.X + 5, node.Bounds.Y + 5))
               End Sub)
    End Sub

    <Fact>
    Public Sub InternetAndEmailStartTheDefaultBrowserAndMailer()
        OpenMenu()
        ' With neither conf file, only the two fixed tiles and the divider show.
        Assert.Equal({"Internet", "E-mail", "div"}, Tiles())
        Ui.Run(Sub()
                   For Each program As _7SE.progbutton In Forms.treeview.FlowLayoutPanel1.Controls.OfType(Of _7SE.progbutton)
                       Raise(program, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                   Next
               End Sub)
        ' The two launched programs may log in either order, so the lines are sorted before the
        ' comparison.
        Assert.Equal({"browser.exe", "mailer.exe"}, WaitForCommands(2).OrderBy(Function(c) c))
    End Sub

    <Fact>
    Public Sub PinsThenTheMostUsedFirstAtMost7LessThePins()
        ' With one pin and scores 1 to 8, the panel keeps 7 - 1 = 6 counted tiles: used8 down to
        ' used3 show, and used2 and used1 drop out. The pin comes before the divider and the
        ' counted tiles after it.
        File.WriteAllText(pinnedConf, WriteProgram("pinned") & vbCrLf)
        Dim lines As New List(Of String)
        For score As Integer = 1 To 8
            lines.Add(Shortcut("used" & score) & ";" & score)
        Next
        File.WriteAllText(countConf, String.Join(vbCrLf, lines) & vbCrLf)
        OpenMenu()
        Assert.Equal({"Internet", "E-mail", "pinned*", "div", "used8", "used7", "used6", "used5", "used4", "used3"}, Tiles())
    End Sub

    <Fact>
    Public Sub ATileLaunchesItsProgramLeftOfItsPinStrip()
        File.WriteAllText(pinnedConf, WriteProgram("pinned") & vbCrLf)
        OpenMenu()
        ' x 20 is near the left edge, away from the pin strip, so the click launches the program.
        ClickTile(Tile("pinned"), MouseButtons.Left, 20)
        Assert.Equal({"pinned"}, WaitForCommands(1))
    End Sub

    <Fact>
    Public Sub PinningATileKeepsItPinnedAfterARestartAndUnpinningTakesItOut()
        ' first has the higher score, so it is the first counted tile.
        File.WriteAllText(countConf, Shortcut("first") & ";2" & vbCrLf & Shortcut("second") & ";1" & vbCrLf)
        OpenMenu()
        Dim second As _7SE.pinnedbutton1 = Tile("second")
        ' A right click pins the tile, and pinnedprog.conf then holds only its path.
        ClickTile(second, MouseButtons.Right, 20)
        Assert.Equal({Tile("second").path}, File.ReadAllLines(pinnedConf))
        Dim first As _7SE.pinnedbutton1 = Tile("first")
        ' The pin strip lies inside the panel that treeview shows.
        Assert.True(Ui.Run(Function() Forms.treeview.RectangleToScreen(Forms.treeview.ClientRectangle).Contains(first.PointToScreen(New Point(first.Width - 10, 10)))))
        ClickTile(first, MouseButtons.Left, first.Width - 10)
        ' After both pins the file lists first before second, the order the panel shows them in.
        Assert.Equal({first.path, second.path}, File.ReadAllLines(pinnedConf))
        Assert.Equal({"Internet", "E-mail", "first*", "second*", "div"}, Tiles().Take(5))

        ' Reopening rebuilds the panel from the files, so the pins survive. Both counted programs
        ' are now pinned, so nothing follows the divider.
        CloseMenu()
        OpenMenu()
        Assert.Equal({"Internet", "E-mail", "first*", "second*", "div"}, Tiles())
        ' A right click on a pinned tile unpins it, and its line leaves pinnedprog.conf.
        ClickTile(Tile("first"), MouseButtons.Right, 20)
        Assert.Equal({second.path}, File.ReadAllLines(pinnedConf))
        Assert.False(Tile("first").pinned)
        ' Pinning and unpinning launch nothing, so the log stays empty.
        Assert.Empty(Commands())
    End Sub

    <Fact>
    Public Sub AllProgramsShowsTheProgramsFolderAndAShortcutsLaunchIsCounted()
        Dim alpha As String = Shortcut("alpha")
        Shortcut("beta", "Games")
        File.WriteAllText(pinnedConf, WriteProgram("pinned") & vbCrLf)
        ' Enumerable.Range(3, 5) gives scores 3 to 7, kept in the temp folder so the tree shows
        ' only alpha and Games.
        File.WriteAllText(countConf, String.Join(vbCrLf, Enumerable.Range(3, 5).Select(Function(score) Shortcut("used" & score, Path.GetTempPath) & ";" & score)) & vbCrLf)
        OpenMenu()
        ' This click swaps the tile panel for the tree, and the second click below swaps it back.
        Ui.Run(Sub() Raise(Forms.Form1.allprogbtn, "OnClick", EventArgs.Empty))
        Assert.False(Ui.Run(Function() Forms.treeview.FlowLayoutPanel1.Visible))
        Dim tree As TreeView = Ui.Run(Function() Forms.treeview.TreeView1)
        Assert.Equal({"alpha", "Games"}, Ui.Run(Function() tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray))

        Ui.Run(Sub() tree.Nodes(1).Expand())
        Assert.Equal({"beta"}, Ui.Run(Function() tree.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray))
        ' beta's ImageIndex must be the image list's last index.
        Assert.Equal(Ui.Run(Function() tree.ImageList.Images.Count) - 1, Ui.Run(Function() tree.Nodes(1).Nodes(0).ImageIndex))

        For launch As Integer = 1 To 2
            ClickNode(tree, "alpha")
            ' The first launch writes alpha;1 and the second alpha;2. Lines are trimmed before
            ' matching, as IncreaseScore trims entries.
            Assert.Contains(alpha & ";" & launch, File.ReadAllLines(countConf).Select(Function(l) l.Trim))
        Next
        ' Each launch rebuilds the panel, still at most 7 less the one pin.
        Assert.Equal({"Internet", "E-mail", "pinned*", "div", "used7", "used6", "used5", "used4", "used3", "alpha"}, Tiles())
        Ui.Run(Sub() Raise(Forms.Form1.allprogbtn, "OnClick", EventArgs.Empty))
        Assert.True(Ui.Run(Function() Forms.treeview.FlowLayoutPanel1.Visible))
    End Sub

    <Fact>
    Public Sub ALaunchAfterARestartCountsOnTheStoredLineAndAProgramThatIsNoShortcutCountsToo()
        Dim first As String = Shortcut("first")
        Dim second As String = Shortcut("second")
        Dim tool As String = Path.Combine(ProgramFolder, "tool")
        File.Copy(WriteProgram("tool"), tool)
        File.WriteAllText(countConf, first & ";2" & vbCrLf & second & ";1" & vbCrLf)
        OpenMenu()
        Ui.Run(Sub() Raise(Forms.Form1.allprogbtn, "OnClick", EventArgs.Empty))
        Dim tree As TreeView = Ui.Run(Function() Forms.treeview.TreeView1)
        ClickNode(tree, "second")
        ClickNode(tree, "tool")
        ' second goes from 1 to 2 on its stored line, and tool, an executable that is no .lnk,
        ' gets a new line at 1. With first 2, second 2 and tool 1, the equal scores keep their
        ' file order.
        Assert.Equal({first & ";2", second & ";2", tool & ";1"}, File.ReadAllLines(countConf))
        Assert.Equal({"Internet", "E-mail", "div", "first", "second", "tool"}, Tiles())
        ' A shortcut starts nothing under Mono; the program does.
        Assert.Equal({"tool"}, WaitForCommands(1))
    End Sub

    <Fact>
    Public Sub ShortcutsToAFolderOrToNothingAndAnUnreadableFileLeaveTheRestInPlace()
        ' These cover a shortcut to a folder, a shortcut to a missing file, and in Games a .lnk
        ' that is a broken symbolic link, whose content can't be read.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "folder")).FullName
        WriteShortcut(Path.Combine(ProgramFolder, "folder.lnk"), folder)
        Dim gone As String = Path.Combine(ProgramFolder, "gone.lnk")
        WriteShortcut(gone, Path.Combine(Path.GetTempPath, "gone"))
        WriteUnreadable(Path.Combine(ProgramFolder, "Games", "aaa.lnk"))
        Shortcut("beta", "Games")
        File.WriteAllText(pinnedConf, WriteProgram("pinned") & vbCrLf)
        File.WriteAllText(countConf, gone & ";2" & vbCrLf & Shortcut("used") & ";1" & vbCrLf)
        OpenMenu()
        ' gone's count of 2 is outranked by nothing, yet only used shows after the divider.
        Assert.Equal({"Internet", "E-mail", "pinned*", "div", "used"}, Tiles())
        Dim tree As TreeView = Ui.Run(Function() Forms.treeview.TreeView1)
        ' The root names are sorted ignoring case, so the test doesn't depend on the tree's own
        ' order.
        Assert.Equal({"folder", "Games", "gone", "used"}, Ui.Run(Function() tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t.ToLower).ToArray))
        Dim games As TreeNode = Ui.Run(Function() tree.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Games"))
        Ui.Run(Sub() games.Expand())
        ' The unreadable aaa.lnk is left out, and beta still shows.
        Assert.Equal({"beta"}, Ui.Run(Function() games.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray))
    End Sub
End Class
