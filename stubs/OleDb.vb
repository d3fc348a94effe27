' Stand-in for the Jet OLE DB provider, which this machine lacks: only the members that Form1 and
' frmPreferences call, handing the work to SQLite through Mono.Data.Sqlite. The given Jet SQL runs
' as written; TOP n and + joining text are turned into SQLite's LIMIT n and ||.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend objSqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strConnectionString As String)
            ConnectionString = strConnectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If objSqlite Is Nothing Then Return ConnectionState.Closed
                Return objSqlite.State
            End Get
        End Property

        ''' <summary>
        ''' Opens the file named by Data Source; like Jet, a missing file is an error.
        ''' </summary>
        Public Sub Open()
            Dim objBuilder As New DbConnectionStringBuilder()
            objBuilder.ConnectionString = ConnectionString
            Dim strFile As String = Convert.ToString(objBuilder("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(strFile) Then
                Throw New FileNotFoundException("Could not find file '" & strFile & "'.", strFile)
            End If
            objSqlite = New SqliteConnection("Data Source=" & strFile)
            objSqlite.Open()
        End Sub

        Public Sub Close()
            If objSqlite IsNot Nothing Then objSqlite.Close()
            objSqlite = Nothing
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        ''' <summary>
        ''' As in OLE DB, ? placeholders are bound by position: the name is not used.
        ''' </summary>
        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            Add(objValue)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandType As CommandType
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal objConnection As OleDbConnection)
            CommandText = strSQL
            Connection = objConnection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return ToSqlite().ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Reads every row at once, so the reader holds no lock on the file once it is returned.
        ''' </summary>
        Public Function ExecuteReader() As OleDbDataReader
            Dim objTable As New DataTable
            Using objReader As SqliteDataReader = ToSqlite().ExecuteReader()
                objTable.Load(objReader)
            End Using
            Return New OleDbDataReader(objTable)
        End Function

        Friend Function ToSqlite() As SqliteCommand
            Dim strSQL As String = CommandText
            ' Jet's SELECT TOP n ... becomes SELECT ... LIMIT n
            Dim objTop As Match = Regex.Match(strSQL, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If objTop.Success Then strSQL = "SELECT " & objTop.Groups(2).Value & " LIMIT " & objTop.Groups(1).Value
            ' Jet's + joining text becomes ||, leaving quoted text as it is
            strSQL = Regex.Replace(strSQL, "'[^']*'|\+", Function(objMatch As Match) IIf(objMatch.Value = "+", "||", objMatch.Value))

            Dim objCmd As New SqliteCommand(strSQL, Connection.objSqlite)
            For Each objValue As Object In Parameters
                objCmd.Parameters.Add(New SqliteParameter With {.Value = objValue})
            Next
            Return objCmd
        End Function
    End Class

    Public Class OleDbDataReader
        Private objTable As DataTable
        Private intRow As Integer = -1

        Friend Sub New(ByVal objRows As DataTable)
            objTable = objRows
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return objTable.Rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            intRow += 1
            Return intRow < objTable.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Return objTable.Rows(intRow)(strName)
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private objCommand As OleDbCommand

        Public Sub New(ByVal strSQL As String, ByVal objConnection As OleDbConnection)
            objCommand = New OleDbCommand(strSQL, objConnection)
        End Sub

        ''' <summary>
        ''' With a connection string the adapter opens and closes its own connection.
        ''' </summary>
        Public Sub New(ByVal strSQL As String, ByVal strConnectionString As String)
            Me.New(strSQL, New OleDbConnection(strConnectionString))
        End Sub

        Public Function Fill(ByVal objDataSet As DataSet, ByVal strTable As String) As Integer
            Return Fill(objDataSet, 0, 0, strTable)
        End Function

        Public Function Fill(ByVal objDataSet As DataSet, ByVal intStart As Integer, ByVal intMax As Integer, ByVal strTable As String) As Integer
            Dim blnOpened As Boolean = objCommand.Connection.State = ConnectionState.Closed
            If blnOpened Then objCommand.Connection.Open()
            Try
                Return New SqliteDataAdapter(objCommand.ToSqlite()).Fill(objDataSet, intStart, intMax, strTable)
            Finally
                If blnOpened Then objCommand.Connection.Close()
            End Try
        End Function
    End Class

End Namespace
