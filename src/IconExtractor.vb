Namespace Global.IconExtractor
    Public Class IconExtractor
        ''' <summary>
        ''' The icon the system associates with the file at path.
        ''' </summary>
        Public Function geticon(ByVal path As String) As Icon
            Return Icon.ExtractAssociatedIcon(path)
        End Function
    End Class
End Namespace
