Partial Public Class frmPreferences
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
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabPrefsGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabPrefsMediaLocs As System.Windows.Forms.TabPage
    Friend WithEvents lbxMediaLocations As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPrefsMLBrowse As System.Windows.Forms.Button
    Friend WithEvents btnPrefsMLDelLoc As System.Windows.Forms.Button
    Friend WithEvents objBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdApplyPage1 As System.Windows.Forms.Button
    Friend WithEvents cmdApplyPage2 As System.Windows.Forms.Button
    Friend WithEvents cmdCancelPage2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radSortByArtist As System.Windows.Forms.RadioButton
    Friend WithEvents radSortByAlbum As System.Windows.Forms.RadioButton
    Friend WithEvents radSortBySong As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCancelPage1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents radShuffleDefaultYes As System.Windows.Forms.RadioButton
    Friend WithEvents radShuffleDefaultNo As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    
    'required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabPrefsGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.radSortBySong = New System.Windows.Forms.RadioButton
        Me.radSortByAlbum = New System.Windows.Forms.RadioButton
        Me.radSortByArtist = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdCancelPage1 = New System.Windows.Forms.Button
        Me.cmdApplyPage1 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.radShuffleDefaultNo = New System.Windows.Forms.RadioButton
        Me.radShuffleDefaultYes = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.tabPrefsMediaLocs = New System.Windows.Forms.TabPage
        Me.cmdCancelPage2 = New System.Windows.Forms.Button
        Me.cmdApplyPage2 = New System.Windows.Forms.Button
        Me.btnPrefsMLDelLoc = New System.Windows.Forms.Button
        Me.btnPrefsMLBrowse = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbxMediaLocations = New System.Windows.Forms.ListBox
        Me.objBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.TabControl1.SuspendLayout()
        Me.tabPrefsGeneral.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabPrefsMediaLocs.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabPrefsGeneral)
        Me.TabControl1.Controls.Add(Me.tabPrefsMediaLocs)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(528, 288)
        Me.TabControl1.TabIndex = 0
        '
        'tabPrefsGeneral
        '
        Me.tabPrefsGeneral.Controls.Add(Me.GroupBox2)
        Me.tabPrefsGeneral.Controls.Add(Me.cmdCancelPage1)
        Me.tabPrefsGeneral.Controls.Add(Me.cmdApplyPage1)
        Me.tabPrefsGeneral.Controls.Add(Me.GroupBox1)
        Me.tabPrefsGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabPrefsGeneral.Name = "tabPrefsGeneral"
        Me.tabPrefsGeneral.Size = New System.Drawing.Size(520, 262)
        Me.tabPrefsGeneral.TabIndex = 0
        Me.tabPrefsGeneral.Text = "General"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radSortBySong)
        Me.GroupBox2.Controls.Add(Me.radSortByAlbum)
        Me.GroupBox2.Controls.Add(Me.radSortByArtist)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 80)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Music Sorting"
        '
        'radSortBySong
        '
        Me.radSortBySong.Location = New System.Drawing.Point(376, 28)
        Me.radSortBySong.Name = "radSortBySong"
        Me.radSortBySong.Size = New System.Drawing.Size(72, 24)
        Me.radSortBySong.TabIndex = 9
        Me.radSortBySong.Text = "By Song"
        '
        'radSortByAlbum
        '
        Me.radSortByAlbum.Location = New System.Drawing.Point(296, 28)
        Me.radSortByAlbum.Name = "radSortByAlbum"
        Me.radSortByAlbum.Size = New System.Drawing.Size(72, 24)
        Me.radSortByAlbum.TabIndex = 8
        Me.radSortByAlbum.Text = "By Album"
        '
        'radSortByArtist
        '
        Me.radSortByArtist.Location = New System.Drawing.Point(224, 28)
        Me.radSortByArtist.Name = "radSortByArtist"
        Me.radSortByArtist.Size = New System.Drawing.Size(72, 24)
        Me.radSortByArtist.TabIndex = 7
        Me.radSortByArtist.Text = "By Artist"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Default item to sort by:"
        '
        'cmdCancelPage1
        '
        Me.cmdCancelPage1.Location = New System.Drawing.Point(352, 224)
        Me.cmdCancelPage1.Name = "cmdCancelPage1"
        Me.cmdCancelPage1.TabIndex = 9
        Me.cmdCancelPage1.Text = "Cancel"
        '
        'cmdApplyPage1
        '
        Me.cmdApplyPage1.Location = New System.Drawing.Point(432, 224)
        Me.cmdApplyPage1.Name = "cmdApplyPage1"
        Me.cmdApplyPage1.TabIndex = 8
        Me.cmdApplyPage1.Text = "Apply"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radShuffleDefaultNo)
        Me.GroupBox1.Controls.Add(Me.radShuffleDefaultYes)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(504, 100)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Shuffling"
        '
        'radShuffleDefaultNo
        '
        Me.radShuffleDefaultNo.Location = New System.Drawing.Point(336, 38)
        Me.radShuffleDefaultNo.Name = "radShuffleDefaultNo"
        Me.radShuffleDefaultNo.Size = New System.Drawing.Size(72, 24)
        Me.radShuffleDefaultNo.TabIndex = 10
        Me.radShuffleDefaultNo.Text = "No"
        '
        'radShuffleDefaultYes
        '
        Me.radShuffleDefaultYes.Location = New System.Drawing.Point(264, 38)
        Me.radShuffleDefaultYes.Name = "radShuffleDefaultYes"
        Me.radShuffleDefaultYes.Size = New System.Drawing.Size(72, 24)
        Me.radShuffleDefaultYes.TabIndex = 9
        Me.radShuffleDefaultYes.Text = "Yes"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(96, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Turn shuffle on by default?"
        '
        'tabPrefsMediaLocs
        '
        Me.tabPrefsMediaLocs.Controls.Add(Me.cmdCancelPage2)
        Me.tabPrefsMediaLocs.Controls.Add(Me.cmdApplyPage2)
        Me.tabPrefsMediaLocs.Controls.Add(Me.btnPrefsMLDelLoc)
        Me.tabPrefsMediaLocs.Controls.Add(Me.btnPrefsMLBrowse)
        Me.tabPrefsMediaLocs.Controls.Add(Me.Label1)
        Me.tabPrefsMediaLocs.Controls.Add(Me.lbxMediaLocations)
        Me.tabPrefsMediaLocs.Location = New System.Drawing.Point(4, 22)
        Me.tabPrefsMediaLocs.Name = "tabPrefsMediaLocs"
        Me.tabPrefsMediaLocs.Size = New System.Drawing.Size(520, 262)
        Me.tabPrefsMediaLocs.TabIndex = 1
        Me.tabPrefsMediaLocs.Text = "Media Locations"
        '
        'cmdCancelPage2
        '
        Me.cmdCancelPage2.Location = New System.Drawing.Point(352, 232)
        Me.cmdCancelPage2.Name = "cmdCancelPage2"
        Me.cmdCancelPage2.TabIndex = 5
        Me.cmdCancelPage2.Text = "Cancel"
        '
        'cmdApplyPage2
        '
        Me.cmdApplyPage2.Location = New System.Drawing.Point(432, 232)
        Me.cmdApplyPage2.Name = "cmdApplyPage2"
        Me.cmdApplyPage2.TabIndex = 4
        Me.cmdApplyPage2.Text = "Apply"
        '
        'btnPrefsMLDelLoc
        '
        Me.btnPrefsMLDelLoc.Location = New System.Drawing.Point(480, 72)
        Me.btnPrefsMLDelLoc.Name = "btnPrefsMLDelLoc"
        Me.btnPrefsMLDelLoc.Size = New System.Drawing.Size(32, 23)
        Me.btnPrefsMLDelLoc.TabIndex = 3
        Me.btnPrefsMLDelLoc.Text = "-"
        '
        'btnPrefsMLBrowse
        '
        Me.btnPrefsMLBrowse.Location = New System.Drawing.Point(480, 40)
        Me.btnPrefsMLBrowse.Name = "btnPrefsMLBrowse"
        Me.btnPrefsMLBrowse.Size = New System.Drawing.Size(32, 23)
        Me.btnPrefsMLBrowse.TabIndex = 2
        Me.btnPrefsMLBrowse.Text = "+"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(472, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "The following media locations have been saved for syncing. Locations that aren't " & _
            "available when you click Sync will not be synchronized."
        '
        'lbxMediaLocations
        '
        Me.lbxMediaLocations.Location = New System.Drawing.Point(8, 40)
        Me.lbxMediaLocations.Name = "lbxMediaLocations"
        Me.lbxMediaLocations.Size = New System.Drawing.Size(464, 186)
        Me.lbxMediaLocations.TabIndex = 0
        '
        'frmPreferences
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 286)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.Text = "CarTunes Preferences"
        Me.TabControl1.ResumeLayout(False)
        Me.tabPrefsGeneral.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tabPrefsMediaLocs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
