Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdAbout As System.Windows.Forms.Button
    Friend WithEvents cmdPlaySong As System.Windows.Forms.Button
    Friend WithEvents cmdPreferences As System.Windows.Forms.Button
    Friend WithEvents btnShuffle As System.Windows.Forms.Button
    Friend WithEvents lblStatusDetails As System.Windows.Forms.Label
    Friend WithEvents cmdPauseSong As System.Windows.Forms.Button
    Friend WithEvents ctlFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdSync As System.Windows.Forms.Button
    Friend WithEvents cmdRandomize As System.Windows.Forms.Button
    Friend WithEvents cmdPlayJustThisArtist As System.Windows.Forms.Button
    Friend WithEvents ctlWMP As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents btnSortByAlbum As System.Windows.Forms.Button
    Friend WithEvents cmdPlayJustThisAlbum As System.Windows.Forms.Button
    Friend WithEvents cmdStopSong As System.Windows.Forms.Button
    Friend WithEvents lblSyncMessage As System.Windows.Forms.Label
    Friend WithEvents ctlTimer As System.Windows.Forms.Timer
    Friend WithEvents cmdRestartSong As System.Windows.Forms.Button
    Friend WithEvents cmdPlayJustThisClear As System.Windows.Forms.Button
    Friend WithEvents lbxSongs As System.Windows.Forms.ListBox
    Friend WithEvents btnSortBySong As System.Windows.Forms.Button
    Friend WithEvents btnSortByArtist As System.Windows.Forms.Button
    Friend WithEvents lblStatusHeader As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.cmdPlaySong = New System.Windows.Forms.Button()
        Me.cmdStopSong = New System.Windows.Forms.Button()
        Me.cmdRestartSong = New System.Windows.Forms.Button()
        Me.cmdSync = New System.Windows.Forms.Button()
        Me.cmdAbout = New System.Windows.Forms.Button()
        Me.lblStatusHeader = New System.Windows.Forms.Label()
        Me.lblStatusDetails = New System.Windows.Forms.Label()
        Me.ctlWMP = New AxWMPLib.AxWindowsMediaPlayer()
        Me.btnSortByArtist = New System.Windows.Forms.Button()
        Me.btnSortBySong = New System.Windows.Forms.Button()
        Me.btnSortByAlbum = New System.Windows.Forms.Button()
        Me.cmdPauseSong = New System.Windows.Forms.Button()
        Me.cmdPlayJustThisArtist = New System.Windows.Forms.Button()
        Me.cmdPlayJustThisAlbum = New System.Windows.Forms.Button()
        Me.cmdPlayJustThisClear = New System.Windows.Forms.Button()
        Me.ctlFolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblSyncMessage = New System.Windows.Forms.Label()
        Me.lbxSongs = New System.Windows.Forms.ListBox()
        Me.cmdRandomize = New System.Windows.Forms.Button()
        Me.btnShuffle = New System.Windows.Forms.Button()
        Me.cmdPreferences = New System.Windows.Forms.Button()
        CType(Me.ctlWMP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdPlaySong
        '
        Me.cmdPlaySong.BackgroundImage = CType(resources.GetObject("cmdPlaySong.BackgroundImage"), System.Drawing.Image)
        Me.cmdPlaySong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPlaySong.Location = New System.Drawing.Point(664, 8)
        Me.cmdPlaySong.Name = "cmdPlaySong"
        Me.cmdPlaySong.Size = New System.Drawing.Size(100, 40)
        Me.cmdPlaySong.TabIndex = 1
        '
        'cmdStopSong
        '
        Me.cmdStopSong.BackgroundImage = CType(resources.GetObject("cmdStopSong.BackgroundImage"), System.Drawing.Image)
        Me.cmdStopSong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdStopSong.Location = New System.Drawing.Point(664, 104)
        Me.cmdStopSong.Name = "cmdStopSong"
        Me.cmdStopSong.Size = New System.Drawing.Size(100, 40)
        Me.cmdStopSong.TabIndex = 3
        '
        'cmdRestartSong
        '
        Me.cmdRestartSong.BackgroundImage = CType(resources.GetObject("cmdRestartSong.BackgroundImage"), System.Drawing.Image)
        Me.cmdRestartSong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRestartSong.Location = New System.Drawing.Point(664, 152)
        Me.cmdRestartSong.Name = "cmdRestartSong"
        Me.cmdRestartSong.Size = New System.Drawing.Size(100, 40)
        Me.cmdRestartSong.TabIndex = 4
        '
        'cmdSync
        '
        Me.cmdSync.BackgroundImage = CType(resources.GetObject("cmdSync.BackgroundImage"), System.Drawing.Image)
        Me.cmdSync.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSync.Location = New System.Drawing.Point(664, 200)
        Me.cmdSync.Name = "cmdSync"
        Me.cmdSync.Size = New System.Drawing.Size(100, 40)
        Me.cmdSync.TabIndex = 5
        '
        'cmdAbout
        '
        Me.cmdAbout.BackgroundImage = CType(resources.GetObject("cmdAbout.BackgroundImage"), System.Drawing.Image)
        Me.cmdAbout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAbout.Location = New System.Drawing.Point(664, 296)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(100, 40)
        Me.cmdAbout.TabIndex = 8
        '
        'lblStatusHeader
        '
        Me.lblStatusHeader.BackColor = System.Drawing.Color.Black
        Me.lblStatusHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatusHeader.ForeColor = System.Drawing.Color.Yellow
        Me.lblStatusHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblStatusHeader.Name = "lblStatusHeader"
        Me.lblStatusHeader.Size = New System.Drawing.Size(648, 24)
        Me.lblStatusHeader.TabIndex = 9
        '
        'lblStatusDetails
        '
        Me.lblStatusDetails.BackColor = System.Drawing.Color.Black
        Me.lblStatusDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatusDetails.ForeColor = System.Drawing.Color.Yellow
        Me.lblStatusDetails.Location = New System.Drawing.Point(8, 32)
        Me.lblStatusDetails.Name = "lblStatusDetails"
        Me.lblStatusDetails.Size = New System.Drawing.Size(648, 24)
        Me.lblStatusDetails.TabIndex = 10
        '
        'ctlWMP
        '
        Me.ctlWMP.Enabled = True
        Me.ctlWMP.Location = New System.Drawing.Point(376, 272)
        Me.ctlWMP.Name = "ctlWMP"
        Me.ctlWMP.OcxState = CType(resources.GetObject("ctlWMP.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlWMP.Size = New System.Drawing.Size(248, 144)
        Me.ctlWMP.TabIndex = 11
        '
        'btnSortByArtist
        '
        Me.btnSortByArtist.BackgroundImage = CType(resources.GetObject("btnSortByArtist.BackgroundImage"), System.Drawing.Image)
        Me.btnSortByArtist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSortByArtist.Location = New System.Drawing.Point(40, 280)
        Me.btnSortByArtist.Name = "btnSortByArtist"
        Me.btnSortByArtist.Size = New System.Drawing.Size(100, 40)
        Me.btnSortByArtist.TabIndex = 13
        '
        'btnSortBySong
        '
        Me.btnSortBySong.BackgroundImage = CType(resources.GetObject("btnSortBySong.BackgroundImage"), System.Drawing.Image)
        Me.btnSortBySong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSortBySong.Location = New System.Drawing.Point(144, 280)
        Me.btnSortBySong.Name = "btnSortBySong"
        Me.btnSortBySong.Size = New System.Drawing.Size(100, 40)
        Me.btnSortBySong.TabIndex = 14
        '
        'btnSortByAlbum
        '
        Me.btnSortByAlbum.BackgroundImage = CType(resources.GetObject("btnSortByAlbum.BackgroundImage"), System.Drawing.Image)
        Me.btnSortByAlbum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSortByAlbum.Location = New System.Drawing.Point(248, 280)
        Me.btnSortByAlbum.Name = "btnSortByAlbum"
        Me.btnSortByAlbum.Size = New System.Drawing.Size(100, 40)
        Me.btnSortByAlbum.TabIndex = 15
        '
        'cmdPauseSong
        '
        Me.cmdPauseSong.BackgroundImage = CType(resources.GetObject("cmdPauseSong.BackgroundImage"), System.Drawing.Image)
        Me.cmdPauseSong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPauseSong.Location = New System.Drawing.Point(664, 56)
        Me.cmdPauseSong.Name = "cmdPauseSong"
        Me.cmdPauseSong.Size = New System.Drawing.Size(100, 40)
        Me.cmdPauseSong.TabIndex = 16
        '
        'cmdPlayJustThisArtist
        '
        Me.cmdPlayJustThisArtist.BackgroundImage = CType(resources.GetObject("cmdPlayJustThisArtist.BackgroundImage"), System.Drawing.Image)
        Me.cmdPlayJustThisArtist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPlayJustThisArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdPlayJustThisArtist.Location = New System.Drawing.Point(40, 328)
        Me.cmdPlayJustThisArtist.Name = "cmdPlayJustThisArtist"
        Me.cmdPlayJustThisArtist.Size = New System.Drawing.Size(100, 40)
        Me.cmdPlayJustThisArtist.TabIndex = 18
        '
        'cmdPlayJustThisAlbum
        '
        Me.cmdPlayJustThisAlbum.BackgroundImage = CType(resources.GetObject("cmdPlayJustThisAlbum.BackgroundImage"), System.Drawing.Image)
        Me.cmdPlayJustThisAlbum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPlayJustThisAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdPlayJustThisAlbum.Location = New System.Drawing.Point(144, 328)
        Me.cmdPlayJustThisAlbum.Name = "cmdPlayJustThisAlbum"
        Me.cmdPlayJustThisAlbum.Size = New System.Drawing.Size(100, 40)
        Me.cmdPlayJustThisAlbum.TabIndex = 19
        '
        'cmdPlayJustThisClear
        '
        Me.cmdPlayJustThisClear.BackgroundImage = CType(resources.GetObject("cmdPlayJustThisClear.BackgroundImage"), System.Drawing.Image)
        Me.cmdPlayJustThisClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPlayJustThisClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdPlayJustThisClear.Location = New System.Drawing.Point(248, 328)
        Me.cmdPlayJustThisClear.Name = "cmdPlayJustThisClear"
        Me.cmdPlayJustThisClear.Size = New System.Drawing.Size(100, 40)
        Me.cmdPlayJustThisClear.TabIndex = 20
        '
        'ctlFolderBrowser
        '
        Me.ctlFolderBrowser.Description = "Select the folder that holds all your music."
        Me.ctlFolderBrowser.ShowNewFolderButton = False
        '
        'ctlTimer
        '
        Me.ctlTimer.Interval = 1000
        '
        'lblSyncMessage
        '
        Me.lblSyncMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblSyncMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyncMessage.Font = New System.Drawing.Font("Comic Sans MS", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSyncMessage.ForeColor = System.Drawing.Color.Beige
        Me.lblSyncMessage.Location = New System.Drawing.Point(56, 144)
        Me.lblSyncMessage.Name = "lblSyncMessage"
        Me.lblSyncMessage.Size = New System.Drawing.Size(552, 56)
        Me.lblSyncMessage.TabIndex = 21
        Me.lblSyncMessage.Text = "Searching for songs... please wait..."
        Me.lblSyncMessage.Visible = False
        '
        'lbxSongs
        '
        Me.lbxSongs.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lbxSongs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbxSongs.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbxSongs.ItemHeight = 23
        Me.lbxSongs.Location = New System.Drawing.Point(8, 56)
        Me.lbxSongs.Name = "lbxSongs"
        Me.lbxSongs.Size = New System.Drawing.Size(648, 209)
        Me.lbxSongs.TabIndex = 22
        '
        'cmdRandomize
        '
        Me.cmdRandomize.BackColor = System.Drawing.Color.Black
        Me.cmdRandomize.BackgroundImage = CType(resources.GetObject("cmdRandomize.BackgroundImage"), System.Drawing.Image)
        Me.cmdRandomize.Location = New System.Drawing.Point(40, 376)
        Me.cmdRandomize.Name = "cmdRandomize"
        Me.cmdRandomize.Size = New System.Drawing.Size(100, 40)
        Me.cmdRandomize.TabIndex = 23
        '
        'btnShuffle
        '
        Me.btnShuffle.BackColor = System.Drawing.Color.Black
        Me.btnShuffle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShuffle.ForeColor = System.Drawing.Color.Yellow
        Me.btnShuffle.Location = New System.Drawing.Point(152, 376)
        Me.btnShuffle.Name = "btnShuffle"
        Me.btnShuffle.Size = New System.Drawing.Size(192, 40)
        Me.btnShuffle.TabIndex = 24
        Me.btnShuffle.Text = "Shuffle OFF"
        '
        'cmdPreferences
        '
        Me.cmdPreferences.BackColor = System.Drawing.Color.Black
        Me.cmdPreferences.ForeColor = System.Drawing.Color.Yellow
        Me.cmdPreferences.Location = New System.Drawing.Point(664, 392)
        Me.cmdPreferences.Name = "cmdPreferences"
        Me.cmdPreferences.Size = New System.Drawing.Size(96, 23)
        Me.cmdPreferences.TabIndex = 25
        Me.cmdPreferences.Text = "Preferences"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(772, 424)
        Me.Controls.Add(Me.cmdPreferences)
        Me.Controls.Add(Me.btnShuffle)
        Me.Controls.Add(Me.cmdRandomize)
        Me.Controls.Add(Me.lbxSongs)
        Me.Controls.Add(Me.lblSyncMessage)
        Me.Controls.Add(Me.cmdPlayJustThisClear)
        Me.Controls.Add(Me.cmdPlayJustThisAlbum)
        Me.Controls.Add(Me.cmdPlayJustThisArtist)
        Me.Controls.Add(Me.cmdPauseSong)
        Me.Controls.Add(Me.btnSortByAlbum)
        Me.Controls.Add(Me.btnSortBySong)
        Me.Controls.Add(Me.btnSortByArtist)
        Me.Controls.Add(Me.ctlWMP)
        Me.Controls.Add(Me.lblStatusDetails)
        Me.Controls.Add(Me.lblStatusHeader)
        Me.Controls.Add(Me.cmdAbout)
        Me.Controls.Add(Me.cmdSync)
        Me.Controls.Add(Me.cmdRestartSong)
        Me.Controls.Add(Me.cmdStopSong)
        Me.Controls.Add(Me.cmdPlaySong)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "carTunes by Alex Sample"
        CType(Me.ctlWMP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
