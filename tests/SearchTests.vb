Imports System.IO

''' <summary>
''' Typing in searchbox shows searchform's results: Programs (the Programs folder), Documents (HOME)
''' and Favorites ("" under Mono, so it stays empty).
''' </summary>
Public Class SearchTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the paths of the files created by Document, so that Dispose can delete each one after
    ''' the test.
    ''' </summary>
    Private ReadOnly documents As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts with the menu closed and the
    ''' Programs folder reset.
    ''' </summary>
    Public Sub New()
        CloseMenu()
        ResetPrograms()
        Commands()
    End Sub

    ''' <summary>
    ''' Runs after every test. It closes the menu first, then removes the test's documents;
    ''' File.Delete does nothing for a path that is already gone.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMenu()
        documents.ForEach(Sub(d) File.Delete(d))
    End Sub

    ''' <summary>
    ''' Writes an empty file into the user's Documents folder, the folder scanned for the Documents
    ''' section.
    ''' </summary>
    Private Sub Document(ByVal name As String)
        documents.Add(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), name))
        File.WriteAllText(documents.Last, "")
    End Sub

    ''' <summary>
    ''' The click and the new text go in one UI-thread call, with the click before the text, as when
    ''' a user types into the field.
    ''' </summary>
    Private Sub Type(ByVal text As String)
        Ui.Run(Sub()
                   Raise(Forms.searchbox.TextBox1, "OnClick", EventArgs.Empty)
                   Forms.searchbox.TextBox1.Text = text
               End Sub)
    End Sub

    ''' <summary>
    ''' The result rows as "Title:" and the rows' names, once the Documents section is in.
    ''' </summary>
    Private Function Results(ByVal lastSection As String) As String()
        ' Waits for the title of the last expected section, then pauses 500 ms so the rows under
        ' it can arrive. Rows are read in display order, and titles get a colon, e.g.
        ' {"Programs:", "notepad1", …, "Documents:", "notes"}. Any control that is not a
        ' titlepanel is cast to resultpanel.
        Ui.WaitFor(Function() Forms.searchform.SearchResultsLayoutpanel.Controls.OfType(Of _7SE.titlepanel).Any(Function(t) t.txt = lastSection), "the results")
        Threading.Thread.Sleep(500)
        Return Ui.Run(Function() Forms.searchform.SearchResultsLayoutpanel.Controls.Cast(Of Control).Select(
            Function(c) If(TypeOf c Is _7SE.titlepanel, CType(c, _7SE.titlepanel).txt & ":", CType(c, _7SE.resultpanel).txt)).ToArray)
    End Function

    <Fact>
    Public Sub TypingShowsResultsBySectionAndAClickOpensOneAndClosesTheMenu()
        For n As Integer = 1 To 5
            WriteShortcut(Path.Combine(ProgramFolder, "notepad" & n & ".lnk"), WriteProgram("notepad" & n))
        Next
        Document("notes.txt")
        OpenMenu()
        Type("note")
        Assert.True(Ui.Run(Function() Forms.searchform.Visible))
        Assert.True(Ui.Run(Function() Forms.searchform.Bottom < Forms.searchbox.Top), "the results cover the search field")
        Dim shown As String() = Results("Documents")
        ' The document row shows "notes" without its ".txt" extension.
        Assert.Equal({"Programs:", "Documents:", "notes"}, shown.Where(Function(r) Not r.StartsWith("notepad")))
        Assert.Equal(5, shown.Count(Function(r) r.StartsWith("notepad")))
        Assert.Equal("Search the Internet", Ui.Run(Function() Forms.searchform.defaultbtnslayoutpanel.Controls.OfType(Of _7SE.isearchbtn).Single.txt))

        ' Index 0 is the "Programs:" title, so index 1 is the first program row. Clicking it opens
        ' the program and must hide all four menu windows.
        Ui.Run(Sub() Raise(Forms.searchform.SearchResultsLayoutpanel.Controls(1), "OnClick", EventArgs.Empty))
        Assert.False(Ui.Run(Function() Forms.Form1.Visible Or Forms.treeview.Visible Or Forms.searchbox.Visible Or Forms.searchform.Visible))
    End Sub

    <Fact>
    Public Sub AfterASearchTheStartButtonClosesEveryMenuWindow()
        Document("letter.txt")
        OpenMenu()
        Type("letter")
        Results("Documents")
        ClickStartButton()
        Ui.WaitFor(Function() Not Forms.startupf.visibility, "the menu to close")
        Threading.Thread.Sleep(500)
        ' startupf is left out because that form stays open while the menu is closed.
        Assert.Empty(Ui.Run(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible And Not TypeOf f Is _7SE.startupf).Select(Function(f) f.Name).ToArray))
    End Sub

    <Fact>
    Public Sub AfterFocusClosedTheMenuTheNextSearchShowsItsResults()
        Document("letter.txt")
        OpenMenu()
        Type("letter")
        Results("Documents")
        ' Activating the start button's window takes the focus away from the menu, which closes
        ' it.
        Xdotool("windowactivate " & StartButton())
        Ui.WaitFor(Function() Not Forms.startupf.visibility, "the menu to close")
        OpenMenu()
        Type("letter")
        ' Only a Documents section is expected, because no program matches "letter".
        Assert.Equal({"Documents:", "letter"}, Results("Documents"))
        Assert.True(OnScreen(Ui.Run(Function() Forms.searchform.Handle)))
    End Sub

    <Fact>
    Public Sub EachSectionShowsAtMost5Rows()
        For n As Integer = 1 To 6
            Document("report" & n & ".txt")
        Next
        OpenMenu()
        Type("report")
        ' Six files match "report", but only five rows may show. Sorting makes the check
        ' independent of row order, and "Documents:" sorts before "report1".
        Assert.Equal({"Documents:", "report1", "report2", "report3", "report4", "report5"}, Results("Documents").OrderBy(Function(r) r))
    End Sub

    <Fact>
    Public Sub AShortcutThatCantBeReadIsLeftOutAfterOneMessage()
        For n As Integer = 1 To 4
            WriteShortcut(Path.Combine(ProgramFolder, "report" & n & ".lnk"), WriteProgram("report" & n))
        Next
        WriteUnreadable(Path.Combine(ProgramFolder, "report0.lnk"))
        OpenMenu()
        Type("report")
        CloseMessage()
        ' CloseMessage dismisses the one message about report0.lnk. The four readable shortcuts
        ' still appear.
        Assert.Equal({"Programs:", "report1", "report2", "report3", "report4"}, Results("Programs").OrderBy(Function(r) r))
        ' No message box may remain, so the unreadable shortcut produced no second message.
        Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm")))
    End Sub

    <Fact>
    Public Sub AScanThatFailsSaysWhy()
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        OpenMenu()
        ' The Documents folder can't be reached.
        Directory.Move(folder, folder & ".away")
        Try
            Type("letter")
            CloseMessage()
        Finally
            ' The folder is restored even when the test fails, so later tests and Dispose still
            ' find it.
            Directory.Move(folder & ".away", folder)
        End Try
    End Sub

    <Fact>
    Public Sub TheCancelIconOrAnEmptyFieldClearTheSearch()
        Document("letter.txt")
        OpenMenu()
        ' Each cancel action is tried after its own fresh search. In both cases the field returns
        ' to "Start search", the results close and the user picture shows again.
        For Each cancel As Action In {Sub() Raise(Forms.searchbox.PictureBox1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)),
                                      Sub() Forms.searchbox.TextBox1.Text = ""}
            Type("letter")
            Results("Documents")
            Ui.Run(cancel)
            Assert.Equal("Start search", Ui.Run(Function() Forms.searchbox.TextBox1.Text))
            Assert.False(Ui.Run(Function() Forms.searchform.Visible))
            Assert.True(Ui.Run(Function() Forms.userpicture.Visible))
        Next
    End Sub
End Class
