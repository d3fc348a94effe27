' Keeps a song library in a Jet database, reached through OLE DB, and plays it through an embedded
' media player control. Form_Load opens the shared connection, applies stored preferences and
' binds the song list. The sync handlers walk folders recursively, skip paths already stored, and
' send each file's tag data to InsertSong before the list is rebuilt. Because the list box is
' bound to the Songs table, the selected index is also the row index that GetNextSong,
' PlayRandomSong and FindNextJustThisItem read and move. Player state events and a timer carry
' playback from the end of one song to the next, and shuffle and JustThis modes decide which row
' comes next.
Imports System.IO
Imports System.Data.OleDb

''' <summary>
''' All state lives in fields of the form. Most commands run on objConn, which Form_Load opens.
''' UpdateSongsList's adapters and VerifySongsList's second connection are built from strDBConn
''' instead.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Application Constants"
    Const STR_APPTYPE As String = "DAPP"
    Const STR_APPPASS As String = "YOUR_DB_PASSWORD"
    Const STR_APPVERS As String = "1.0"
    ''' <summary>
    ''' Kept as text and turned into a number by Convert.ToInt32 in SyncMusicFiles, where it caps
    ''' how many media-location rows are read.
    ''' </summary>
    Const STR_MAXROWS As String = "500"

    ''' <summary>
    ''' Values for intSortType. UpdateSongsList picks its query from them and throws on any other
    ''' value.
    ''' </summary>
    Const INT_SORTBY_ARTIST As Integer = 1
    Const INT_SORTBY_SONG As Integer = 2
    Const INT_SORTBY_ALBUM As Integer = 3

    ''' <summary>
    ''' Compared with e.newState in HandlePlayStateChange. Only stopped, paused, playing and
    ''' end-of-song change anything there.
    ''' </summary>
    Const WMPSTATE_STOPPED As Integer = 1
    Const WMPSTATE_PAUSED As Integer = 2
    Const WMPSTATE_PLAYING As Integer = 3
    Const WMPSTATE_ENDOFSONG As Integer = 8
    Const WMPSTATE_TRANSITIONING As Integer = 9
    Const WMPSTATE_READY As Integer = 10

    ''' <summary>
    ''' With JustThis off, the next song is the selected row or a random one. With artist or album
    ''' mode, GetNextSong only moves to rows whose SongArtist or SongAlbum equals the stored target.
    ''' </summary>
    Const JUSTTHIS_OFF As Int16 = 0
    Const JUSTTHIS_PLAYARTIST As Int16 = 1
    Const JUSTTHIS_PLAYALBUM As Int16 = 2
    ''' <summary>
    ''' Set by LoadPreferences and toggled by btnShuffle_Click. GetNextSong, PlayRandomSong and
    ''' cmdRandomize_Click read it to decide who loads the picked song.
    ''' </summary>
    Const SHUFFLEMODE_OFF As Int16 = 0
    Const SHUFFLEMODE_ON As Int16 = 1
#End Region

#Region "Application Variables"
    ''' <summary>
    ''' Filled in Form_Load. UpdateSongsList and VerifySongsList depend on it, so they only work
    ''' once the form has loaded.
    ''' </summary>
    Dim strDBConn As String = ""
    ''' <summary>
    ''' One connection shared by the insert, lookup, delete and preference commands. It is opened in
    ''' Form_Load and closed in Form_Close.
    ''' </summary>
    Dim objConn As New OleDbConnection

    ''' <summary>
    ''' The three queries return the same named columns and differ only in how ItemData is joined
    ''' and in ORDER BY. For Artist "A", Album "B" and Title "C", ItemData is "A &gt; B &gt; C"
    ''' here, "C &gt; A &gt; B" by song and "B &gt; A &gt; C" by album.
    ''' </summary>
    Dim strQueryByArtist As String = "SELECT [Artist] + ' > ' + [Album] + ' > ' + [Title] As [ItemData], [Artist] AS SongArtist, [Title] AS SongTitle, [Album] AS SongAlbum, [Location] FROM Songs ORDER BY [Artist], [Album], [Title] ASC"
    Dim strQueryBySong As String = "SELECT [Title] + ' > ' + [Artist] + ' > ' + [Album] As [ItemData], [Artist] AS SongArtist, [Title] AS SongTitle, [Album] AS SongAlbum, [Location] FROM Songs ORDER BY [Title], [Artist], [Album] ASC"
    Dim strQueryByAlbum As String = "SELECT [Album] + ' > ' + [Artist] + ' > ' + [Title] As [ItemData], [Artist] AS SongArtist, [Title] AS SongTitle, [Album] AS SongAlbum, [Location] FROM Songs ORDER BY [Album], [Artist], [Title] ASC"
    ''' <summary>
    ''' Starts as artist order. LoadPreferences and the three sort buttons overwrite it before the
    ''' list is rebuilt.
    ''' </summary>
    Dim intSortType As Integer = INT_SORTBY_ARTIST

    Dim shtJustThisMode As Int16 = JUSTTHIS_OFF
    ''' <summary>
    ''' Appended to the "Now playing..." header only while shtJustThisMode is not off.
    ''' </summary>
    Dim strJustThisModeDetails As String = ""
    Dim shtShuffleMode As Int16 = SHUFFLEMODE_OFF
    ''' <summary>
    ''' Counts Play taps while JustThis mode is on; GetNextSong sets and clears it, and the end of a
    ''' song sets it.
    ''' </summary>
    Dim intNumTapsPlay As Int16 = 0
    ''' <summary>
    ''' Toggles between 0 and 1 in cmdPauseSong_Click. At 0 the next tap pauses; at 1 it resumes and
    ''' resets the count.
    ''' </summary>
    Dim intNumTapsPause As Int16 = 0

    ''' <summary>
    ''' Set when a song ends and cleared by ctlTimer_Tick, so each end of song loads at most one
    ''' next song.
    ''' </summary>
    Dim blnTransitioning As Boolean = False
    ''' <summary>
    ''' Replaced on every UpdateSongsList call. Its "Songs" table is the list box's data source, so
    ''' its rows line up with list indexes.
    ''' </summary>
    Dim dsSongs As DataSet
    ''' <summary>
    ''' Targets for JustThis album and artist modes. They are compared by value with each row's
    ''' SongAlbum or SongArtist, and cleared to empty when the mode is cleared.
    ''' </summary>
    Dim strPlayOnlyThisAlbum As String = ""
    Dim strPlayOnlyThisArtist As String = ""

#End Region

