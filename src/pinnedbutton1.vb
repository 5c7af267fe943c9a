''' <summary>
''' A program entry that launches its target on a left click and uses a 27-pixel strip at its right
''' edge to pin or unpin it. Pinning moves the control within treeview's flow panel, adds the path
''' to treeview.PinnedProgs, and rewrites pinnedprog.conf from that collection, one path per line.
''' Unpinning moves the control back, removes the path and rewrites the file the same way. Mouse
''' moves track whether the pointer is inside the strip, and Paint draws the pin or unpin image
''' there.
''' </summary>
Public Class pinnedbutton1
    Private hovered As Boolean
    Public path As String
    Public ico As Icon
    Public txt As String
    Private pinhovered As Boolean
    Public pinned As Boolean
    Private unpin As Boolean


    Private Sub pinnedbutton1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' Only a left click to the left of the strip launches the program; a right click anywhere,
        ' or any click inside the strip, toggles the pin. At a width of 200 the strip begins at x
        ' = 173.
        If e.Button = Windows.Forms.MouseButtons.Left And e.X < (Width - 27) Then
            Process.Start(path)
        ElseIf Not pinned Then
            Dim Pinprog As pinnedbutton1 = DirectCast(sender, pinnedbutton1)
            ' Pinning moves the control to child index 2 of the panel; unpinning, below, moves it
            ' to index 9.
            treeview.FlowLayoutPanel1.Controls.SetChildIndex(Pinprog, 2)
            pinned = True
            ' Before:=1 inserts at the front, so the newest pin is listed first; an empty
            ' collection has no index 1 to insert before.
            If treeview.PinnedProgs.Count = 0 Then treeview.PinnedProgs.Add(path) Else treeview.PinnedProgs.Add(path, , 1)
            ' Deleting first matters because WriteAllText with True appends, so the loop rebuilds
            ' the file from the collection in its current order.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\pinnedprog.conf") Then My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\pinnedprog.conf")
            For Each p As String In treeview.PinnedProgs
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\pinnedprog.conf", p & vbNewLine, True)
            Next
            ' On the seventh pin, the panel's child at index 9 is removed.
            If treeview.PinnedProgs.Count = 7 Then
                treeview.FlowLayoutPanel1.Controls.RemoveAt(9)
            End If
        Else
            Dim Pinprog As pinnedbutton1 = DirectCast(sender, pinnedbutton1)
            treeview.FlowLayoutPanel1.Controls.SetChildIndex(Pinprog, 9)
            pinned = False
            ' Collection indexes start at 1, so pn tracks p's position; paths match after trimming
            ' and ignoring case.
            Dim pn As Integer = 1
            For Each p As String In treeview.PinnedProgs
                If p.Trim.ToLower = path.Trim.ToLower Then treeview.PinnedProgs.Remove(pn)
                pn += 1
            Next
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\pinnedprog.conf") Then My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\pinnedprog.conf")
            For Each p As String In treeview.PinnedProgs
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\pinnedprog.conf", p & vbNewLine, True)
            Next
        End If
    End Sub

    Private Sub pinnedbutton1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        hovered = True
        Invalidate()
    End Sub

    Private Sub pinnedbutton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        hovered = False
        pinhovered = False
        unpin = False
        Invalidate()
    End Sub

    Private Sub pinnedbutton1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Not pinned Then
            If e.X > (Me.Width - 27) And e.X < Me.Width And e.Y > 0 And e.Y < Me.Height Then
                pinhovered = True
                hovered = True
                Me.Invalidate()
                Me.Invalidate(New Rectangle(Me.Width - 27, 0, 27, Me.Height))
            Else
                ' Leaving the strip repaints only that strip.
                pinhovered = False
                Me.Invalidate(New Rectangle(Me.Width - 27, 0, 27, Me.Height))
            End If
        Else
            If e.X > (Me.Width - 27) And e.X < Me.Width And e.Y > 0 And e.Y < Me.Height Then
                unpin = True
                hovered = True
                Me.Invalidate()
                Me.Invalidate(New Rectangle(Me.Width - 27, 0, 27, Me.Height))
            Else
                unpin = False
                Me.Invalidate(New Rectangle(Me.Width - 27, 0, 27, Me.Height))
            End If

        End If
    End Sub

    Private Sub pinnedbutton1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If hovered Then e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/progbackground.png"), 0, 0, Me.Width, Me.Height)
        ' This local txt hides the public field, so the caption always comes from the file.
        Dim txt As String
        Dim versioninfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(path)
        Using iconbitmap As Bitmap = ico.ToBitmap
            e.Graphics.DrawImage(iconbitmap, 2, 2, 36, 36)
        End Using
        txt = versioninfo.FileDescription
        ' Without a version description, the file name minus its extension is shown, so
        ' notepad.exe becomes notepad.
        If txt = Nothing Then
            Dim info As New System.IO.FileInfo(path)
            txt = Replace(info.Name, info.Extension, "")
        End If
        e.Graphics.DrawString(txt, Me.Font, Brushes.Black, 42, 12)
        If pinhovered Then e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/pin.png"), Me.Width - 27, 0, 27, Me.Height)
        If unpin Then e.Graphics.DrawImage(Image.FromFile(Form1.skinpath & "/unpin.png"), Me.Width - 27, 0, 27, Me.Height)

    End Sub
End Class
