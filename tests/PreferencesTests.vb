Imports System.Linq
Imports Xunit

Public Class PreferencesTests
    Inherits FormTest

    ''' <summary>
    ''' Takes the newest open preferences window, so a window left open earlier isn't picked.
    ''' </summary>
    Private Function OpenPreferences(ByVal objMain As Form1) As frmPreferences
        Click(objMain, "cmdPreferences")
        Return Application.OpenForms.OfType(Of frmPreferences).Last()
    End Function

    Private Function Checked(ByVal objPrefs As frmPreferences, ByVal strName As String) As Boolean
        Return CType(Find(objPrefs, strName), RadioButton).Checked
    End Function

    Private Sub Choose(ByVal objPrefs As frmPreferences, ByVal strSort As String, ByVal strShuffle As String)
        ' PerformClick checks a radio button as a user click would, clearing the others in its
        ' group.
        CType(Find(objPrefs, strSort), RadioButton).PerformClick()
        CType(Find(objPrefs, strShuffle), RadioButton).PerformClick()
    End Sub

    <Fact> Public Sub MediaLocationsAddsThePickedFolderOnceAndRemovesItOnYesOnly()
        Dim objPrefs As frmPreferences = OpenPreferences(OpenMain())
        ' The second tab holds the media location list and its buttons.
        CType(Find(objPrefs, "TabControl1"), TabControl).SelectedIndex = 1
        Dim objBrowser As FolderBrowserDialog = Member(objPrefs, "_objBrowser")

        ' The answerer clicks OK on the folder browser, which keeps the path set here. Picking the
        ' same folder twice must list it only once.
        objBrowser.SelectedPath = strMusicDir
        Click(objPrefs, "btnPrefsMLBrowse")
        objBrowser.SelectedPath = strMusicDir
        Click(objPrefs, "btnPrefsMLBrowse")
        Assert.Equal({strMusicDir}, Items(objPrefs, "lbxMediaLocations"))

        ' No and Cancel to the removal question both keep the folder; only Yes removes it from
        ' both the list and the MediaLocations table.
        objAnswers.Enqueue(DialogResult.No)
        Click(objPrefs, "btnPrefsMLDelLoc")
        objAnswers.Enqueue(DialogResult.Cancel)
        Click(objPrefs, "btnPrefsMLDelLoc")
        Assert.Equal({strMusicDir}, Items(objPrefs, "lbxMediaLocations"))

        objAnswers.Enqueue(DialogResult.Yes)
        Click(objPrefs, "btnPrefsMLDelLoc")
        Assert.Empty(Items(objPrefs, "lbxMediaLocations"))
        Assert.Equal("0", RunSQL("SELECT COUNT(*) FROM MediaLocations"))
        Assert.Equal("The media location has been removed.", lstMessages.Last())
    End Sub

    <Fact> Public Sub GeneralShowsTheDefaultsAndApplySavesThemForTheNextStart()
        AddSong("Beatles", "Help", "Yesterday")
        AddSong("abba", "Waterloo", "Waterloo")
        ' Lower-case album and 1 must be read as the album sort and shuffle on.
        RunSQL("UPDATE Preferences SET SortByDefault = ?, ShuffleOnByDefault = ?", "album", "1")
        Dim objMain As Form1 = OpenMain()

        Dim objPrefs As frmPreferences = OpenPreferences(objMain)
        Assert.True(Checked(objPrefs, "radSortByAlbum") And Checked(objPrefs, "radShuffleDefaultYes"))
        Assert.False(Checked(objPrefs, "radSortByArtist") Or Checked(objPrefs, "radSortBySong") Or Checked(objPrefs, "radShuffleDefaultNo"))
        Choose(objPrefs, "radSortBySong", "radShuffleDefaultNo")
        ' Cancel closes the window and leaves the stored row unchanged.
        Click(objPrefs, "cmdCancelPage1")
        Assert.True(objPrefs.IsDisposed)
        Assert.Equal("album|1", RunSQL("SELECT * FROM Preferences"))

        objPrefs = OpenPreferences(objMain)
        Choose(objPrefs, "radSortBySong", "radShuffleDefaultNo")
        Click(objPrefs, "cmdApplyPage1")
        Assert.True(objPrefs.IsDisposed)
        ' Apply stores the sort name in upper case and shuffle as 0 or 1.
        Assert.Equal("SONG|0", RunSQL("SELECT * FROM Preferences"))
        Assert.Equal("Preferences updated!", lstMessages.Last())

        objMain.Close()
        objMain = OpenMain()
        ' The next start lists the songs by song with shuffle off.
        Assert.Equal({"Waterloo > abba > Waterloo", "Yesterday > Beatles > Help"}, Items(objMain))
        Assert.Equal("Shuffle OFF", Find(objMain, "btnShuffle").Text)

        objPrefs = OpenPreferences(objMain)
        Assert.True(Checked(objPrefs, "radSortBySong") And Checked(objPrefs, "radShuffleDefaultNo"))
        Choose(objPrefs, "radSortByArtist", "radShuffleDefaultYes")
        CType(Find(objPrefs, "TabControl1"), TabControl).SelectedIndex = 1
        ' Apply on the second tab also saves the General choices made on the first tab.
        Click(objPrefs, "cmdApplyPage2")
        Assert.Equal("ARTIST|1", RunSQL("SELECT * FROM Preferences"))

        objMain.Close()
        objMain = OpenMain()
        Assert.Equal({"abba > Waterloo > Waterloo", "Beatles > Help > Yesterday"}, Items(objMain))
        Assert.Equal("Shuffle ON", Find(objMain, "btnShuffle").Text)
        ' A saved shuffle-on starts the form with shuffle on, and its button still toggles it off.
        Click(objMain, "btnShuffle")
        Assert.Equal("Shuffle OFF", Find(objMain, "btnShuffle").Text)
    End Sub
End Class
