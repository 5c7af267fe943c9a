Namespace Global.UserImage
    Public Class UserImage
        ''' <summary>
        ''' The current user's account picture, "user name.bmp" in the temp folder, where it exists;
        ''' otherwise defaultPath.
        ''' </summary>
        Public Function GetUserImagePath(ByVal defaultPath As String) As String
            Dim picture As String = IO.Path.Combine(IO.Path.GetTempPath, Environment.UserName & ".bmp")
            If IO.File.Exists(picture) Then Return picture
            Return defaultPath
        End Function
    End Class
End Namespace
