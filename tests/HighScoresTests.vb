Imports ApplicationRater

''' <summary>
''' The launch counts as treeview keeps them: RateApp counts a launch with IncreaseScore, or with
''' AddScore(path, 1) where that gives 0; GetRatedApps reads appcount.conf back with AddScore.
''' </summary>
Public Class HighScoresTests
    <Fact>
    Public Sub ALaunchOfAShortcutReadBackFromAppcountConfCountsOnItsEntry()
        ' An entry is matched with white space around it trimmed, and its score is read as text.
        Dim scores As New HighScores
        scores.AddScore("/p/a.lnk", "2")
        scores.AddScore(vbLf & "/p/b.lnk", "5")
        Assert.Equal(6, scores.IncreaseScore("/p/b.lnk"))
        Assert.Equal(3, scores.IncreaseScore("/p/a.lnk"))
        Assert.Equal(2, scores.GetScores().Count)
    End Sub

    <Fact>
    Public Sub AFirstLaunchFindsNoEntry()
        Dim scores As New HighScores
        scores.AddScore("/p/a.lnk", 1)
        Assert.Equal(0, scores.IncreaseScore("/p/b.lnk"))
        Assert.Equal(1, scores.GetScores().Single.Score)
    End Sub

    <Fact>
    Public Sub TheMostUsedComeFirstAndEqualScoresKeepTheirOrder()
        Dim scores As New HighScores
        scores.AddScore("a", 1)
        scores.AddScore("b", 3)
        scores.AddScore("c", 1)
        scores.AddScore("d", 2)
        scores.IncreaseScore("c")
        Assert.Equal({"b", "c", "d", "a"}, scores.GetScores().Select(Function(s) s.Player))
    End Sub
End Class
