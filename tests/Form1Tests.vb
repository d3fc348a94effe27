Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports Xunit

''' <summary>
''' Each test gets a fresh database and music folder from FormTest, because xUnit builds a new
''' instance of the class for every test.
''' </summary>
Public Class Form1Tests
    Inherits FormTest

    Private Function Header(ByVal objForm As Form1) As String
        Return Find(objForm, "lblStatusHeader").Text
    End Function

    Private Function Details(ByVal objForm As Form1) As String
        Return Find(objForm, "lblStatusDetails").Text
    End Function

    ''' <summary>
    ''' Three songs with files of the given length, listed by artist as "Artist > Album > Title".
    ''' </summary>
    Private Function OpenWithSongs(Optional ByVal intSeconds As Integer = 30) As Form1
        ' Each file is made intSeconds long. The stub player reads that length back and ends the
        ' song once its clock passes it, so passing 1 lets a song end well inside WaitFor's five
        ' seconds.
        AddSong("abba", "Waterloo", "SOS", MakeMusicFile("sos.mp3", "SOS", "abba", "Waterloo", intSeconds))
        AddSong("abba", "Waterloo", "Waterloo", MakeMusicFile("waterloo.mp3", "Waterloo", "abba", "Waterloo", intSeconds))
        AddSong("Beatles", "Help", "Yesterday", MakeMusicFile("yesterday.wma", "Yesterday", "Beatles", "Help", intSeconds))
        Return OpenMain()
    End Function

    ''' <summary>
    ''' The play states that the form's player reports from now on.
    ''' </summary>
    Private Function PlayStates(ByVal objForm As Form1) As List(Of Integer)
        Dim lstStates As New List(Of Integer)
        ' The handler goes on the private _ctlWMP field, so only states raised after this call are
        ' kept, and the stub never raises a state equal to the last one. In the stub, 9 comes from
        ' setting URL, 3 from play, 2 from pause, 1 from stop and 8 from a song running out.
        AddHandler CType(Member(objForm, "_ctlWMP"), AxWMPLib.AxWindowsMediaPlayer).PlayStateChange, Sub(objSender, e) lstStates.Add(e.newState)
        Return lstStates
    End Function

    <Fact> Public Sub StartListsTheSongsInArtistOrder()
        AddSong("Beatles", "Help", "Yesterday")
        AddSong("abba", "Waterloo", "Waterloo")
        Dim objForm As Form1 = OpenMain()
        ' The first message is the trial notice that OpenMain answers; only its first 34
        ' characters are compared.
        Assert.Equal("Thank you for trying CarTunes(tm).", Strings.Left(lstMessages(0), 34))
        ' Lower-case abba is expected before Beatles, which an ordinal, case-sensitive sort would
        ' reverse.
        Assert.Equal({"abba > Waterloo > Waterloo", "Beatles > Help > Yesterday"}, Items(objForm))
    End Sub

    <Fact> Public Sub StartFallsBackToArtistAndShuffleOffForUnknownPreferences()
        AddSong("Beatles", "Help", "Yesterday")
        AddSong("abba", "Waterloo", "Waterloo")
        ' Values the form doesn't know, genre and yes, must leave it on artist order with shuffle
        ' off.
        RunSQL("UPDATE Preferences SET SortByDefault = ?, ShuffleOnByDefault = ?", "genre", "yes")
        Dim objForm As Form1 = OpenMain()
        Assert.Equal({"abba > Waterloo > Waterloo", "Beatles > Help > Yesterday"}, Items(objForm))
        Assert.Equal(0S, Member(objForm, "shtShuffleMode"))
    End Sub

    <Fact> Public Sub SyncAddsTheTaggedFilesOfTheMediaLocationsOnce()
        Dim strLibrary As String = Path.Combine(strMusicDir, "library")
        MakeMusicFile("library/b.mp3", "Bee", "Band", "Second")
        MakeMusicFile("library/sub/a.mp3", "Ay", "Band", "First")
        MakeMusicFile("library/sub/deeper/c.wma", "Sea", "Choir", "Third")
        AddSong("Kept", "Kept", "Kept", MakeMusicFile("outside.mp3", "Kept", "Kept", "Kept"))
        AddSong("Gone", "Gone", "Gone", Path.Combine(strMusicDir, "gone.mp3"))
        Dim objForm As Form1 = OpenMain()

        ' With no locations, answering No to the message box the sync shows first still drops
        ' Gone, whose file is missing. Skip(2) passes over the trial notice and that message box,
        ' and 44 is the length of the sorry message.
        objAnswers.Enqueue(DialogResult.No)
        Click(objForm, "cmdSync")
        Assert.Equal({"Sorry, there are no media locations to scan.", "Done!"}, lstMessages.Skip(2).Select(Function(strText) Strings.Left(strText, 44)))
        Assert.Equal({"Kept > Kept > Kept"}, Items(objForm))

        ' One real folder and one that doesn't exist. The missing one must not stop the scan, and
        ' syncing twice must not add the files twice.
        RunSQL("INSERT INTO MediaLocations VALUES(?), (?)", strLibrary, Path.Combine(strMusicDir, "missing"))
        objAnswers.Enqueue(DialogResult.No)
        Click(objForm, "cmdSync")
        objAnswers.Enqueue(DialogResult.No)
        Click(objForm, "cmdSync")
        Assert.Equal({"Band > First > Ay", "Band > Second > Bee", "Choir > Third > Sea", "Kept > Kept > Kept"}, Items(objForm))
        ' The expected SongID order Ay, Bee, Sea matches the file names a, b, c rather than the
        ' depth of the folders, where b.mp3 sits highest.
        Assert.Equal("Ay|Bee|Sea", RunSQL("SELECT group_concat(Title, '|') FROM (SELECT Title FROM Songs WHERE Title <> 'Kept' ORDER BY SongID)"))
        ' The tag's composer, genre and comment are expected in Composer, Genre and MiscDetails,
        ' and the scanned row is marked Synced Y.
        Assert.Equal("Sea|Choir|Composer|Rock|Third|Comment|2004|Y", RunSQL("SELECT Title, Artist, Composer, Genre, Album, MiscDetails, Year, Synced FROM Songs WHERE Title = 'Sea'"))
        Assert.Equal("Done!", lstMessages.Last())

        ' Yes drops Kept, whose file lies outside every media location, while the scanned songs
        ' stay.
        objAnswers.Enqueue(DialogResult.Yes)
        Click(objForm, "cmdSync")
        Assert.Equal({"Band > First > Ay", "Band > Second > Bee", "Choir > Third > Sea"}, Items(objForm))
    End Sub

    <Fact> Public Sub SortButtonsOrderAndShowTheRowsByArtistSongAndAlbum()
        AddSong("Beatles", "Help", "Yesterday")
        AddSong("abba", "Waterloo", "Waterloo")
        AddSong("Queen", "A Night", "Bohemian")
        Dim objForm As Form1 = OpenMain()
        Click(objForm, "btnSortBySong")
        ' Each sort puts its key first in the row text: song order reads Title > Artist > Album,
        ' and album order reads Album > Artist > Title.
        Assert.Equal({"Bohemian > Queen > A Night", "Waterloo > abba > Waterloo", "Yesterday > Beatles > Help"}, Items(objForm))
        Click(objForm, "btnSortByAlbum")
        Assert.Equal({"A Night > Queen > Bohemian", "Help > Beatles > Yesterday", "Waterloo > abba > Waterloo"}, Items(objForm))
        Click(objForm, "btnSortByArtist")
        Assert.Equal({"abba > Waterloo > Waterloo", "Beatles > Help > Yesterday", "Queen > A Night > Bohemian"}, Items(objForm))
    End Sub

    <Fact> Public Sub PlayStopPauseAndRestartTheSelectedSong()
        Dim objForm As Form1 = OpenWithSongs()
        Dim lstStates As List(Of Integer) = PlayStates(objForm)
        ' Before anything plays, Restart and both Pauses change nothing, so the recorded states
        ' begin with the first Play's 9.
        Click(objForm, "cmdRestartSong")
        Click(objForm, "cmdPauseSong")
        Click(objForm, "cmdPauseSong")
        Assert.Equal("", Details(objForm))
        Click(objForm, "cmdPlaySong")
        Assert.Equal("Now playing... ", Header(objForm))
        Assert.Equal("SOS", Details(objForm))

        Click(objForm, "cmdStopSong")
        Assert.Equal("Song stopped...", Header(objForm))
        Click(objForm, "cmdPlaySong")
        Click(objForm, "cmdPauseSong")
        Assert.Equal("|| PAUSED ||", Header(objForm))
        Click(objForm, "cmdPauseSong")
        Assert.Equal("Now playing... ", Header(objForm))
        Click(objForm, "cmdRestartSong")
        Assert.Equal("Now playing... ", Header(objForm))
        ' Worked trace: Play loads and starts (9, 3), and Stop gives 1. Play loads again (9, 3),
        ' and the two Pauses give 2 then 3. Restart gives 1, 3 with no 9, so it starts the same
        ' song again without reloading it.
        Assert.Equal({9, 3, 1, 9, 3, 2, 3, 1, 3}, lstStates)
        Assert.Equal("SOS", Details(objForm))

        ' Re-sorting reloads the rows from the table, so Yesterday is then the only row and Play
        ' picks it.
        RunSQL("DELETE FROM Songs WHERE Title <> ?", "Yesterday")
        Click(objForm, "btnSortByArtist")
        Click(objForm, "cmdPlaySong")
        Assert.Equal("Yesterday", Details(objForm))
    End Sub

    <Fact> Public Sub EndOfTheLastSongPlaysTheFirstASecondLater()
        Dim objForm As Form1 = OpenWithSongs(1)
        ' Row 2, Yesterday, is the last row. When its one second runs out, the selection must wrap
        ' to row 0 and SOS must start.
        SelectRow(objForm, 2)
        Click(objForm, "cmdPlaySong")
        Assert.Equal("Yesterday", Details(objForm))
        Assert.True(WaitFor(Function() Selected(objForm) = 0))
        Assert.True(WaitFor(Function() Details(objForm) = "SOS" And Header(objForm) = "Now playing... "))
    End Sub

    <Fact> Public Sub EndOfTheAlbumsLastSongInJustThisAlbumPlaysTheAlbumsFirst()
        Dim objForm As Form1 = OpenWithSongs(1)
        Dim objPlayer As AxWMPLib.AxWindowsMediaPlayer = Member(objForm, "_ctlWMP")
        Dim lstPlayed As New List(Of String)
        ' Each time the player reaches state 3, the name of the song then loaded is recorded.
        AddHandler objPlayer.PlayStateChange, Sub(objSender, e) If e.newState = 3 Then lstPlayed.Add(objPlayer.currentMedia.name)
        Click(objForm, "cmdPlayJustThisAlbum")
        Click(objForm, "cmdPlaySong")
        Assert.True(WaitFor(Function() lstPlayed.Count = 2))
        ' Play in album mode moves on from SOS to Waterloo, and Waterloo's end wraps to SOS, the
        ' album's first song. The album header writes "on" in lower case, while the artist header
        ' writes "ON".
        Assert.Equal({"Waterloo", "SOS"}, lstPlayed)
        Assert.Equal("Now playing... (JustThis mode on: playing album ""Waterloo"")", Header(objForm))
    End Sub

    <Fact> Public Sub ShufflePlaysARandomOtherSongWhileOn()
        Dim objForm As Form1 = OpenWithSongs()
        SelectRow(objForm, 0)
        Click(objForm, "btnShuffle")
        Assert.Equal("Shuffle ON", Find(objForm, "btnShuffle").Text)
        Click(objForm, "cmdPlaySong")
        ' With shuffle on, Play leaves row 0 for another row, and the played title is the last
        ' part of that row's text.
        Assert.NotEqual(0, Selected(objForm))
        Assert.Equal(Split(Items(objForm)(Selected(objForm)), " > ").Last(), Details(objForm))

        Click(objForm, "btnShuffle")
        Assert.Equal("Shuffle OFF", Find(objForm, "btnShuffle").Text)
        SelectRow(objForm, 0)
        Click(objForm, "cmdPlaySong")
        Assert.Equal(0, Selected(objForm))
        Assert.Equal("SOS", Details(objForm))
    End Sub

    <Fact> Public Sub RandomizeSelectsAnotherSongAndPlaysIt()
        Dim objForm As Form1 = OpenWithSongs()
        Dim lstStates As List(Of Integer) = PlayStates(objForm)
        SelectRow(objForm, 0)
        Click(objForm, "cmdRandomize")
        Assert.NotEqual(0, Selected(objForm))
        Assert.Equal(Split(Items(objForm)(Selected(objForm)), " > ").Last(), Details(objForm))

        Click(objForm, "btnShuffle")
        Dim intPlayed As Integer = Selected(objForm)
        lstStates.Clear()
        Click(objForm, "cmdRandomize")
        Assert.NotEqual(intPlayed, Selected(objForm))
        ' With shuffle on, Randomize still loads and plays just once.
        Assert.Equal({9, 3}, lstStates)
        Assert.Equal(Split(Items(objForm)(Selected(objForm)), " > ").Last(), Details(objForm))

        RunSQL("DELETE FROM Songs")
        Click(objForm, "btnSortByArtist")
        ' On an empty list, Randomize must return without an error.
        Click(objForm, "cmdRandomize")
        Assert.Empty(Items(objForm))
    End Sub

    <Fact> Public Sub JustThisKeepsToTheSelectedArtistOrAlbumUntilClear()
        AddSong("Beatles", "Help", "Help", MakeMusicFile("help.mp3", "Help", "Beatles", "Help"))
        Dim objForm As Form1 = OpenWithSongs()
        ' In JustThis mode, Play moves from the selected row to the next row in the mode, so row 0
        ' leads to row 1 and row 2 to row 3. After Clear, Play stays on the selected row.
        SelectRow(objForm, 0)
        Click(objForm, "cmdPlayJustThisArtist")
        Click(objForm, "cmdPlaySong")
        Assert.Equal(1, Selected(objForm))
        Assert.Equal("Now playing... (JustThis mode ON: playing artist ""abba"")", Header(objForm))
        Assert.Equal("Waterloo", Details(objForm))

        SelectRow(objForm, 2)
        Click(objForm, "cmdPlayJustThisAlbum")
        Click(objForm, "cmdPlaySong")
        Assert.Equal(3, Selected(objForm))
        Assert.Equal("Now playing... (JustThis mode on: playing album ""Help"")", Header(objForm))

        Click(objForm, "cmdPlayJustThisClear")
        Click(objForm, "cmdPlaySong")
        Assert.Equal(3, Selected(objForm))
        Assert.Equal("Now playing... ", Header(objForm))
    End Sub

    <Fact> Public Sub GetNextSongPlaysASelectionOutsideTheModeFirstThenWrapsToTheNextOfIt()
        AddSong("abba", "Waterloo", "SOS", "sos.mp3")
        AddSong("Beatles", "Help", "Yesterday", "yesterday.mp3")
        AddSong("Queen", "A Night", "Bohemian", "bohemian.mp3")
        Dim objForm As Form1 = OpenMain()
        SelectRow(objForm, 0)
        Click(objForm, "cmdPlayJustThisArtist")
        SelectRow(objForm, 1)
        ' Row 1 lies outside the artist mode set from row 0, so it is returned first as chosen.
        ' The next call wraps to row 0, the mode's only song, and returns that row's location
        ' text.
        Assert.Equal("yesterday.mp3", objForm.GetNextSong())
        Assert.Equal(1, Selected(objForm))
        Assert.Equal("sos.mp3", objForm.GetNextSong())
        Assert.Equal(0, Selected(objForm))
    End Sub

    <Fact> Public Sub InsertSongSkipsAnEmptyTitleAndCutsLongValues()
        Dim objForm As Form1 = OpenMain()
        ' The arguments go by position: title, artist, four further texts with the fifth filling
        ' Album, a Long, the year, two Integers and the location. An empty title must insert no
        ' row.
        CallPrivate(objForm, "InsertSong", "", "Artist", "", "", "", "", 1L, "2004", 0, 0, "/a.mp3")
        Assert.Equal("0", RunSQL("SELECT COUNT(*) FROM Songs"))
        ' Worked case: the leading space is trimmed, so Title starts with t, and its 300
        ' characters become 256. Album becomes 256, the year 20045 becomes 2004, and the
        ' 600-character location becomes 512.
        CallPrivate(objForm, "InsertSong", " " & New String("t"c, 300), "Artist", "", "", New String("b"c, 300), "", 1L, "20045", 0, 0, New String("l"c, 600))
        Assert.Equal("256|t|256|2004|512", RunSQL("SELECT length(Title), substr(Title, 1, 1), length(Album), Year, length(Location) FROM Songs"))
    End Sub

    <Fact> Public Sub AboutShowsTheCredits()
        Dim objForm As Form1 = OpenMain()
        Click(objForm, "cmdAbout")
        Assert.StartsWith("CarTunes(tm) v1.0", lstMessages.Last())
    End Sub

    <Fact> Public Sub ClosingTheMainWindowClosesItsConnection()
        Dim objForm As Form1 = OpenMain()
        ' The connection is read as Object and late bound, so State comes from the stub
        ' connection, which reports Closed once its SQLite connection is dropped.
        Dim objConn As Object = Member(objForm, "objConn")
        Assert.Equal(ConnectionState.Open, objConn.State)
        objForm.Close()
        Assert.Equal(ConnectionState.Closed, objConn.State)
    End Sub
End Class
