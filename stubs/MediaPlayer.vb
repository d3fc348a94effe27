' Stand-in for the Windows Media Player control, which this machine lacks: only the members that
' Form1 and its designer use. It reads tags through TagLibSharp and keeps the play state and the
' place in the song by the clock, but renders no sound.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO

Namespace WMPLib

    Public Interface IWMPMedia
        ReadOnly Property name As String
        Function getItemInfo(ByVal strName As String) As String
    End Interface

    Friend Class WMPMedia
        Implements IWMPMedia

        Private objInfo As New Dictionary(Of String, String)
        Private strMediaName As String
        Friend dblSeconds As Double

        ''' <summary>
        ''' A tag that is absent, or a file that can't be read, gives "".
        ''' </summary>
        Friend Sub New(ByVal strPath As String)
            Try
                Dim objFile As TagLib.File = TagLib.File.Create(strPath)
                objInfo("Title") = objFile.Tag.Title
                objInfo("Author") = objFile.Tag.FirstPerformer
                objInfo("WM/AlbumTitle") = objFile.Tag.Album
                objInfo("WM/Composer") = objFile.Tag.FirstComposer
                objInfo("WM/Genre") = objFile.Tag.FirstGenre
                objInfo("Description") = objFile.Tag.Comment
                dblSeconds = objFile.Properties.Duration.TotalSeconds
                objFile.Dispose()
            Catch objEx As Exception
            End Try
            strMediaName = getItemInfo("Title")
            If strMediaName = "" Then strMediaName = Path.GetFileNameWithoutExtension(strPath)
        End Sub

        Public ReadOnly Property name As String Implements IWMPMedia.name
            Get
                Return strMediaName
            End Get
        End Property

        Public Function getItemInfo(ByVal strName As String) As String Implements IWMPMedia.getItemInfo
            Dim strValue As String = Nothing
            objInfo.TryGetValue(strName, strValue)
            Return If(strValue, "")
        End Function
    End Class

End Namespace

Namespace AxWMPLib

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer

        Public Sub New(ByVal intState As Integer)
            newState = intState
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Event PlayStateChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)

        Public Property OcxState As AxHost.State
        Public Property autoStart As Boolean = True
        Public ReadOnly Property currentMedia As WMPLib.IWMPMedia

        Private strURL As String = ""
        Private intPlayState As Integer = 0
        Private objClock As New Stopwatch
        Private WithEvents objTicker As New Timer With {.Interval = 100}

        ''' <summary>
        ''' The player's controls (play, pause, stop) are members of the control itself.
        ''' </summary>
        Public ReadOnly Property Ctlcontrols As AxWindowsMediaPlayer
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' The player's settings (autoStart) are members of the control itself.
        ''' </summary>
        Public ReadOnly Property settings As AxWindowsMediaPlayer
            Get
                Return Me
            End Get
        End Property

        Public Function newMedia(ByVal strPath As String) As WMPLib.IWMPMedia
            Return New WMPLib.WMPMedia(strPath)
        End Function

        ''' <summary>
        ''' Loads the file as currentMedia and plays it while autoStart is on; "" loads nothing.
        ''' </summary>
        Public Property URL As String
            Get
                Return strURL
            End Get
            Set(ByVal strValue As String)
                strURL = strValue
                If strValue = "" Then Exit Property
                objClock.Reset()
                SetPlayState(9)
                _currentMedia = New WMPLib.WMPMedia(strValue)
                If autoStart Then play()
            End Set
        End Property

        Public Sub play()
            If currentMedia Is Nothing Then Exit Sub
            objClock.Start()
            objTicker.Start()
            SetPlayState(3)
        End Sub

        Public Sub pause()
            If intPlayState <> 3 Then Exit Sub
            objClock.Stop()
            SetPlayState(2)
        End Sub

        Public Sub [stop]()
            If currentMedia Is Nothing Then Exit Sub
            objClock.Reset()
            SetPlayState(1)
        End Sub

        ' Runs on the form's thread: when the song's length has played, it ends and stops.
        Private Sub objTicker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles objTicker.Tick
            If intPlayState = 3 And objClock.Elapsed.TotalSeconds >= CType(currentMedia, WMPLib.WMPMedia).dblSeconds Then
                objClock.Reset()
                SetPlayState(8)
                SetPlayState(1)
            End If
        End Sub

        Private Sub SetPlayState(ByVal intState As Integer)
            If intState = intPlayState Then Exit Sub
            intPlayState = intState
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(intState))
        End Sub

        ' A disposed player stops with its clock.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            objTicker.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
