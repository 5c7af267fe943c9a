''' <summary>
''' Searches three folders for files whose names contain the text in TextBox1 and shows up to five
''' matches per folder as clickable rows in SearchResultsLayoutpanel. Typing restarts Timer1, whose
''' tick waits until no worker is busy, clears old results and starts BackgroundWorker1; its
''' completion starts BackgroundWorker3, and that one's completion starts BackgroundWorker2. Each
''' worker fills its own Collection and then calls an Add...Results method, which runs itself on the
''' UI thread through Invoke before adding a title row and result rows. Clicking a row opens that
''' file and closes this form along with the other forms it refers to.
''' </summary>
Public Class searchform
    ''' <summary>
    ''' Full paths found under Form1.AllProgPath by BackgroundWorker1. Collection indexes start at
    ''' 1, which the result loops rely on.
    ''' </summary>
    Dim coll As New Collection
    ''' <summary>
    ''' Full paths found under the Favorites folder by BackgroundWorker2.
    ''' </summary>
    Dim fcoll As New Collection
    ''' <summary>
    ''' Full paths found under the Documents folder by BackgroundWorker3.
    ''' </summary>
    Dim dcoll As New Collection
    ''' <summary>
    ''' Loop counter shared by all three Add...Results loops, which are safe to share it because
    ''' Invoke runs each of them on the UI thread, one at a time.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Gives icons for document and favorite rows; program rows get theirs from
    ''' treeview.GetIconForLNK instead.
    ''' </summary>
    Dim GetIcon As New IconExtractor.IconExtractor()

    Private Sub searchform_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Puts the caret after the last character with nothing selected, so further typing adds to
        ' the search text instead of replacing it.
        searchbox.TextBox1.SelectionLength = 0
        searchbox.TextBox1.Select(searchbox.TextBox1.Text.Length, 0)
    End Sub
    Private Sub searchform_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Rows are removed and userpicture, hidden at Load, is shown again.
        SearchResultsLayoutpanel.Controls.Clear()
        coll.Clear()
        BackgroundWorker1.Dispose()
        userpicture.Visible = True

    End Sub
    Private Sub ItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cast holds because ItemClick is attached only to resultpanel rows in the
        ' Add...Results methods.
        Dim selectedItem As resultpanel = CType(sender, resultpanel)
        ' Process.Start with a plain path opens the file through the shell, so a document opens in
        ' its associated program.
        Process.Start(selectedItem.fullpath)
        Me.Close()
        Form1.Close()
        userpicture.Close()
        searchbox.Close()
        treeview.Close()
    End Sub

    Private Sub AddFavTitle()
        ' When called from a worker thread, the method calls itself again on the UI thread through
        ' Invoke, and the worker waits until the title has been added.
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf AddFavTitle)
            Me.Invoke(d)
        Else
            Dim t As New titlepanel()
            t.txt = "Favorites"
            t.xloc = 60
            t.lwidth = 360
            SearchResultsLayoutpanel.Controls.Add(t)
        End If
    End Sub
    Private Sub AddDocTitle()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf AddDocTitle)
            Me.Invoke(d)
        Else
            Dim t As New titlepanel()
            t.txt = "Documents"
            t.xloc = 60
            t.lwidth = 360
            SearchResultsLayoutpanel.Controls.Add(t)
        End If
    End Sub
    Private Sub AddDocResults()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf AddDocResults)
            Me.Invoke(d)
        Else
            ' The title is added only if this section has at least one match.
            If dcoll.Count > 0 Then
                AddDocTitle()

            End If
            ' With 12 matches, count is 5 and items 1 to 5 get rows. With 3 matches, the second
            ' branch makes rows for items 1 to 3. With 0, neither branch runs, so there is no
            ' title and no rows.
            If dcoll.Count >= 5 Then
                Dim count As Integer = 5
                For Me.i = 1 To count
                    Dim items As New resultpanel
                    Dim fi As New IO.FileInfo(dcoll.Item(i))
                    Try
                        items.ico = GetIcon.geticon(fi.FullName)
                        ' Replace removes the extension from the name, so "report.txt" is shown as
                        ' "report". It removes every occurrence, so "a.txt.txt" becomes "a".
                        items.txt = Replace(fi.Name, fi.Extension, "")
                        items.fullpath = fi.FullName
                        ' The path is kept both in fullpath, which ItemClick opens, and in Tag.
                        items.Tag = fi.FullName
                        items.Visible = True

                        AddHandler items.MouseHover, AddressOf ItemHover
                        AddHandler items.Click, AddressOf ItemClick
                        SearchResultsLayoutpanel.Controls.Add(items)
                    Catch ex As Exception
                        ' A row whose setup throws is reported and left out, and the loop goes on
                        ' with the next path.
                        MsgBox(ex.Message)
                    End Try
                Next
            ElseIf dcoll.Count > 0 And dcoll.Count < 5 Then
                Dim count As Integer = dcoll.Count
                For Me.i = 1 To count
                    Dim items As New resultpanel()
                    Dim fi As New IO.FileInfo(dcoll.Item(i))
                    Try
                        items.ico = GetIcon.geticon(fi.FullName)
                        items.txt = Replace(fi.Name, fi.Extension, "")
                        items.fullpath = fi.FullName
                        items.Tag = fi.FullName
                        items.Visible = True

                        AddHandler items.MouseHover, AddressOf ItemHover
                        AddHandler items.Click, AddressOf ItemClick
                        SearchResultsLayoutpanel.Controls.Add(items)
                    Catch ex As Exception
                        ' An item whose icon can't be read is left out.
                    End Try

                Next
            End If

        End If
    End Sub
    Private Sub AddFavResults()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf AddFavResults)
            Me.Invoke(d)
        Else
            ' The same pattern as AddDocResults, reading fcoll under a "Favorites" title.
            If fcoll.Count > 0 Then
                AddFavTitle()

            End If
            If fcoll.Count >= 5 Then
                Dim count As Integer = 5
                For Me.i = 1 To count
                    Dim items As New resultpanel
                    Dim fi As New IO.FileInfo(fcoll.Item(i))
                    Try
                        items.ico = GetIcon.geticon(fi.FullName)
                        items.txt = Replace(fi.Name, fi.Extension, "")
                        items.fullpath = fi.FullName
                        items.Tag = fi.FullName
                        items.Visible = True

                        AddHandler items.MouseHover, AddressOf ItemHover
                        AddHandler items.Click, AddressOf ItemClick
                        SearchResultsLayoutpanel.Controls.Add(items)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Next
            ElseIf fcoll.Count > 0 And fcoll.Count < 5 Then
                Dim count As Integer = fcoll.Count
                For Me.i = 1 To count
                    Dim items As New resultpanel()
                    Dim fi As New IO.FileInfo(fcoll.Item(i))
                    Try
                        items.ico = GetIcon.geticon(fi.FullName)
                        items.txt = Replace(fi.Name, fi.Extension, "")
                        items.fullpath = fi.FullName
                        items.Tag = fi.FullName
                        items.Visible = True

                        AddHandler items.MouseHover, AddressOf ItemHover
                        AddHandler items.Click, AddressOf ItemClick
                        SearchResultsLayoutpanel.Controls.Add(items)
                    Catch ex As Exception
                        ' An item whose icon can't be read is left out.
                    End Try

                Next
            End If
        End If
    End Sub
    Private Sub AddProgTitle()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf AddProgTitle)
            Me.Invoke(d)
        Else
            Dim t As New titlepanel()
            t.txt = "Programs"
            t.xloc = 60
            t.lwidth = 360
            SearchResultsLayoutpanel.Controls.Add(t)
        End If
    End Sub
    Private Sub ItemHover(ByVal sender As Object, ByVal e As EventArgs)
        ' Invalidates only this fixed rectangle of the form, so a hover repaints that strip and
        ' nothing else.
        Me.Invalidate(New Rectangle(12, 478, 377, 26))

    End Sub

    Private Sub AddProgsResults()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf AddProgsResults)
            Me.Invoke(d)
        Else
            ' The same pattern as AddDocResults, reading coll under a "Programs" title.
            If coll.Count > 0 Then
                AddProgTitle()
            End If
            If coll.Count >= 5 Then
                Dim count As Integer = 5
                For Me.i = 1 To count
                    Dim items As New resultpanel()
                    Dim fi As New IO.FileInfo(coll.Item(i))
                    Try
                        ' Program rows take their icon from treeview.GetIconForLNK rather than
                        ' GetIcon.
                        items.ico = treeview.GetIconForLNK(fi.FullName)
                        items.txt = Replace(fi.Name, fi.Extension, "")
                        items.Tag = fi.FullName
                        items.fullpath = fi.FullName
                        items.Visible = True

                        AddHandler items.MouseHover, AddressOf ItemHover
                        AddHandler items.Click, AddressOf ItemClick

                        SearchResultsLayoutpanel.Controls.Add(items)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                Next
            ElseIf coll.Count > 0 And coll.Count < 5 Then
                Dim count As Integer = coll.Count
                For Me.i = 1 To count
                    Dim items As New resultpanel()
                    Dim fi As New IO.FileInfo(coll.Item(i))
                    Try
                        items.ico = treeview.GetIconForLNK(fi.FullName)
                        items.txt = Replace(fi.Name, fi.Extension, "")
                        items.fullpath = fi.FullName
                        items.Tag = fi.FullName
                        MsgBox(items.Tag)
                        items.Visible = True

                        AddHandler items.MouseHover, AddressOf ItemHover
                        AddHandler items.Click, AddressOf ItemClick

                        SearchResultsLayoutpanel.Controls.Add(items)
                    Catch ex As Exception
                        ' An item whose icon can't be read is left out.
                    End Try
                Next
            End If
        End If
    End Sub
    Private Sub searchform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' userpicture stays hidden while this form is shown. VisibleChanged and FormClosing show
        ' it again.
        userpicture.Visible = False
        ' The size is taken from treeview and Form1. For example, a treeview 400 high and an
        ' allprogbtn 30 high give a form 450 high.
        Me.Height = treeview.Height + Form1.allprogbtn.Height + 20
        Me.Width = Form1.Width - treeview.Location.X - 3
        ' The form is placed 5 pixels left of and 3 pixels above the treeview's top-left corner.
        Me.Location = New Point(treeview.Location.X - 5, treeview.Location.Y - 3)
        Me.BackgroundImage = Form1.searchbg
        Me.BackgroundImageLayout = ImageLayout.Stretch

        Dim sbt As New isearchbtn
        defaultbtnslayoutpanel.Controls.Add(sbt)

    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' With the text "note", the pattern is "*note*.*", which matches any file whose name
        ' contains "note", in every subfolder. GetFiles returns the full list before the loop
        ' starts, so a cancel stops only the adding of paths, not the folder scan.
        For Each st As String In My.Computer.FileSystem.GetFiles(Form1.AllProgPath, FileIO.SearchOption.SearchAllSubDirectories, "*" & TextBox1.Text & "*.*")
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Dim fi As New IO.FileInfo(st)
            ' This comparison is exact-case, while BackgroundWorker2 and BackgroundWorker3 compare
            ' the lower-cased name.
            If fi.Name <> "desktop.ini" Then
                coll.Add(st)
            End If
        Next
        ' Rows are added before RunWorkerCompleted runs, so the Programs section is on screen
        ' before the next scan begins.
        AddProgsResults()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Non-empty text other than the placeholder starts a new search. Old results and lists are
        ' cleared first, so no stale matches mix with the new ones; a scan still running keeps
        ' them until it has ended, and Timer1_Tick clears them then.
        If (TextBox1.Text <> "Start search" And TextBox1.Text <> Nothing) Then
            If Not (BackgroundWorker1.IsBusy Or BackgroundWorker2.IsBusy Or BackgroundWorker3.IsBusy) Then
                coll.Clear()
                fcoll.Clear()
                dcoll.Clear()
                ClearResults()
            End If
            BackgroundWorker1.CancelAsync()
            BackgroundWorker2.CancelAsync()
            BackgroundWorker3.CancelAsync()
            Timer1.Start()
        Else
            ' Empty text or the placeholder hides the form, and VisibleChanged then shows
            ' userpicture.
            Me.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Stop first so one Start gives exactly one search. The scan then begins one second after
    ''' typing started, not on every keystroke, or a second later while a cancelled scan ends.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        BackgroundWorker1.CancelAsync()
        ' If any worker is still running, the tick restarts the timer and checks again on the next
        ' tick.
        If BackgroundWorker1.IsBusy Or BackgroundWorker2.IsBusy Or BackgroundWorker3.IsBusy Then
            Timer1.Start()
            Exit Sub
        End If
        ' Results and lists are cleared only once all workers have stopped, so no running scan can
        ' add to the lists after they are emptied.
        ClearResults()
        coll.Clear()
        fcoll.Clear()
        dcoll.Clear()
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Takes the result rows out of the panel and disposes them.
    ''' </summary>
    Private Sub ClearResults()
        ' The controls are copied to an array first, because disposing a control removes it from
        ' its parent's Controls, which would change the collection while it is being looped over.
        For Each c As Control In SearchResultsLayoutpanel.Controls.Cast(Of Control).ToArray
            c.Dispose()
        Next
        ' Clears whatever is left in the panel after the loop.
        SearchResultsLayoutpanel.Controls.Clear()
    End Sub

    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ' Scans the user's Favorites folder with the same pattern and cancel check as
        ' BackgroundWorker1.
        For Each st As String In My.Computer.FileSystem.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Favorites), FileIO.SearchOption.SearchAllSubDirectories, "*" & TextBox1.Text & "*.*")
            If BackgroundWorker2.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Dim fi As New IO.FileInfo(st)
            If fi.Name.ToLower <> "desktop.ini" Then
                fcoll.Add(st)
            End If
        Next
        ' Adds the Favorites section last, after Programs and Documents.
        AddFavResults()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs on the UI thread once the programs search ends. The searches are chained, programs
        ' then documents then favorites, so only one worker scans at a time and the sections
        ' appear in that order. A scan that failed says why once the next one has started.
        BackgroundWorker3.RunWorkerAsync()
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message)


    End Sub

    Private Sub BackgroundWorker3_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        ' Scans the user's Documents folder with the same pattern and cancel check as
        ' BackgroundWorker1.
        For Each st As String In My.Computer.FileSystem.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), FileIO.SearchOption.SearchAllSubDirectories, "*" & TextBox1.Text & "*.*")
            If BackgroundWorker3.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Dim fi As New IO.FileInfo(st)
            If fi.Name.ToLower <> "desktop.ini" Then
                dcoll.Add(st)
            End If
        Next
        ' Adds the Documents section on the UI thread before this worker completes and the
        ' favorites scan starts.
        AddDocResults()
    End Sub

    Private Sub BackgroundWorker3_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker3.RunWorkerCompleted
        ' Favorites is the last scan. No completion handler for BackgroundWorker2 is declared
        ' here, so the chain ends with it.
        BackgroundWorker2.RunWorkerAsync()
        ' A failed documents scan is reported after the favorites scan has started.
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message)
    End Sub

    Private Sub searchform_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Whenever the form is hidden, for example by clearing the search text, userpicture is
        ' shown again.
        If Me.Visible = False Then
            userpicture.Visible = True
        End If
    End Sub
End Class
