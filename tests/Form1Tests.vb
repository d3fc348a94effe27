Imports Xunit

Public Class Form1Tests
    Inherits FormTest

    <Fact> Public Sub StartListsTheSongsInArtistOrder()
        AddSong("Beatles", "Help", "Yesterday")
        AddSong("abba", "Waterloo", "Waterloo")
        Dim objForm As Form1 = OpenMain()
        Assert.Equal("Thank you for trying CarTunes(tm).", Strings.Left(lstMessages(0), 34))
        Assert.Equal({"abba > Waterloo > Waterloo", "Beatles > Help > Yesterday"}, Items(objForm))
    End Sub
End Class
