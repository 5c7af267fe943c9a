' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary). A shortcut's target is
' read from the .lnk file itself: the local base path in its link info (Shell Link binary format).
Namespace IWshRuntimeLibrary
    Public Class WshShell
        Public Function CreateShortcut(ByVal path As String) As WshShortcut
            Return New WshShortcut(path)
        End Function
    End Class

    Public Class WshShortcut
        ''' <summary>
        ''' The target, or "" where the file is missing or holds none.
        ''' </summary>
        Public ReadOnly Property TargetPath As String = ""

        Friend Sub New(ByVal path As String)
            If Not IO.File.Exists(path) Then Return
            Dim data As Byte() = IO.File.ReadAllBytes(path)
            Try
                ' The 76-byte header holds the link flags at offset 20.
                Dim flags As Integer = BitConverter.ToInt32(data, 20)
                Dim linkInfo As Integer = 76
                ' HasLinkTargetIDList: a size-prefixed item ID list comes first.
                If (flags And 1) <> 0 Then linkInfo += 2 + BitConverter.ToUInt16(data, linkInfo)
                ' HasLinkInfo, and in it VolumeIDAndLocalBasePath.
                If (flags And 2) = 0 OrElse (BitConverter.ToInt32(data, linkInfo + 8) And 1) = 0 Then Return
                Dim start As Integer = linkInfo + BitConverter.ToInt32(data, linkInfo + 16)
                TargetPath = Text.Encoding.Default.GetString(data, start, Array.IndexOf(data, CByte(0), start) - start)
            Catch ex As ArgumentException
                ' A file too short for the offsets it gives holds no target.
            End Try
        End Sub
    End Class
End Namespace
