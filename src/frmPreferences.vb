' A preferences dialog that stores a default sort order, a default shuffle setting and a list of
' media folders in a password-protected Jet database in the application's startup folder.
' Form_Load builds the connection string, opens the one shared connection, puts the saved
' preferences into the radio buttons, then fills the folder list. Every database method uses that
' connection, so each relies on Form_Load having opened it, and the Closed handler closes it.
' Adding or removing a folder writes to the database at once and then refills the bound list.
' Saving the radio choices happens only on Apply.
Imports System.Data.OleDb

Public Class frmPreferences

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Put into the connection string in Form_Load.
    ''' </summary>
    Private Const STR_APPPASS As String = "DB_PASSWORD_PLACEHOLDER"
    Private strDBConn As String = ""
    ''' <summary>
    ''' Every query and command shares this connection. It starts with an empty connection string
    ''' and is given the real one, then opened, only in Form_Load.
    ''' </summary>
    Private objConn As New OleDbConnection(strDBConn)
    ''' <summary>
    ''' Holds the MediaLocations table that the list box is bound to. Row order here matches list
    ''' index order.
    ''' </summary>
    Private dsMediaLocations As New DataSet

    Private Sub UpdateMediaLocationsList()
        Try
            ' On the first call the table does not exist yet, so Tables returns Nothing and Clear
            ' throws, which the empty Catch ignores. Clearing first matters because Fill adds rows
            ' to an existing table, so without it every refresh would repeat the old entries.
            dsMediaLocations.Tables("MediaLocations").Clear()
        Catch ex As Exception

        End Try
        ' DISTINCT shows a path once even if it was stored twice. For example, two rows holding
        ' "C:\Music" give one list entry.
        Dim da As New OleDbDataAdapter("SELECT DISTINCT MediaLocation FROM MediaLocations", objConn)
        da.Fill(dsMediaLocations, "MediaLocations")
        lbxMediaLocations.DataSource = dsMediaLocations.Tables("MediaLocations")
        lbxMediaLocations.DisplayMember = "MediaLocation"
    End Sub

    ''' <summary>
    ''' The value is trimmed before it is stored. OLE DB binds "?" markers by position, so the
    ''' parameter name does not matter.
    ''' </summary>
    Private Sub AddMediaLocation(ByRef strMediaLocation As String)
        Dim cmd As OleDbCommand = objConn.CreateCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "INSERT INTO MediaLocations(MediaLocation) VALUES(?)"
        cmd.Parameters.AddWithValue("@MediaLocation", Trim(strMediaLocation))
        cmd.ExecuteNonQuery()
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Deletes every row equal to the trimmed value, so duplicate copies of a path are all removed
    ''' together.
    ''' </summary>
    Private Sub RemoveMediaLocation(ByRef strMediaLocation As String)
        Dim cmd As OleDbCommand = objConn.CreateCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "DELETE FROM MediaLocations WHERE MediaLocation = ?"
        cmd.Parameters.AddWithValue("@MediaLocation", Trim(strMediaLocation))
        cmd.ExecuteNonQuery()
        cmd = Nothing
    End Sub

    Private Sub btnPrefsMLBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrefsMLBrowse.Click
        objBrowser.Description = "Show me where to find media files..."
        objBrowser.ShowNewFolderButton = False

        ' Cancel and None do nothing. Any other result adds the chosen path, provided it is not
        ' empty.
        Select Case objBrowser.ShowDialog
            Case DialogResult.Cancel
            Case DialogResult.None
            Case Else
                If objBrowser.SelectedPath <> "" Then
                    If lbxMediaLocations.Items.IndexOf(objBrowser.SelectedPath) = -1 Then
                        AddMediaLocation(objBrowser.SelectedPath)
                        ' Clearing the path means the next browse opens with no folder selected.
                        objBrowser.SelectedPath = ""
                        UpdateMediaLocationsList()
                    End If
                End If
        End Select
    End Sub

    Private Sub btnPrefsMLDelLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrefsMLDelLoc.Click
        If lbxMediaLocations.SelectedIndex <> -1 Then
            ' Only Yes goes on to delete. No and Cancel both leave the list unchanged.
            Select Case MsgBox("Are you sure you want to remove this media location?", MsgBoxStyle.YesNoCancel, "Well?")
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                Case Else
                    ' Uses the list index as the row index in the bound table, reading column 0,
                    ' which is MediaLocation. For example, selecting the third entry removes the
                    ' value of Rows(2).
                    RemoveMediaLocation(dsMediaLocations.Tables("MediaLocations").Rows(lbxMediaLocations.SelectedIndex)(0))
                    UpdateMediaLocationsList()
                    MsgBox("The media location has been removed.", MsgBoxStyle.OKOnly, "Cool!")
            End Select
        End If
    End Sub

    Private Sub SavePreferences()
        Dim prefsCMD As OleDbCommand = objConn.CreateCommand()
        Dim strSortByDefault As String
        Dim strShuffleOnByDefault As String

        ' Album is checked first, then Artist. Anything else, including no button checked, saves
        ' "SONG".
        If radSortByAlbum.Checked = True Then
            strSortByDefault = "ALBUM"
        ElseIf radSortByArtist.Checked = True Then
            strSortByDefault = "ARTIST"
        Else
            strSortByDefault = "SONG"
        End If

        ' Shuffle is saved as "1" unless No is checked. For example, an empty Preferences table
        ' leaves both unchecked, and Apply then saves "1" in the row it adds.
        If radShuffleDefaultNo.Checked = True Then
            strShuffleOnByDefault = "0"
        Else
            strShuffleOnByDefault = "1"
        End If

        prefsCMD.CommandType = CommandType.Text
        ' With no WHERE clause this sets every Preferences row. LoadPreferences reads only the
        ' first one. An empty table gets its row here, so that the values are still saved.
        prefsCMD.CommandText = "UPDATE Preferences SET SortByDefault = '" & strSortByDefault & _
        "', ShuffleOnByDefault = '" & strShuffleOnByDefault & "';"
        If prefsCMD.ExecuteNonQuery() = 0 Then
            ' This branch runs when the UPDATE affected zero rows. Parameters are added only here
            ' because the UPDATE text has no markers. Their order must match the column list.
            prefsCMD.CommandText = "INSERT INTO Preferences(SortByDefault, ShuffleOnByDefault) VALUES(?, ?)"
            prefsCMD.Parameters.AddWithValue("@SortByDefault", strSortByDefault)
            prefsCMD.Parameters.AddWithValue("@ShuffleOnByDefault", strShuffleOnByDefault)
            prefsCMD.ExecuteNonQuery()
        End If
        prefsCMD = Nothing
    End Sub

    Private Sub LoadPreferences()
        Dim prefsCMD As OleDbCommand = objConn.CreateCommand()
        prefsCMD.CommandType = CommandType.Text
        ' Only the first row is read, whatever number of rows the table holds.
        prefsCMD.CommandText = "SELECT TOP 1 * FROM Preferences"
        Dim prefsRDR As OleDbDataReader = prefsCMD.ExecuteReader()
        Dim strSortByDefault As String
        Dim strShuffleOnByDefault As String

        ' With an empty table, the radio buttons keep whatever state they had when the form was
        ' built.
        If prefsRDR.HasRows = True Then
            prefsRDR.Read()
            ' Convert.ToString turns a database null into an empty string. ToUpper makes the match
            ' ignore case, so "album" selects Album. Empty or unknown values fall back to Artist.
            strSortByDefault = Convert.ToString(prefsRDR.Item("SortByDefault")).ToUpper
            If strSortByDefault = "ALBUM" Then
                radSortByAlbum.Checked = True
            ElseIf strSortByDefault = "ARTIST" Then
                radSortByArtist.Checked = True
            ElseIf strSortByDefault = "SONG" Then
                radSortBySong.Checked = True
            Else
                radSortByArtist.Checked = True
            End If

            strShuffleOnByDefault = Convert.ToString(prefsRDR.Item("ShuffleOnByDefault")).ToUpper
            ' Only "1" means Yes. "0", an empty value or any other text selects No.
            If strShuffleOnByDefault = "1" Then
                radShuffleDefaultNo.Checked = False
                radShuffleDefaultYes.Checked = True
            Else
                radShuffleDefaultYes.Checked = False
                radShuffleDefaultNo.Checked = True
            End If
        End If

        prefsRDR.Close()
        prefsRDR = Nothing
        prefsCMD = Nothing
    End Sub

    ''' <summary>
    ''' The order is fixed: the connection string must be set before Open, and both loads need the
    ''' connection already open.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        strDBConn = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Jet OLEDB:Database Password=" & STR_APPPASS & ";" & _
        "Data Source=" & Application.StartupPath & "\carTunesDB.mdb;"

        objConn.ConnectionString = strDBConn
        objConn.Open()
        LoadPreferences()
        UpdateMediaLocationsList()
    End Sub

    ''' <summary>
    ''' The connection is closed here, so none of the database methods work after the form has
    ''' closed.
    ''' </summary>
    Private Sub frmPreferences_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        objConn.Close()
        dsMediaLocations = Nothing
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Each sort button unchecks the other two. Setting them to False raises their own
    ''' CheckedChanged, but those handlers act only when checked, so the calls do not loop.
    ''' </summary>
    Private Sub radSortByAlbum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSortByAlbum.CheckedChanged
        If radSortByAlbum.Checked = True Then
            radSortBySong.Checked = False
            radSortByArtist.Checked = False
        End If
    End Sub

    Private Sub radSortByArtist_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSortByArtist.CheckedChanged
        If radSortByArtist.Checked = True Then
            radSortByAlbum.Checked = False
            radSortBySong.Checked = False
        End If
    End Sub

    Private Sub radSortBySong_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSortBySong.CheckedChanged
        If radSortBySong.Checked = True Then
            radSortByArtist.Checked = False
            radSortByAlbum.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The two shuffle buttons keep each other exclusive in the same way as the sort buttons.
    ''' </summary>
    Private Sub radShuffleDefaultYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radShuffleDefaultYes.CheckedChanged
        If radShuffleDefaultYes.Checked = True Then
            radShuffleDefaultNo.Checked = False
        End If
    End Sub

    Private Sub radShuffleDefaultNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radShuffleDefaultNo.CheckedChanged
        If radShuffleDefaultNo.Checked = True Then
            radShuffleDefaultYes.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Both Apply handlers do the same thing: save, confirm, then close, which runs the Closed
    ''' handler and closes the connection.
    ''' </summary>
    Private Sub cmdApplyPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyPage1.Click
        Call SavePreferences()
        MsgBox("Preferences updated!", MsgBoxStyle.Information, "Cool!")
        Me.Close()
    End Sub

    Private Sub cmdApplyPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyPage2.Click
        Call SavePreferences()
        MsgBox("Preferences updated!", MsgBoxStyle.Information, "Cool!")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without saving the radio choices. Folder additions and removals are already written
    ''' and stay in the database.
    ''' </summary>
    Private Sub cmdCancelPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelPage1.Click
        Me.Close()

    End Sub

    Private Sub cmdCancelPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelPage2.Click
        Me.Close()

    End Sub
End Class