#Region "Methods"
    ''' <summary>
    ''' Adds one Songs row and marks it Synced 'Y'. Each text field is trimmed and then cut to its
    ''' limit: 256 characters for most, 4 for the year and 512 for the path. A Nothing text argument
    ''' would throw at Trim, so callers pass strings. A blank title means nothing is stored.
    ''' </summary>
    Private Sub InsertSong( _
        ByVal strTitle As String, _
        ByVal strArtist As String, _
        ByVal strComposer As String, _
        ByVal strGenre As String, _
        ByVal strAlbum As String, _
        ByVal strMiscDetails As String, _
        ByVal intLength As Long, _
        ByVal strYear As String, _
        ByVal intBitrate As Integer, _
        ByVal intSampleRate As Integer, _
        ByVal strFileLocation As String)
        'note: WMP returns the length in milliseconds.

        If strTitle = "" Then Exit Sub

        Dim strSQL As String
        Dim cmd As OleDbCommand

        ' OLE DB fills the question marks by position, not by the @ names, so the AddWithValue
        ' calls below must stay in this exact column order.
        strSQL = "INSERT INTO Songs([Title], [Artist], [Composer], [Genre], " & _
            "[Album], [MiscDetails], [Length], [Year], [Bitrate], [SampleRate], " & _
            "[Location], [Synced]) VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 'Y')"

        cmd = New OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.Connection = objConn
        cmd.CommandText = strSQL
        ' Strings.Left returns the whole string when it is shorter than the limit. A 300-character
        ' title keeps its first 256 characters; a 10-character one is stored whole.
        cmd.Parameters.AddWithValue("@Title", Strings.Left(strTitle.Trim(), 256))
        cmd.Parameters.AddWithValue("@Artist", Strings.Left(strArtist.Trim(), 256))
        cmd.Parameters.AddWithValue("@Composer", Strings.Left(strComposer.Trim(), 256))
        cmd.Parameters.AddWithValue("@Genre", Strings.Left(strGenre.Trim(), 256))
        cmd.Parameters.AddWithValue("@Album", Strings.Left(strAlbum.Trim(), 256))
        cmd.Parameters.AddWithValue("@MiscDetails", Strings.Left(strMiscDetails.Trim(), 256))
        ' The length is sent as its string form rather than as a number.
        cmd.Parameters.AddWithValue("@Length", intLength.ToString)
        ' Only the first four characters of the trimmed year are kept.
        cmd.Parameters.AddWithValue("@Year", Strings.Left(strYear.Trim(), 4))
        cmd.Parameters.AddWithValue("@Bitrate", intBitrate)
        cmd.Parameters.AddWithValue("@SampleRate", intSampleRate)
        cmd.Parameters.AddWithValue("@Location", Strings.Left(strFileLocation.Trim(), 512))
        ' Runs on objConn, so the connection must already be open and have no reader left open on
        ' it.
        cmd.ExecuteNonQuery()
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' Decodes the bytes as UTF-8 and keeps only characters with codes 32 to 126, dropping control
    ''' and non-ASCII characters. For example, a fixed-width tag field "Hi" padded with zero bytes
    ''' becomes "Hi". The Int16 index keeps inputs below 32,768 characters, and callers pass at most
    ''' 30 bytes.
    ''' </summary>
    Private Function ConvertBytes(ByRef arrBytes() As Byte) As String
        Dim buffChars() As Char
        Dim objSB As New System.Text.StringBuilder()
        Dim i As Int16

        'convert to Unicode in an array
        buffChars = System.Text.Encoding.UTF8.GetString(arrBytes).ToCharArray()

        'add all the normal characters into a string builder
        For i = 0 To buffChars.GetUpperBound(0)
            ' Printable ASCII only: 'A' (65) and space (32) are kept, while tab (9), DEL (127) and
            ' accented letters are dropped.
            If Asc(buffChars(i)) < 127 And Asc(buffChars(i)) > 31 Then
                objSB.Append(buffChars(i))
            End If
        Next

        'convert the string builder into a string and kill the string builder
        ConvertBytes = objSB.ToString
        objSB = Nothing

    End Function

    ''' <summary>
    ''' Walks a folder tree and adds each unseen .mp3 file by reading its 128-byte ID3v1 trailer
    ''' directly from the file. Files without the trailer are skipped. Subfolders are handled first
    ''' by recursion, then this folder's own files.
    ''' </summary>
    Private Sub OLDSyncMP3Files(ByVal strDirectory As String)
        Dim blnAlreadyExists As Boolean
        Dim objDirInfo As DirectoryInfo = New DirectoryInfo(strDirectory)
        Dim intCount As Integer = 0

        'add the subdirectories
        Dim objCmd As OleDbCommand
        Dim rst As OleDbDataReader

        ' Only this folder's files are matched; deeper files are reached through the recursive
        ' call.
        Dim objMP3Files() As FileInfo = objDirInfo.GetFiles("*.mp3")
        Dim dirList() As DirectoryInfo = objDirInfo.GetDirectories("*")
        Dim strTitle As String
        Dim strArtist As String
        Dim strAlbum As String
        Dim strGenre As String
        Dim strYear As String
        Dim strComposer As String
        Dim strDetails As String
        ' Holds the last header text, so the label is redrawn and events are pumped only when the
        ' folder being scanned changes.
        Dim savedLabelStatus As Object = ""

        ' One command is reused for every lookup in this folder. Its parameters are cleared each
        ' time so only the current path is bound.
        objCmd = New OleDbCommand("", objConn)

        blnAlreadyExists = False

        ' Each recursive call has its own Try. An error in a subfolder shows a message and the
        ' parent carries on with its next subfolder, while an error in this folder's file loop
        ' ends the rest of its files.
        Try
            If dirList.Length > 0 Then
                For intCount = 0 To dirList.GetUpperBound(0)

                    savedLabelStatus = "Adding MP3 files from directory " & dirList(intCount).FullName & "..."

                    If lblStatusHeader.Text <> savedLabelStatus Then
                        lblStatusHeader.Text = savedLabelStatus
                        lblStatusDetails.Text = ""
                        lblStatusHeader.Update()
                        lblStatusDetails.Update()
                        ' Lets the form repaint and handle input during what can be a long scan.
                        Application.DoEvents()
                    End If

                    OLDSyncMP3Files(dirList(intCount).FullName)
                Next
            End If

            For Each objSong As FileInfo In objMP3Files


                'look to see if the file has een inserted before
                objCmd.CommandText = _
                    "SELECT [SongID] FROM Songs WHERE [Location] = ?;"
                objCmd.Parameters.Clear()
                objCmd.Parameters.AddWithValue("@Location", objSong.FullName)

                ' A matching row means the file was added on an earlier sync. The reader is closed
                ' before InsertSong runs, so the shared connection has no open reader when it
                ' executes.
                rst = objCmd.ExecuteReader

                If rst.HasRows = True Then
                    blnAlreadyExists = True
                Else
                    blnAlreadyExists = False
                End If

                rst.Close()
                rst = Nothing

                If blnAlreadyExists = False Then

                    ' FileMode.Open fails if the file has vanished since it was listed. Any such
                    ' exception ends this folder's loop through the Catch below.
                    Dim objBR As BinaryReader = New BinaryReader(File.Open(objSong.FullName, FileMode.Open))
                    Dim tagbuff() As Byte

                    ' PeekChar returns -1 on an empty stream, so zero-length files are never read.
                    If objBR.PeekChar() <> -1 Then

                        'go to the end of the file
                        objBR.ReadBytes(objSong.Length - 128)

                        ' An ID3v1 trailer starts with the three letters TAG.
                        tagbuff = objBR.ReadBytes(3)

                        'check to see if there is a tag preceding the last portion of the file
                        If ConvertBytes(tagbuff) = "TAG" Then
                            ' The fields follow the ID3v1 layout: title, artist and album are 30
                            ' bytes each, then a 4-byte year, a 30-byte comment and a 1-byte
                            ' genre. With the 3-byte marker that totals 128 bytes.
                            strTitle = ConvertBytes(objBR.ReadBytes(30)).Trim
                            strArtist = ConvertBytes(objBR.ReadBytes(30)).Trim
                            strComposer = ""
                            strAlbum = ConvertBytes(objBR.ReadBytes(30)).Trim
                            strYear = ConvertBytes(objBR.ReadBytes(4)).Trim
                            strDetails = ConvertBytes(objBR.ReadBytes(30)).Trim
                            strGenre = ConvertBytes(objBR.ReadBytes(1)).Trim


                            lblStatusDetails.Text = "Adding MP3 song " & strTitle & " from album " & strAlbum & "..."
                            lblStatusDetails.Update()
                            ' Bitrate and sample rate are passed as 0. The file's size in bytes
                            ' fills the length argument.
                            InsertSong(strTitle, strArtist, strComposer, strGenre, strAlbum, strDetails, objSong.Length, strYear, 0, 0, objSong.FullName)
                        End If

                    End If

                    ' The reader is closed whether or not a trailer was found, which releases the
                    ' file.
                    objBR.Close()
                    objBR = Nothing
                End If
            Next
        Catch objEx As Exception
            MessageBox.Show("An error occurred when attempting to look for MP3s and save them in the database:" & vbCrLf & vbCrLf & objEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks a folder tree like OLDSyncMP3Files, but reads each unseen .mp3 file's metadata through
    ''' the player control's media attributes instead of parsing the file. Files whose title
    ''' attribute is empty are dropped by InsertSong.
    ''' </summary>
    Private Sub SyncMP3Files(ByVal strDirectory As String)
        Dim blnAlreadyExists As Boolean
        Dim objDirInfo As DirectoryInfo = New DirectoryInfo(strDirectory)
        Dim intCount As Integer = 0

        'add the subdirectories
        Dim objCmd As OleDbCommand
        Dim rst As OleDbDataReader

        Dim objMP3Files() As FileInfo = objDirInfo.GetFiles("*.mp3")
        Dim dirList() As DirectoryInfo = objDirInfo.GetDirectories("*")
        Dim strTitle As String
        Dim strArtist As String
        Dim strAlbum As String
        Dim strGenre As String
        Dim strYear As String
        Dim strComposer As String
        Dim strDetails As String
        Dim savedLabelStatus As Object = ""

        objCmd = New OleDbCommand("", objConn)

        blnAlreadyExists = False

        Try
            If dirList.Length > 0 Then
                For intCount = 0 To dirList.GetUpperBound(0)

                    savedLabelStatus = "Adding MP3 files from directory " & dirList(intCount).FullName & "..."

                    If lblStatusHeader.Text <> savedLabelStatus Then
                        lblStatusHeader.Text = savedLabelStatus
                        lblStatusDetails.Text = ""
                        lblStatusHeader.Update()
                        lblStatusDetails.Update()
                        Application.DoEvents()
                    End If

                    SyncMP3Files(dirList(intCount).FullName)
                Next
            End If

            For Each objSong As FileInfo In objMP3Files

                'look to see if the file has een inserted before
                objCmd.CommandText = _
                    "SELECT [SongID] FROM Songs WHERE [Location] = ?;"
                objCmd.Parameters.Clear()
                objCmd.Parameters.AddWithValue("@Location", objSong.FullName)

                rst = objCmd.ExecuteReader

                If rst.HasRows = True Then
                    blnAlreadyExists = True
                Else
                    blnAlreadyExists = False
                End If

                rst.Close()
                rst = Nothing

                If blnAlreadyExists = False Then
                    Dim objMedia As WMPLib.IWMPMedia

                    ' Creates a media object for the path so its attributes can be read without
                    ' parsing the file.
                    objMedia = ctlWMP.newMedia(objSong.FullName)

                    'file, title, composer, description, genre, year?
                    strTitle = objMedia.getItemInfo("Title")
                    ' The artist is read from the "Author" attribute; composer, album and genre
                    ' come from their WM/ attributes.
                    strArtist = objMedia.getItemInfo("Author")
                    strComposer = objMedia.getItemInfo("WM/Composer")
                    strAlbum = objMedia.getItemInfo("WM/AlbumTitle")
                    strYear = "2004"
                    strDetails = objMedia.getItemInfo("Description")
                    strGenre = objMedia.getItemInfo("WM/Genre")

                    lblStatusDetails.Text = "Adding MP3 song " & strTitle & " from album " & strAlbum & "..."
                    lblStatusDetails.Update()
                    ' Same call shape as the byte-reading version: zero bitrate and sample rate,
                    ' and the file size as the length.
                    InsertSong(strTitle, strArtist, strComposer, strGenre, strAlbum, strDetails, objSong.Length, strYear, 0, 0, objSong.FullName)

                End If
            Next
        Catch objEx As Exception
            MessageBox.Show("An error occurred when attempting to look for MP3s and save them in the database:" & vbCrLf & vbCrLf & objEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same recursive walk and attribute reading as SyncMP3Files, for .wma files. SyncMusicFiles
    ''' calls both for each root, so every tree is walked twice, once per extension.
    ''' </summary>
    Private Sub SyncWMAFiles(ByVal strDirectory As String)
        Dim blnAlreadyExists As Boolean
        Dim objDirInfo As DirectoryInfo = New DirectoryInfo(strDirectory)
        Dim intCount As Integer = 0

        'add the subdirectories
        Dim objCmd As OleDbCommand
        Dim rst As OleDbDataReader

        Dim objWMAFiles() As FileInfo = objDirInfo.GetFiles("*.wma")
        Dim dirList() As DirectoryInfo = objDirInfo.GetDirectories("*")
        Dim strTitle As String
        Dim strArtist As String
        Dim strAlbum As String
        Dim strGenre As String
        Dim strYear As String
        Dim strComposer As String
        Dim strDetails As String
        Dim savedLabelStatus As Object = ""

        objCmd = New OleDbCommand("", objConn)

        blnAlreadyExists = False

        Try
            If dirList.Length > 0 Then
                For intCount = 0 To dirList.GetUpperBound(0)

                    savedLabelStatus = "Adding WMA files from directory " & dirList(intCount).FullName & "..."

                    If lblStatusHeader.Text <> savedLabelStatus Then
                        lblStatusHeader.Text = savedLabelStatus
                        lblStatusDetails.Text = ""
                        lblStatusHeader.Update()
                        lblStatusDetails.Update()
                        Application.DoEvents()
                    End If

                    SyncWMAFiles(dirList(intCount).FullName)
                Next
            End If

            For Each objSong As FileInfo In objWMAFiles

                'look to see if the file has een inserted before
                objCmd.CommandText = _
                    "SELECT [SongID] FROM Songs WHERE [Location] = ?;"
                objCmd.Parameters.Clear()
                objCmd.Parameters.AddWithValue("@Location", objSong.FullName)

                rst = objCmd.ExecuteReader

                If rst.HasRows = True Then
                    blnAlreadyExists = True
                Else
                    blnAlreadyExists = False
                End If

                rst.Close()
                rst = Nothing

                If blnAlreadyExists = False Then
                    Dim objMedia As WMPLib.IWMPMedia

                    objMedia = ctlWMP.newMedia(objSong.FullName)

                    'file, title, composer, description, genre, year?
                    strTitle = objMedia.getItemInfo("Title")
                    strArtist = objMedia.getItemInfo("Author")
                    strComposer = objMedia.getItemInfo("WM/Composer")
                    strAlbum = objMedia.getItemInfo("WM/AlbumTitle")
                    strYear = "2004"
                    strDetails = objMedia.getItemInfo("Description")
                    strGenre = objMedia.getItemInfo("WM/Genre")

                    lblStatusDetails.Text = "Adding WMA song " & strTitle & " from album " & strAlbum & "..."
                    lblStatusDetails.Update()
                    InsertSong(strTitle, strArtist, strComposer, strGenre, strAlbum, strDetails, objSong.Length, strYear, 0, 0, objSong.FullName)

                End If
            Next
        Catch objEx As Exception
            MessageBox.Show("An error occurred when attempting to look for WMAs and save them in the database:" & vbCrLf & vbCrLf & objEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every Songs row whose stored path no longer exists on disk. The rows are read
    ''' through objConn while the deletes run on a second connection, objConn2, so the open reader
    ''' and the delete command use different connections.
    ''' </summary>
    Private Sub VerifySongsList()
        'looks for files that don't exist anymore
        'and removes them from the database

        Dim objConn2 As OleDbConnection
        Dim objCmd2 As OleDbCommand
        Dim objCmd As OleDbCommand

        ' The second connection is built from strDBConn, opened just before reading starts, and
        ' closed once the reader is done.
        objConn2 = New OleDbConnection(strDBConn)
        objCmd = New OleDbCommand("SELECT [SongID], [Location] FROM Songs", objConn)
        objCmd2 = New OleDbCommand("", objConn2)
        objCmd.CommandType = CommandType.Text
        objCmd2.CommandType = CommandType.Text

        objConn2.Open()
        Dim rstSongInfo As OleDbDataReader = objCmd.ExecuteReader

        ' Sets the status fonts for the scan; cmdSync_Click restores its own sizes when the whole
        ' sync finishes.
        lblStatusHeader.Font = New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point)
        lblStatusHeader.Text = "Verifying files..."
        lblStatusDetails.Text = ""
        lblStatusDetails.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)

        While rstSongInfo.Read()

            ' The path is converted with CStr, so the check runs on the stored text exactly as it
            ' was inserted.
            If Not File.Exists(CStr(rstSongInfo("Location"))) Then
                'remove the file

                objCmd2.CommandText = "DELETE FROM Songs WHERE SongID = ?;"
                objCmd2.Parameters.Clear()
                objCmd2.Parameters.AddWithValue("@SongID", rstSongInfo("SongID"))
                objCmd2.ExecuteNonQuery()

                lblStatusDetails.Text = "Removed missing song: " & Convert.ToString(rstSongInfo("Location"))
                ' Pumps events so each removal message shows while the loop is still running.
                Application.DoEvents()
            End If

        End While

        rstSongInfo.Close()

        If objConn2.State <> ConnectionState.Closed Then
            objConn2.Close()
        End If

        objCmd = Nothing
        objCmd2 = Nothing

    End Sub

    ''' <summary>
    ''' Reads up to STR_MAXROWS distinct folders from MediaLocations and scans each one that exists,
    ''' first for MP3 files and then for WMA files. For example, with three rows of which one folder
    ''' is missing, two trees are each walked twice and the missing folder is skipped without a
    ''' message.
    ''' </summary>
    Private Sub SyncMusicFiles()
        'connect to the MediaLocations table and loop through all the
        'valid media locations scan for directories that contain MP3 files

        Dim dadMediaLocations As OleDbDataAdapter
        Dim dsMediaLocations As DataSet
        dadMediaLocations = New OleDbDataAdapter("SELECT DISTINCT MediaLocation FROM MediaLocations", objConn)
        dsMediaLocations = New DataSet

        ' This Fill overload starts at record 0 and keeps at most the converted STR_MAXROWS
        ' records in the "MediaLocations" table.
        dadMediaLocations.Fill(dsMediaLocations, 0, Convert.ToInt32(STR_MAXROWS), "MediaLocations")

        'if there are no records, exit, otherwise loop
        If dsMediaLocations.Tables("MediaLocations").Rows.Count < 1 Then
            ' With no rows, the user is told and nothing is scanned.
            MsgBox("Sorry, there are no media locations to scan. Please add locations" & vbCrLf & "in the Media Locations tab in Preferences.", MsgBoxStyle.OKOnly, "Bummer!")
            Exit Sub
        End If

        ' An Int16 counter is enough, since the Fill above caps the row count.
        Dim intCount As Int16 = 0
        Dim strDirectory As String = ""

        For intCount = 0 To dsMediaLocations.Tables("MediaLocations").Rows.Count - 1

            ' Paths are trimmed before the existence check, so stray spaces around a stored folder
            ' do not make it look missing.
            strDirectory = Convert.ToString(dsMediaLocations.Tables("MediaLocations").Rows(intCount).Item("MediaLocation")).Trim

            If Directory.Exists(strDirectory) Then
                SyncMP3Files(strDirectory)
                SyncWMAFiles(strDirectory)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Re-queries Songs in the current sort order and rebinds the list box to the fresh table. The
    ''' adapter is built from the connection string, so Fill opens and closes its own connection and
    ''' does not use objConn.
    ''' </summary>
    Private Sub UpdateSongsList()

        Dim dadSongs As OleDbDataAdapter

        ' LoadPreferences maps unknown sort names to artist, and the buttons set only the three
        ' constants, so the Else branch is reached only if intSortType is set some other way.
        Select Case intSortType
            Case INT_SORTBY_ARTIST
                dadSongs = New OleDbDataAdapter(strQueryByArtist, strDBConn)
            Case INT_SORTBY_ALBUM
                dadSongs = New OleDbDataAdapter(strQueryByAlbum, strDBConn)
            Case INT_SORTBY_SONG
                dadSongs = New OleDbDataAdapter(strQueryBySong, strDBConn)
            Case Else
                Throw New Exception("CarTunes Internal Error: The SortBy value was unexpected. I don't know what to do with " & intSortType.ToString & ".")
        End Select
        dsSongs = New DataSet

        ' Fill creates the "Songs" table in the new DataSet, named to match every Tables("Songs")
        ' lookup in this form.
        dadSongs.Fill(dsSongs, "Songs")

        ' The list box is bound straight to this table, so a list index is also a row index into
        ' dsSongs.Tables("Songs"). Every Rows(lbxSongs.SelectedIndex) lookup depends on this, so
        ' the list must never be sorted or filtered on its own.
        ' DisplayMember is set first: under Mono, setting it after DataSource clears the selection
        ' that the binding makes on the first row.
        lbxSongs.DisplayMember = "ItemData"
        lbxSongs.DataSource = dsSongs.Tables("Songs")

        dadSongs = Nothing
        lbxSongs.Focus()

    End Sub

    ''' <summary>
    ''' Picks a random row, different from the current one when the redraws allow it, and selects
    ''' it. A fresh generator is seeded from the current millisecond, 0 to 999, on each call.
    ''' </summary>
    Private Sub PlayRandomSong()
        Dim intExtraCount As Integer
        Dim intNewIndex As Integer
        Dim objRand As New Random(Now.Millisecond)

        ' Next excludes its upper bound, giving 0 to Count - 1. On an empty list it returns 0, and
        ' setting SelectedIndex to 0 then throws, so callers call this only with songs listed.
        intNewIndex = objRand.Next(0, lbxSongs.Items.Count)
        intExtraCount = 0

        ' Redraws while the pick equals the current selection, at most 11 extra times. With a
        ' single song the same row is kept.
        While intNewIndex = lbxSongs.SelectedIndex And intExtraCount <= 10
            intNewIndex = objRand.Next(0, lbxSongs.Items.Count)
            intExtraCount += 1
        End While

        ' Row lookups below rely on the list index matching the row index of the bound table.
        lbxSongs.SelectedIndex = intNewIndex
        ' With shuffle on, GetNextSong reads the new selection and its caller sets the URL, as the
        ' Randomize button does itself. So the song is loaded here only when shuffle is off.
        If shtShuffleMode = SHUFFLEMODE_OFF Then
            ctlWMP.URL = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
        End If
        objRand = Nothing
    End Sub

    ''' <summary>
    ''' From the current selection, steps forward one row at a time, wrapping from the last row to
    ''' 0, for at most Count steps. It stops at the first row whose artist or album matches the
    ''' JustThis target, leaves the selection there and returns that row's path. For example, with 5
    ''' rows, the selection on row 3 and only row 1 matching, it visits 4, then 0, then 1, and
    ''' returns row 1. With no match it returns "" after a full lap back to the starting row; with
    ''' JustThis off it returns "" without moving.
    ''' </summary>
    Private Function FindNextJustThisItem() As String
        Dim intSelectedCount As Integer = 0
        Dim strFileName As String = ""
        If (shtJustThisMode = JUSTTHIS_PLAYARTIST) Then
            While (intSelectedCount < lbxSongs.Items.Count) And (strFileName = "")
                ' With no selection, SelectedIndex is -1, so the first step lands on row 0.
                If lbxSongs.SelectedIndex + 1 = lbxSongs.Items.Count Then
                    lbxSongs.SelectedIndex = 0
                Else
                    lbxSongs.SelectedIndex += 1
                End If

                ' The row the selection lands on is tested, not the starting row, so the song that
                ' just played is only found again after a full lap.
                If dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongArtist") = strPlayOnlyThisArtist Then
                    strFileName = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
                End If
                intSelectedCount += 1
            End While
        ElseIf (shtJustThisMode = JUSTTHIS_PLAYALBUM) Then
            While (intSelectedCount < lbxSongs.Items.Count) And (strFileName = "")
                If lbxSongs.SelectedIndex + 1 = lbxSongs.Items.Count Then
                    lbxSongs.SelectedIndex = 0
                Else
                    lbxSongs.SelectedIndex += 1
                End If

                If dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongAlbum") = strPlayOnlyThisAlbum Then
                    strFileName = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
                End If
                intSelectedCount += 1
            End While
        End If
        Return strFileName
    End Function

    ''' <summary>
    ''' Returns the path of the next song to load, or "" when the list is empty. With JustThis off
    ''' it takes the current row, or a random row when shuffle is on; the end-of-song handler has
    ''' already moved the selection down by then. A selected row must exist, since every branch
    ''' indexes Rows with SelectedIndex.
    ''' </summary>
    Public Function GetNextSong() As String
        Dim strFilenameOfNextSong As String = ""

        'only pick a song if there is one; with a single song it is picked again
        If lbxSongs.Items.Count > 0 Then

            If shtJustThisMode = JUSTTHIS_OFF Then

                ' Play taps only count in JustThis mode, so the count is reset here.
                intNumTapsPlay = 0

                If shtShuffleMode = SHUFFLEMODE_ON Then
                    ' With shuffle on, PlayRandomSong only moves the selection, and the path is
                    ' read back from the new row.
                    PlayRandomSong()
                    strFilenameOfNextSong = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
                Else

                    strFilenameOfNextSong = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
                End If
            Else

                ' In album mode, a first Play on a row outside the album plays that row and sets
                ' the count to 1. The next Play, or a song ending, which also sets the count to 1,
                ' jumps to the next row of the album. On a row inside the album it goes straight
                ' to the next album row after it. For example, with target album "X" and the
                ' selection on an album "Y" row, the first tap plays that row and the second finds
                ' the next "X" row.
                If shtJustThisMode = JUSTTHIS_PLAYALBUM Then
                    If intNumTapsPlay = 0 And (dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongAlbum") <> strPlayOnlyThisAlbum) Then
                        intNumTapsPlay = 1
                        strFilenameOfNextSong = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
                    ElseIf (intNumTapsPlay = 1) And (dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongAlbum") <> strPlayOnlyThisAlbum) Then
                        intNumTapsPlay = 0
                        strFilenameOfNextSong = FindNextJustThisItem()
                    Else
                        intNumTapsPlay = 0
                        strFilenameOfNextSong = FindNextJustThisItem()
                    End If

                ElseIf shtJustThisMode = JUSTTHIS_PLAYARTIST Then
                    ' Same two-tap rule as album mode, matched on the row's artist against
                    ' strPlayOnlyThisArtist.
                    If intNumTapsPlay = 0 And (dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongArtist") <> strPlayOnlyThisArtist) Then
                        intNumTapsPlay = 1
                        strFilenameOfNextSong = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
                    ElseIf (intNumTapsPlay = 1) And (dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongArtist") <> strPlayOnlyThisArtist) Then
                        intNumTapsPlay = 0
                        strFilenameOfNextSong = FindNextJustThisItem()
                    Else
                        intNumTapsPlay = 0
                        strFilenameOfNextSong = FindNextJustThisItem()
                    End If
                End If
            End If
        End If
        Return strFilenameOfNextSong
    End Function

    ''' <summary>
    ''' Applies the first Preferences row to the sort order and shuffle mode. It must run after
    ''' objConn is opened and before the first UpdateSongsList, so the first list uses the stored
    ''' sort. With no row the field defaults stay.
    ''' </summary>
    Private Sub LoadPreferences()
        Dim objCmd As OleDbCommand
        objCmd = objConn.CreateCommand
        objCmd.CommandType = CommandType.Text
        objCmd.CommandText = "SELECT TOP 1 * FROM Preferences"

        Dim objDR As OleDbDataReader = objCmd.ExecuteReader

        If objDR.HasRows = True Then
            objDR.Read()

            ' Convert.ToString turns a database Null into an empty string, which falls through to
            ' the artist default. The comparisons are case-insensitive after ToUpper, so "album"
            ' selects album order.
            Dim strSortDefault As String = Convert.ToString(objDR("SortByDefault")).ToUpper
            Dim strShuffleDefault As String

            If strSortDefault = "ALBUM" Then
                intSortType = INT_SORTBY_ALBUM
            ElseIf strSortDefault = "ARTIST" Then
                intSortType = INT_SORTBY_ARTIST
            ElseIf strSortDefault = "SONG" Then
                intSortType = INT_SORTBY_SONG
            Else
                intSortType = INT_SORTBY_ARTIST
            End If

            strShuffleDefault = Convert.ToString(objDR("ShuffleOnByDefault")).ToUpper

            ' Only the exact text "1" turns shuffle on; any other value, including empty, leaves
            ' it off.
            If strShuffleDefault = "1" Then
                shtShuffleMode = SHUFFLEMODE_ON
                btnShuffle.Text = "Shuffle ON"
            Else
                shtShuffleMode = SHUFFLEMODE_OFF
            End If
        End If

        objDR.Close()
        objDR = Nothing
        objCmd = Nothing

    End Sub
