Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the program's forms on a carTunesDB.mdb made from the schema in Application.StartupPath,
''' and answers their message boxes and folder browser as a user would.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected strMusicDir As String = Path.Combine(Path.GetTempPath(), "CarTunesTestMusic")
    ' Answers to the message boxes in the order they show; OK once the queue is empty.
    Protected objAnswers As New Queue(Of DialogResult)
    Protected lstMessages As New List(Of String)
    Private WithEvents objAnswerer As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        Dim strDBFile As String = Path.Combine(Application.StartupPath, "carTunesDB.mdb")
        If File.Exists(strDBFile) Then File.Delete(strDBFile)
        If Directory.Exists(strMusicDir) Then Directory.Delete(strMusicDir, True)
        Directory.CreateDirectory(strMusicDir)
        RunSQL(File.ReadAllText(Path.Combine(Application.StartupPath, "carTunesDB.sql")))
        objAnswerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            objForm.Close()
        Next
        objAnswerer.Dispose()
    End Sub

    Private Sub Run(ByVal strProgram As String, ByVal strArguments As String)
        Using objProcess As Process = Process.Start(New ProcessStartInfo(strProgram, strArguments) With {.UseShellExecute = False})
            objProcess.WaitForExit()
            Assert.Equal(0, objProcess.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' Runs SQL on the test's database, its ? bound to the values, and returns the rows it reads,
    ''' one a line with the columns joined by |.
    ''' </summary>
    Protected Function RunSQL(ByVal strSQL As String, ByVal ParamArray arrValues() As Object) As String
        Dim lstRows As New List(Of String)
        Using objConn As New SqliteConnection("Data Source=" & Path.Combine(Application.StartupPath, "carTunesDB.mdb"))
            objConn.Open()
            Dim objCmd As New SqliteCommand(strSQL, objConn)
            For Each objValue As Object In arrValues
                objCmd.Parameters.Add(New SqliteParameter With {.Value = objValue})
            Next
            Using objReader As SqliteDataReader = objCmd.ExecuteReader()
                While objReader.Read()
                    lstRows.Add(String.Join("|", Enumerable.Range(0, objReader.FieldCount).Select(Function(intColumn) objReader(intColumn))))
                End While
            End Using
        End Using
        Return String.Join(vbLf, lstRows)
    End Function

    Protected Sub AddSong(ByVal strArtist As String, ByVal strAlbum As String, ByVal strTitle As String, Optional ByVal strLocation As String = "")
        RunSQL("INSERT INTO Songs(Artist, Album, Title, Location) VALUES(?, ?, ?, ?)", strArtist, strAlbum, strTitle, strLocation)
    End Sub

    ''' <summary>
    ''' Makes a silent .mp3 or .wma file under the music folder with ffmpeg, tagged as a tagger does.
    ''' </summary>
    Protected Function MakeMusicFile(ByVal strRelativePath As String, ByVal strTitle As String, ByVal strArtist As String, ByVal strAlbum As String, Optional ByVal intSeconds As Integer = 30) As String
        Dim strFile As String = Path.Combine(strMusicDir, strRelativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        Run("ffmpeg", "-v error -f lavfi -i anullsrc=r=8000:cl=mono -t " & intSeconds & " """ & strFile & """")
        Using objFile As TagLib.File = TagLib.File.Create(strFile)
            objFile.Tag.Title = strTitle
            objFile.Tag.Performers = {strArtist}
            objFile.Tag.Album = strAlbum
            objFile.Tag.Composers = {"Composer"}
            objFile.Tag.Genres = {"Rock"}
            objFile.Tag.Comment = "Comment"
            objFile.Save()
        End Using
        Return strFile
    End Function

    ''' <summary>
    ''' Opens the main window as the program does, behind the trial notice.
    ''' </summary>
    Protected Function OpenMain() As Form1
        objAnswers.Enqueue(DialogResult.OK)
        Dim objForm As New Form1
        objForm.Show()
        Pump()
        Return objForm
    End Function

    Protected Function Find(ByVal objForm As Form, ByVal strName As String) As Control
        Return objForm.Controls.Find(strName, True)(0)
    End Function

    Protected Sub Click(ByVal objForm As Form, ByVal strName As String)
        CType(Find(objForm, strName), Button).PerformClick()
        Pump()
    End Sub

    Protected Function Items(ByVal objForm As Form, Optional ByVal strList As String = "lbxSongs") As String()
        Dim lbxList As ListBox = Find(objForm, strList)
        Return lbxList.Items.Cast(Of Object).Select(Function(objItem) lbxList.GetItemText(objItem)).ToArray()
    End Function

    Protected Function Selected(ByVal objForm As Form1) As Integer
        Return CType(Find(objForm, "lbxSongs"), ListBox).SelectedIndex
    End Function

    Protected Sub SelectRow(ByVal objForm As Form1, ByVal intRow As Integer)
        CType(Find(objForm, "lbxSongs"), ListBox).SelectedIndex = intRow
    End Sub

    ''' <summary>
    ''' The private member of a form, read as the form holds it.
    ''' </summary>
    Protected Function Member(ByVal objForm As Form, ByVal strName As String) As Object
        Return objForm.GetType().GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm)
    End Function

    Protected Function CallPrivate(ByVal objForm As Form, ByVal strName As String, ByVal ParamArray arrArguments() As Object) As Object
        Return objForm.GetType().GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForm, arrArguments)
    End Function

    ''' <summary>
    ''' Handles the form's events until the condition holds or the seconds have passed.
    ''' </summary>
    Protected Function WaitFor(ByVal objCondition As Func(Of Boolean), Optional ByVal dblSeconds As Double = 5) As Boolean
        Dim objClock As Stopwatch = Stopwatch.StartNew()
        While Not objCondition() And objClock.Elapsed.TotalSeconds < dblSeconds
            Pump()
            Thread.Sleep(20)
        End While
        Return objCondition()
    End Function

    Protected Sub Pump()
        Application.DoEvents()
    End Sub

    ' Answers the message box or folder browser that is showing: a message box with the next
    ' answer, the folder browser with OK on the folder set before it opened.
    Private Sub objAnswerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles objAnswerer.Tick
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If objForm.Visible And objForm.Modal Then
                Dim objText As FieldInfo = objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If objText Is Nothing Then
                    CType(objForm.Controls.Cast(Of Control).First(Function(objControl) objControl.Text = "OK"), Button).PerformClick()
                Else
                    lstMessages.Add(objText.GetValue(objForm))
                    objForm.DialogResult = If(objAnswers.Count > 0, objAnswers.Dequeue(), DialogResult.OK)
                End If
            End If
        Next
    End Sub
End Class
