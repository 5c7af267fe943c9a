Imports System.IO

''' <summary>
''' Form1's skin, right column, account picture and power buttons, through the handlers that
''' Form1_Load wires to its controls.
''' </summary>
Public Class MenuTests
    Implements IDisposable

    Public Sub New()
        ' The menu is neither closed nor reset here; Commands only drops earlier launches from the
        ' log.
        Commands()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMenu()
    End Sub

    Private Function Link(ByVal tag As String) As Control
        ' tag.Equals(c.Tag) rather than c.Tag.Equals(tag), so controls whose Tag is Nothing are
        ' passed over instead of throwing.
        Return Ui.Run(Function() Forms.Form1.LinkLayoutPanel.Controls.Cast(Of Control).First(Function(c) tag.Equals(c.Tag)))
    End Function

    ''' <summary>
    ''' Callers run this inside Ui.Run or Ui.Post, since Raise calls the control's protected methods
    ''' directly.
    ''' </summary>
    Private Sub HoverAndClick(ByVal control As Control)
        Raise(control, "OnMouseHover", EventArgs.Empty)
        Raise(control, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    <Fact>
    Public Sub TheMenuDrawsFromTheSkin()
        OpenMenu()
        Ui.Run(Sub()
                   ' InitializeImages stops at the first file it can't read; the search icon is the last.
                   Assert.NotNull(Forms.Form1.magnifier)
                   Assert.Same(Forms.Form1.txtbg, Forms.searchbox.BackgroundImage)
                   ' Refresh paints at once, so a paint handler failing on the skin's images fails
                   ' inside this Ui.Run.
                   For Each menuWindow As Form In {Forms.Form1, Forms.userpicture, Forms.treeview, Forms.searchbox}
                       menuWindow.Refresh()
                   Next
               End Sub)
        Assert.Equal(15, Ui.Run(Function() Forms.Form1.LinkLayoutPanel.Controls.Count))
        ' 13 * 33 + 6 = 435 pixels.
        Assert.Equal(13 * 33 + 6, Ui.Run(Function() Forms.Form1.LinkLayoutPanel.Height))
    End Sub

    <Fact>
    Public Sub AMissingSkinFileSaysBrokenSkin()
        ' The file goes back in Finally, so later tests find the skin whole even when an assertion
        ' fails.
        Dim lockImage As String = Path.Combine(ExeFolder, "skins/default/lockdef.png")
        File.Move(lockImage, lockImage & ".away")
        Try
            ' Post rather than Run, since the message box would block the call until it closes.
            Ui.Post(Sub() Forms.Form1.InitializeImages())
            Ui.WaitFor(Function() FindForm("Broken skin") IsNot Nothing, "the message")
            Ui.Run(Sub() FindForm("Broken skin").Close())
            Ui.Run(Sub()
                       ' Images read before the missing lockdef.png stay set, while lock_image and
                       ' the ones after it stay Nothing.
                       Assert.NotNull(Forms.Form1.shutdownhover_image)
                       Assert.Null(Forms.Form1.lock_image)
                       Assert.Null(Forms.Form1.magnifier)
                   End Sub)
        Finally
            File.Move(lockImage & ".away", lockImage)
        End Try
    End Sub

    <Fact>
    Public Sub HoveringALinkShowsItsPictureAndLeavingBringsTheAccountPictureBack()
        OpenMenu()
        For Each tag As String In {"userfolder", "docs", "pics", "music", "games", "recent", "computer", "network", "connectto", "ctrlpanel", "printers", "help", "run"}
            Dim hovered As Control = Link(tag)
            Ui.Run(Sub()
                       Raise(hovered, "OnMouseHover", EventArgs.Empty)
                       Forms.userpicture.Refresh()
                   End Sub)
            ' The hovered link's tag becomes userimageicon, and the picture loses its hand cursor.
            Assert.Equal(tag, Ui.Run(Function() Forms.Form1.userimageicon))
            Assert.Equal(Cursors.Default, Ui.Run(Function() Forms.userpicture.Cursor))
        Next
        Ui.Run(Sub()
                   ' Leaving the panel restores "form" and the hand cursor, which marks the
                   ' picture as clickable.
                   Raise(Forms.Form1.LinkLayoutPanel, "OnMouseLeave", EventArgs.Empty)
                   Forms.userpicture.Refresh()
               End Sub)
        Assert.Equal("form", Ui.Run(Function() Forms.Form1.userimageicon))
        Assert.Equal(Cursors.Hand, Ui.Run(Function() Forms.userpicture.Cursor))
    End Sub

    <Fact>
    Public Sub ConnectToControlPanelAndPrintersRunTheirCommands()
        OpenMenu()
        For Each tag As String In {"connectto", "ctrlpanel", "printers"}
            Dim clicked As Control = Link(tag)
            Ui.Run(Sub() HoverAndClick(clicked))
        Next
        ' Three separate launches log in any order, so the lines are sorted.
        Assert.Equal({"control netconnections", "control printers", "rundll32.exe shell32.dll,Control_RunDLL"},
                     WaitForCommands(3).OrderBy(Function(c) c))
    End Sub

    <Fact>
    Public Sub HelpAndSupportsShortcutBesideTheProgramTargetsHelppane()
        ' help.lnk is read through WshShortcut's parse of the link info.
        Assert.Equal("C:\Windows\helppane.exe", New IWshRuntimeLibrary.WshShell().CreateShortcut(Path.Combine(ExeFolder, "help.lnk")).TargetPath)
    End Sub

    <Fact>
    Public Sub AClickRunsTheClickedLinkBeforeItsHoverAndNotTheLastHoveredOne()
        OpenMenu()
        Dim printers As Control = Link("printers")
        Dim connectTo As Control = Link("connectto")
        Ui.Run(Sub()
                   ' printers is hovered last, yet the click is on connectto, so only connectto's
                   ' command may appear.
                   Raise(printers, "OnMouseHover", EventArgs.Empty)
                   Raise(connectTo, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
               End Sub)
        Assert.Equal({"control netconnections"}, WaitForCommands(1))
    End Sub

    <Fact>
    Public Sub RunPromptsForACommandAndRunsIt()
        OpenMenu()
        Dim run As Control = Link("run")
        ' Posted, because InputBox blocks until the prompt closes.
        Ui.Post(Sub() HoverAndClick(run))
        Ui.WaitFor(Function() FindForm("Run") IsNot Nothing, "the Run prompt")
        Ui.Run(Sub()
                   Dim prompt As Form = FindForm("Run")
                   prompt.Controls.OfType(Of TextBox).Single.Text = "control typed in Run"
                   ' Pressing the accept button is like pressing Enter, and the typed command then
                   ' runs through Shell.
                   CType(prompt.AcceptButton, Button).PerformClick()
               End Sub)
        Assert.Equal({"control typed in Run"}, WaitForCommands(1))
    End Sub

    <Fact>
    Public Sub RecentItemsFollowTheCode()
        OpenMenu()
        ' Recent is "" under Mono, so the folder can't be listed and no menu shows.
        Dim recent As Control = Link("recent")
        Dim e As Exception = Assert.ThrowsAny(Of Exception)(Sub() Ui.Run(Sub() HoverAndClick(recent)))
        ' The failure comes back wrapped from the UI thread, so its base exception is checked.
        Assert.IsType(Of ArgumentException)(e.GetBaseException)
        Assert.False(Ui.Run(Function() Forms.Form1.recent_items.Visible))
        ' An item's click opens the file its Tag names, and shows why where it can't.
        Dim item As New ToolStripMenuItem With {.Tag = WriteProgram("recent-item")}
        ' RecentItem_Click is private, so reflection calls it with an item built here.
        Dim recentItemClick As Reflection.MethodInfo = GetType(_7SE.Form1).GetMethod("RecentItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Ui.Run(Sub() recentItemClick.Invoke(Forms.Form1, {item, EventArgs.Empty}))
        Assert.Equal({"recent-item"}, WaitForCommands(1))
        item.Tag = Path.Combine(Path.GetTempPath, "gone")
        ' The file is missing, so a message box appears; the call is posted, and CloseMessage
        ' closes the box.
        Ui.Post(Sub() recentItemClick.Invoke(Forms.Form1, {item, EventArgs.Empty}))
        CloseMessage()
    End Sub

    <Fact>
    Public Sub TheAccountPictureIsTheUsersBmpInTheTempFolderOrTheSkins()
        Dim picture As String = Path.Combine(Path.GetTempPath, Environment.UserName & ".bmp")
        Using account As New Bitmap(7, 5)
            account.Save(picture, Imaging.ImageFormat.Bmp)
        End Using
        Try
            OpenMenu()
            ' The 7 by 5 bitmap is used at its own size.
            Assert.Equal(New Size(7, 5), Ui.Run(Function() Forms.Form1.userdisplaypicture.Size))
            CloseMenu()
        Finally
            File.Delete(picture)
        End Try
        OpenMenu()
        ' Without the bmp, GetUserImagePath falls back to the default path, a 16 by 16 picture
        ' here.
        Assert.Equal(New Size(16, 16), Ui.Run(Function() Forms.Form1.userdisplaypicture.Size))
    End Sub

    <Fact>
    Public Sub ClickingTheAccountPictureOpensTheAccountsPanelAndClosesTheMenu()
        OpenMenu()
        Ui.Run(Sub() Raise(Forms.userpicture, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 30, 30, 0)))
        Assert.Equal({"rundll32.exe shell32.dll,Control_RunDLL nusrmgr.cpl"}, WaitForCommands(1))
        ' Or, unlike OrElse, reads all three, and any one still True fails the test.
        Assert.False(Ui.Run(Function() Forms.startupf.visibility Or Forms.userpicture.Visible Or Forms.treeview.Visible))
    End Sub

    <Fact>
    Public Sub ShutdownAndLockRunTheirCommandsAndTheArrowOpensTheOptions()
        OpenMenu()
        For Each tag As String In {"shutdown", "lock", "arrow"}
            ' shutdown and lock each log a command, and arrow only opens sh_menu.
            Ui.Run(Sub() Raise(Forms.Form1.shutdownpanel.Controls.Cast(Of Control).Single(Function(c) tag.Equals(c.Tag)), "OnClick", EventArgs.Empty))
        Next
        Assert.Equal({"rundll32.exe user32.dll, LockWorkStation", "shutdown /s /t 00 /f"}, WaitForCommands(2).OrderBy(Function(c) c))
        Assert.True(Ui.Run(Function() Forms.Form1.sh_menu.Visible))
    End Sub

    <Fact>
    Public Sub TheOptionsMenuItemsRunTheirCommands()
        OpenMenu()
        Ui.Run(Sub()
                   For Each item As ToolStripItem In Forms.Form1.sh_menu.Items
                       item.PerformClick()
                   Next
               End Sub)
        ' All five items log a command each, in any order, so the lines are sorted.
        Assert.Equal({"rundll32.exe user32.dll, LockWorkStation", "shutdown /h /t 00 /f", "shutdown /l /t 00 /f", "shutdown /r /t 00 /f", "shutdown /s /t 00 /f"},
                     WaitForCommands(5).OrderBy(Function(c) c))
    End Sub
End Class
