Namespace Global.ApplicationRater
    ''' <summary>
    ''' Launch counts keyed by shortcut path. treeview keeps them in appcount.conf as "path;score"
    ''' lines.
    ''' </summary>
    Public Class HighScores
        Public Class HighScore
            Public Player As String
            Public Score As Integer
        End Class

        Private ReadOnly scores As New List(Of HighScore)

        Public Sub AddScore(ByVal player As String, ByVal score As Integer)
            scores.Add(New HighScore With {.Player = player, .Score = score})
        End Sub

        ''' <summary>
        ''' Adds one to the player's score and returns it, or returns 0 when the player has no
        ''' entry. Entries are matched with white space around them trimmed.
        ''' </summary>
        Public Function IncreaseScore(ByVal player As String) As Integer
            For Each s As HighScore In scores
                If s.Player.Trim = player Then
                    s.Score += 1
                    Return s.Score
                End If
            Next
            Return 0
        End Function

        ''' <summary>
        ''' The entries, highest score first; equal scores keep the order they were added in.
        ''' </summary>
        Public Function GetScores() As List(Of HighScore)
            Return scores.OrderByDescending(Function(s) s.Score).ToList
        End Function
    End Class
End Namespace