#End Region

#Region " Main Form Handlers "

    ''' <summary>
    ''' Builds the connection string, shows the startup message, then opens the connection, loads
    ''' preferences and fills the list. An error in any of those three steps is shown in a message
    ''' box and leaves the form open with whatever state had been reached.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The Jet database file is expected in the application's startup folder.
        strDBConn = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;" & _
                    "Data Source=" & Application.StartupPath() & "\carTunesDB.mdb;"
        objConn.ConnectionString = strDBConn

        ' The message box is modal and comes before the Try, so the database opens only after it
        ' is dismissed.
        MessageBox.Show("Thank you for trying CarTunes(tm). This is the trial version and it " & _
            "will only store and play up to 500 songs. If you like CarTunes, please buy it - we " & _
            "need the money." & vbCrLf & vbCrLf & _
                        "To buy CarTunes, go to http://www.musicplayer.example and click Buy Now!", "Thanks for trying CarTunes!", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Try

            ' Order matters: the preferences read needs the open connection, and the list build
            ' needs the sort type it sets.
            objConn.Open()

            LoadPreferences()
            UpdateSongsList()

        Catch objEx As Exception
            MessageBox.Show("Error in CarTunes application startup: " & objEx.Message, "CarTunes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        lbxSongs.Focus()
    End Sub

    ''' <summary>
    ''' Closes the shared connection when the form is gone; nothing on the form uses it afterward.
    ''' </summary>
    Private Sub Form_Close(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        objConn.Close()
        objConn = Nothing
    End Sub
#End Region

#Region " Sync/Resync functionality "
    ''' <summary>
    ''' Asks whether to clear the library first. Yes deletes every Songs row and No removes rows
    ''' whose files are gone; either way every media location is then rescanned and the list
    ''' rebuilt. The player is disabled and autoStart turned off for the scan, and both are restored
    ''' afterward.
    ''' </summary>
    Private Sub cmdSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSync.Click

        Dim intResponse As MsgBoxResult

        'make sure this user wants to empty the database first
        intResponse = MsgBox("Do you want to reset the list before syncing?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Reset list first?")
        ' The YesNo box can only return Yes or No, so exactly one of the two branches below runs.
        If intResponse = MsgBoxResult.Yes Then
            lblStatusHeader.Text = "Preparing to synchronize files... starting from scratch in the database..."
            lblStatusHeader.Update()

            lblStatusDetails.Text = "Resetting song list..."
            lblStatusDetails.Update()

            ' Deletes every row, so all files found by the scan are inserted again as new rows.
            Dim objCmd As New OleDbCommand("DELETE FROM Songs", objConn)
            objCmd.CommandType = CommandType.Text
            objCmd.ExecuteNonQuery()

            lblStatusDetails.Text = "Resetting song list... done!"
            lblStatusDetails.Update()

            objCmd = Nothing
        End If
        If intResponse = MsgBoxResult.No Then
            'verify the songs on the database
            lblStatusDetails.Text = "Verifying songs list..."
            VerifySongsList()
        End If

        Me.ctlWMP.Enabled = False
        Me.ctlWMP.settings.autoStart = False
        Me.lbxSongs.Visible = False
        Me.lblSyncMessage.Visible = True
        ' Repaints now so the hidden list and the sync message show before the scan blocks the UI
        ' thread.
        Me.Refresh()

        SyncMusicFiles()

        Me.ctlWMP.Enabled = True
        Me.ctlWMP.settings.autoStart = True

        UpdateSongsList()

        Me.lbxSongs.Visible = True
        Me.lblSyncMessage.Visible = False
        Me.Refresh()

        ' Restores the 12-point bold header and italic details used by the playback states.
        lblStatusHeader.Font = New Font("Tahoma", 12, FontStyle.Bold, GraphicsUnit.Point)
        lblStatusDetails.Font = New Font("Tahoma", 8, FontStyle.Italic, GraphicsUnit.Point)
        lblStatusHeader.Text = ""
        lblStatusDetails.Text = ""

        lblStatusHeader.Update()
        lblStatusDetails.Update()
        UpdateSongsList()
        MessageBox.Show("Done!")
        lbxSongs.Focus()

    End Sub

#End Region

#Region " Sort by sorting and display "
    ''' <summary>
    ''' Each sort button stores its order and re-queries, so the new DataSet and the list stay
    ''' aligned row for row.
    ''' </summary>
    Private Sub btnSortByArtist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortByArtist.Click
        intSortType = INT_SORTBY_ARTIST
        UpdateSongsList()
        lbxSongs.Focus()
    End Sub

    Private Sub btnSortBySong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortBySong.Click
        intSortType = INT_SORTBY_SONG
        UpdateSongsList()
        lbxSongs.Focus()
    End Sub

    Private Sub btnSortByAlbum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortByAlbum.Click
        intSortType = INT_SORTBY_ALBUM
        UpdateSongsList()
        lbxSongs.Focus()
    End Sub
#End Region

#Region " Playback control and state handling "
    ''' <summary>
    ''' Loads whatever GetNextSong picks. An empty list gives an empty URL.
    ''' </summary>
    Private Sub cmdPlaySong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlaySong.Click
        ctlWMP.URL = GetNextSong()
    End Sub

    ''' <summary>
    ''' Sets the header here too, since the stopped state event also rewrites it.
    ''' </summary>
    Private Sub cmdStopSong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStopSong.Click
        lblStatusHeader.Text = "Song stopped..."
        ctlWMP.Ctlcontrols.stop()
        lbxSongs.Focus()
    End Sub

    ''' <summary>
    ''' Stopping first makes play start from the beginning of the current song.
    ''' </summary>
    Private Sub cmdRestartSong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestartSong.Click
        ctlWMP.Ctlcontrols.stop()
        ctlWMP.Ctlcontrols.play()

        ' Before any song is loaded there is no current media, and nothing plays.
        If Not ctlWMP.currentMedia Is Nothing Then
            lblStatusHeader.Text = "Now playing... " & IIf(shtJustThisMode = JUSTTHIS_OFF, "", strJustThisModeDetails)
            lblStatusDetails.Text = ctlWMP.currentMedia.name
        End If

        lbxSongs.Focus()

    End Sub

    ''' <summary>
    ''' A tap pauses when the count is 0 and resumes when it is 1, flipping the count each time.
    ''' </summary>
    Private Sub cmdPauseSong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPauseSong.Click
        If intNumTapsPause = 1 Then
            intNumTapsPause = 0
            ' Before any song is loaded there is no current media, and nothing plays.
            If Not ctlWMP.currentMedia Is Nothing Then
                lblStatusHeader.Text = "Now playing... " & IIf(shtJustThisMode = JUSTTHIS_OFF, "", strJustThisModeDetails)
                lblStatusDetails.Text = ctlWMP.currentMedia.name
            End If
            ctlWMP.Ctlcontrols.play()
        Else
            intNumTapsPause = 1
            lblStatusHeader.Text = "|| SONG PAUSED ||"
            ctlWMP.Ctlcontrols.pause()
        End If

        lbxSongs.Focus()
    End Sub

    ''' <summary>
    ''' Shows the player's state in the status labels and queues the next song when one ends.
    ''' Transitioning and any unlisted state change nothing, and focus goes back to the list in
    ''' every case.
    ''' </summary>
    Private Sub HandlePlayStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles ctlWMP.PlayStateChange
        Select Case e.newState
            Case WMPSTATE_PLAYING
                lblStatusHeader.Font = New Font("Tahoma", 12, FontStyle.Bold, GraphicsUnit.Point)
                lblStatusDetails.Font = New Font("Tahoma", 12, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
                lblStatusHeader.Text = "Now playing... " & IIf(shtJustThisMode = JUSTTHIS_OFF, "", strJustThisModeDetails)
                ' Reads currentMedia.name, so these cases need a loaded song, which the player has
                ' when it reports these states.
                lblStatusDetails.Text = ctlWMP.currentMedia.name
            Case WMPSTATE_PAUSED
                lblStatusHeader.Font = New Font("Tahoma", 12, FontStyle.Bold, GraphicsUnit.Point)
                lblStatusDetails.Font = New Font("Tahoma", 12, FontStyle.Italic, GraphicsUnit.Point)
                lblStatusHeader.Text = "|| PAUSED ||"
                lblStatusDetails.Text = ctlWMP.currentMedia.name
            Case WMPSTATE_STOPPED
                lblStatusHeader.Font = New Font("Tahoma", 12, FontStyle.Bold, GraphicsUnit.Point)
                lblStatusDetails.Font = New Font("Tahoma", 12, FontStyle.Italic, GraphicsUnit.Point)
                lblStatusHeader.Text = "Song stopped..."
                lblStatusDetails.Text = ctlWMP.currentMedia.name
            ' At the end of a song with JustThis off the selection moves one row down, wrapping
            ' from the last row to 0. The one-second timer then loads that song; the URL is not
            ' changed inside this event itself.
            Case WMPSTATE_ENDOFSONG
                blnTransitioning = True
                If shtJustThisMode <> JUSTTHIS_OFF Then
                    ' The selection stays on the song that ended, and GetNextSong moves on from it
                    ' to the next song of the mode, as at a second Play tap.
                    intNumTapsPlay = 1
                ElseIf lbxSongs.SelectedIndex = lbxSongs.Items.Count - 1 Then
                    lbxSongs.SelectedIndex = 0
                Else
                    lbxSongs.SelectedIndex += 1
                End If
                blnTransitioning = True
                ' The timer's tick reads blnTransitioning and loads the next song, then stops
                ' itself.
                ctlTimer.Start()
            Case WMPSTATE_TRANSITIONING
            Case Else
        End Select

        lbxSongs.Focus()

    End Sub
#End Region

#Region " JustThis options setup "
    ''' <summary>
    ''' Takes the artist of the selected row as the target, so a row must be selected. The playing
    ''' song is not changed; the mode applies from the next GetNextSong.
    ''' </summary>
    Private Sub cmdPlayJustThisArtist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayJustThisArtist.Click
        strPlayOnlyThisArtist = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongArtist")
        shtJustThisMode = JUSTTHIS_PLAYARTIST
        strJustThisModeDetails = "(JustThis mode ON: playing artist """ + strPlayOnlyThisArtist + """)"
        lbxSongs.Focus()
    End Sub

    ''' <summary>
    ''' Takes the album of the selected row as the target, in the same way as the artist button.
    ''' </summary>
    Private Sub cmdPlayJustThisAlbum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayJustThisAlbum.Click
        strPlayOnlyThisAlbum = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("SongAlbum")
        shtJustThisMode = JUSTTHIS_PLAYALBUM
        strJustThisModeDetails = "(JustThis mode on: playing album """ + strPlayOnlyThisAlbum + """)"
        lbxSongs.Focus()
    End Sub

    ''' <summary>
    ''' With the mode off, strJustThisModeDetails is no longer shown, so it does not need clearing.
    ''' </summary>
    Private Sub cmdPlayJustThisClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayJustThisClear.Click
        strPlayOnlyThisAlbum = ""
        strPlayOnlyThisArtist = ""
        shtJustThisMode = JUSTTHIS_OFF
        lbxSongs.Focus()
    End Sub
#End Region

#Region " Credits and help "
    ''' <summary>
    ''' Shows a fixed information box, then returns focus to the list.
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        MsgBox("CarTunes(tm) v1.0" & vbCrLf & _
                        "by Alex Sample" & vbCrLf & _
                        vbCrLf & _
                        "Copyright (c) 2004 Alex Sample - alex@musicplayer.example - http://musicplayer.example" & vbCrLf & _
                        vbCrLf & _
                        "CarTunes, JustThis, are trademarks of Alex Sample. All rights reserved.", MsgBoxStyle.Information, "About CarTunes(tm)")
        lbxSongs.Focus()
    End Sub


#End Region

#Region " Sync songs again "
    ''' <summary>
    ''' Scans one folder chosen by the user, without the reset or verify step of cmdSync_Click, then
    ''' rebuilds the list. Afterward the player is set enabled with autoStart on, as cmdSync_Click
    ''' leaves it.
    ''' </summary>
    Private Sub cmdChooseSongFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intResponse As MsgBoxResult
        Dim objResults As DialogResult

        objResults = ctlFolderBrowser.ShowDialog()
        ' Any dialog result other than Cancel continues to the confirmation prompt.
        If objResults <> DialogResult.Cancel Then

            intResponse = MsgBox("Are you ready to synchronize your folders?" & vbCrLf & vbCrLf & _
                "Note: if you are on a network connection this could take a while!", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Ready to Sync?")

            If intResponse = MsgBoxResult.Yes Then
                Me.lbxSongs.Visible = False
                Me.lblSyncMessage.Visible = True

                SyncMP3Files(ctlFolderBrowser.SelectedPath)
                SyncWMAFiles(ctlFolderBrowser.SelectedPath)

                Me.ctlWMP.Enabled = True
                Me.ctlWMP.settings.autoStart = True

                UpdateSongsList()

                Me.lbxSongs.Visible = True
                Me.lblSyncMessage.Visible = False
            End If
        End If

        lbxSongs.Focus()
    End Sub
#End Region

#Region " Smooth song transition "

    ''' <summary>
    ''' Resetting the count makes the first Play after a new selection play that row in JustThis
    ''' mode, instead of jumping to the next matching one.
    ''' </summary>
    Private Sub lbxSongs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        intNumTapsPlay = 0
        lbxSongs.Focus()
    End Sub

    ''' <summary>
    ''' Acts only when a song has ended. The flag is cleared first, the player stopped, the next
    ''' song loaded through GetNextSong, and the timer stopped, so one song end causes one load.
    ''' </summary>
    Private Sub ctlTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlTimer.Tick
        If blnTransitioning = True Then
            blnTransitioning = False
            ctlWMP.Ctlcontrols.stop()
            ctlWMP.URL = GetNextSong()
            ctlTimer.Stop()
        End If
    End Sub
#End Region

    Private Sub cmdRandomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRandomize.Click
        ' An empty list, as before the first sync, has no song to pick.
        If lbxSongs.Items.Count = 0 Then Exit Sub
        PlayRandomSong()
        ' With shuffle on PlayRandomSong only moves the selection, so the picked song is loaded here.
        If shtShuffleMode = SHUFFLEMODE_ON Then
            ctlWMP.URL = dsSongs.Tables("Songs").Rows(lbxSongs.SelectedIndex).Item("Location")
        End If
    End Sub

    ''' <summary>
    ''' The new mode applies from the next GetNextSong or Randomize tap; the playing song is not
    ''' changed.
    ''' </summary>
    Private Sub btnShuffle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShuffle.Click
        If shtShuffleMode = SHUFFLEMODE_ON Then
            shtShuffleMode = SHUFFLEMODE_OFF
            btnShuffle.Text = "Shuffle OFF"
        Else
            shtShuffleMode = SHUFFLEMODE_ON
            btnShuffle.Text = "Shuffle ON"
        End If
    End Sub

    ''' <summary>
    ''' Shows the preferences form modelessly, so this form stays usable while it is open.
    ''' </summary>
    Private Sub cmdPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreferences.Click
        Dim objFrm As frmPreferences
        objFrm = New frmPreferences
        objFrm.Show()
    End Sub
End Class
