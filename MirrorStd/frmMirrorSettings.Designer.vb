Partial Class frmMirrorSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlMirrorSettings As System.Windows.Forms.Panel
    Friend WithEvents pnlMirSettingsBK As System.Windows.Forms.Panel
    Friend WithEvents lnkHelpWhatIsMirror As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents rbBackPathsRelative As System.Windows.Forms.RadioButton
    Friend WithEvents rbBackupPathsAbsolute As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpAutoReflec As System.Windows.Forms.GroupBox
    Friend WithEvents chAutoSun As System.Windows.Forms.CheckBox
    Friend WithEvents chAutoSat As System.Windows.Forms.CheckBox
    Friend WithEvents chAutoFri As System.Windows.Forms.CheckBox
    Friend WithEvents chAutoThu As System.Windows.Forms.CheckBox
    Friend WithEvents chAutoWed As System.Windows.Forms.CheckBox
    Friend WithEvents chAutoTue As System.Windows.Forms.CheckBox
    Friend WithEvents chAutoMon As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtAutoTimeOfDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents rbAutoBKAtTime As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nupAutoTimeInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbAutoBKInterval As System.Windows.Forms.RadioButton
    Friend WithEvents rbBackupAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rbBackupManual As System.Windows.Forms.RadioButton
    Friend WithEvents rbNamingDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbNamingNumber As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lnkHelpWhatIsReflec As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlMirSettingsGeneral As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtMirFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseMirLocation As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMirDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtMirName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlMirSettingsLocations As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseDest As System.Windows.Forms.Button
    Friend WithEvents txtPathDest As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseSource As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents lnkMirSetLoc As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkMirSetBK As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkMirSetGen As System.Windows.Forms.LinkLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbArcSettingsUse As System.Windows.Forms.CheckBox
    Friend WithEvents trbZipCompressionValue As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlMirSettingsArc As System.Windows.Forms.Panel
    Friend WithEvents lnkMirSetArc As System.Windows.Forms.LinkLabel
    Friend WithEvents rbAutoBKWhenChange As System.Windows.Forms.RadioButton
    Friend WithEvents lblArcInfo1 As System.Windows.Forms.Label
    Friend WithEvents lblArchInfo2 As System.Windows.Forms.Label
    Friend WithEvents ImageListMain As System.Windows.Forms.ImageList
    Friend WithEvents lnkHelpWhatIsMirror2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkHelpWhatIsReflec2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkExamplePreservePaths As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkExampleUseRelativePaths As System.Windows.Forms.LinkLabel
    Friend WithEvents picArchive As System.Windows.Forms.PictureBox
    Friend WithEvents picWhatWhere As System.Windows.Forms.PictureBox
    Friend WithEvents picHowWhen As System.Windows.Forms.PictureBox
    Friend WithEvents picGeneral As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnResetNumber As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents grpReflectionNaming As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMirrorSettings))
        Me.pnlMirrorSettings = New System.Windows.Forms.Panel
        Me.pnlMirSettingsGeneral = New System.Windows.Forms.Panel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtMirFileLocation = New System.Windows.Forms.TextBox
        Me.btnBrowseMirLocation = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtMirDesc = New System.Windows.Forms.TextBox
        Me.txtMirName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlMirSettingsBK = New System.Windows.Forms.Panel
        Me.lnkHelpWhatIsMirror = New System.Windows.Forms.LinkLabel
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lnkExampleUseRelativePaths = New System.Windows.Forms.LinkLabel
        Me.lnkExamplePreservePaths = New System.Windows.Forms.LinkLabel
        Me.Label22 = New System.Windows.Forms.Label
        Me.rbBackPathsRelative = New System.Windows.Forms.RadioButton
        Me.rbBackupPathsAbsolute = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.grpAutoReflec = New System.Windows.Forms.GroupBox
        Me.rbAutoBKWhenChange = New System.Windows.Forms.RadioButton
        Me.chAutoSun = New System.Windows.Forms.CheckBox
        Me.chAutoSat = New System.Windows.Forms.CheckBox
        Me.chAutoFri = New System.Windows.Forms.CheckBox
        Me.chAutoThu = New System.Windows.Forms.CheckBox
        Me.chAutoWed = New System.Windows.Forms.CheckBox
        Me.chAutoTue = New System.Windows.Forms.CheckBox
        Me.chAutoMon = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.dtAutoTimeOfDay = New System.Windows.Forms.DateTimePicker
        Me.rbAutoBKAtTime = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.nupAutoTimeInterval = New System.Windows.Forms.NumericUpDown
        Me.rbAutoBKInterval = New System.Windows.Forms.RadioButton
        Me.rbBackupAuto = New System.Windows.Forms.RadioButton
        Me.rbBackupManual = New System.Windows.Forms.RadioButton
        Me.grpReflectionNaming = New System.Windows.Forms.GroupBox
        Me.btnResetNumber = New System.Windows.Forms.Button
        Me.rbNamingDate = New System.Windows.Forms.RadioButton
        Me.rbNamingNumber = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lnkHelpWhatIsReflec = New System.Windows.Forms.LinkLabel
        Me.pnlMirSettingsLocations = New System.Windows.Forms.Panel
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lnkHelpWhatIsMirror2 = New System.Windows.Forms.LinkLabel
        Me.lnkHelpWhatIsReflec2 = New System.Windows.Forms.LinkLabel
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.btnBrowseDest = New System.Windows.Forms.Button
        Me.txtPathDest = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnBrowseSource = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.pnlMirSettingsArc = New System.Windows.Forms.Panel
        Me.lblArchInfo2 = New System.Windows.Forms.Label
        Me.lblArcInfo1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.trbZipCompressionValue = New System.Windows.Forms.TrackBar
        Me.chbArcSettingsUse = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.picArchive = New System.Windows.Forms.PictureBox
        Me.picWhatWhere = New System.Windows.Forms.PictureBox
        Me.picHowWhen = New System.Windows.Forms.PictureBox
        Me.picGeneral = New System.Windows.Forms.PictureBox
        Me.lnkMirSetArc = New System.Windows.Forms.LinkLabel
        Me.lnkMirSetLoc = New System.Windows.Forms.LinkLabel
        Me.lnkMirSetBK = New System.Windows.Forms.LinkLabel
        Me.lnkMirSetGen = New System.Windows.Forms.LinkLabel
        Me.ImageListMain = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.pnlMirrorSettings.SuspendLayout()
        Me.pnlMirSettingsGeneral.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlMirSettingsBK.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpAutoReflec.SuspendLayout()
        CType(Me.nupAutoTimeInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReflectionNaming.SuspendLayout()
        Me.pnlMirSettingsLocations.SuspendLayout()
        Me.pnlMirSettingsArc.SuspendLayout()
        CType(Me.trbZipCompressionValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMirrorSettings
        '
        Me.pnlMirrorSettings.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMirrorSettings.Controls.Add(Me.pnlMirSettingsGeneral)
        Me.pnlMirrorSettings.Controls.Add(Me.pnlMirSettingsLocations)
        Me.pnlMirrorSettings.Controls.Add(Me.pnlMirSettingsBK)
        Me.pnlMirrorSettings.Controls.Add(Me.pnlMirSettingsArc)
        Me.pnlMirrorSettings.Controls.Add(Me.btnCancel)
        Me.pnlMirrorSettings.Controls.Add(Me.btnOK)
        Me.pnlMirrorSettings.Controls.Add(Me.Panel8)
        Me.pnlMirrorSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMirrorSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlMirrorSettings.Name = "pnlMirrorSettings"
        Me.pnlMirrorSettings.Size = New System.Drawing.Size(604, 508)
        Me.pnlMirrorSettings.TabIndex = 0
        '
        'pnlMirSettingsGeneral
        '
        Me.pnlMirSettingsGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMirSettingsGeneral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMirSettingsGeneral.Controls.Add(Me.GroupBox4)
        Me.pnlMirSettingsGeneral.Controls.Add(Me.GroupBox1)
        Me.pnlMirSettingsGeneral.Controls.Add(Me.Label5)
        Me.pnlMirSettingsGeneral.DockPadding.All = 5
        Me.pnlMirSettingsGeneral.Location = New System.Drawing.Point(130, 10)
        Me.pnlMirSettingsGeneral.Name = "pnlMirSettingsGeneral"
        Me.pnlMirSettingsGeneral.Size = New System.Drawing.Size(463, 460)
        Me.pnlMirSettingsGeneral.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PictureBox3)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.txtMirFileLocation)
        Me.GroupBox4.Controls.Add(Me.btnBrowseMirLocation)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 165)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(425, 90)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Mirror File Name and Location"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(20, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 15)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Full Path:"
        '
        'txtMirFileLocation
        '
        Me.txtMirFileLocation.Location = New System.Drawing.Point(75, 25)
        Me.txtMirFileLocation.Name = "txtMirFileLocation"
        Me.txtMirFileLocation.ReadOnly = True
        Me.txtMirFileLocation.Size = New System.Drawing.Size(335, 20)
        Me.txtMirFileLocation.TabIndex = 11
        Me.txtMirFileLocation.Text = ""
        '
        'btnBrowseMirLocation
        '
        Me.btnBrowseMirLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowseMirLocation.Location = New System.Drawing.Point(315, 50)
        Me.btnBrowseMirLocation.Name = "btnBrowseMirLocation"
        Me.btnBrowseMirLocation.Size = New System.Drawing.Size(95, 25)
        Me.btnBrowseMirLocation.TabIndex = 0
        Me.btnBrowseMirLocation.Text = "Change..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtMirDesc)
        Me.GroupBox1.Controls.Add(Me.txtMirName)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(425, 120)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General Information"
        '
        'txtMirDesc
        '
        Me.txtMirDesc.Location = New System.Drawing.Point(75, 50)
        Me.txtMirDesc.MaxLength = 500
        Me.txtMirDesc.Multiline = True
        Me.txtMirDesc.Name = "txtMirDesc"
        Me.txtMirDesc.Size = New System.Drawing.Size(335, 55)
        Me.txtMirDesc.TabIndex = 1
        Me.txtMirDesc.Text = ""
        '
        'txtMirName
        '
        Me.txtMirName.Location = New System.Drawing.Point(75, 25)
        Me.txtMirName.MaxLength = 60
        Me.txtMirName.Name = "txtMirName"
        Me.txtMirName.Size = New System.Drawing.Size(335, 20)
        Me.txtMirName.TabIndex = 0
        Me.txtMirName.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Description:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(35, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Name:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label5.Location = New System.Drawing.Point(5, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(451, 25)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "General"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMirSettingsBK
        '
        Me.pnlMirSettingsBK.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMirSettingsBK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMirSettingsBK.Controls.Add(Me.lnkHelpWhatIsMirror)
        Me.pnlMirSettingsBK.Controls.Add(Me.GroupBox5)
        Me.pnlMirSettingsBK.Controls.Add(Me.GroupBox3)
        Me.pnlMirSettingsBK.Controls.Add(Me.grpReflectionNaming)
        Me.pnlMirSettingsBK.Controls.Add(Me.Label10)
        Me.pnlMirSettingsBK.Controls.Add(Me.lnkHelpWhatIsReflec)
        Me.pnlMirSettingsBK.DockPadding.All = 5
        Me.pnlMirSettingsBK.Location = New System.Drawing.Point(130, 10)
        Me.pnlMirSettingsBK.Name = "pnlMirSettingsBK"
        Me.pnlMirSettingsBK.Size = New System.Drawing.Size(463, 460)
        Me.pnlMirSettingsBK.TabIndex = 6
        '
        'lnkHelpWhatIsMirror
        '
        Me.lnkHelpWhatIsMirror.Image = CType(resources.GetObject("lnkHelpWhatIsMirror.Image"), System.Drawing.Image)
        Me.lnkHelpWhatIsMirror.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkHelpWhatIsMirror.Location = New System.Drawing.Point(155, 435)
        Me.lnkHelpWhatIsMirror.Name = "lnkHelpWhatIsMirror"
        Me.lnkHelpWhatIsMirror.Size = New System.Drawing.Size(110, 20)
        Me.lnkHelpWhatIsMirror.TabIndex = 14
        Me.lnkHelpWhatIsMirror.TabStop = True
        Me.lnkHelpWhatIsMirror.Text = "What is a Mirror?"
        Me.lnkHelpWhatIsMirror.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lnkHelpWhatIsMirror.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lnkExampleUseRelativePaths)
        Me.GroupBox5.Controls.Add(Me.lnkExamplePreservePaths)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.rbBackPathsRelative)
        Me.GroupBox5.Controls.Add(Me.rbBackupPathsAbsolute)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 340)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(440, 90)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "How to Reflect File/Folder Paths"
        '
        'lnkExampleUseRelativePaths
        '
        Me.lnkExampleUseRelativePaths.Location = New System.Drawing.Point(155, 60)
        Me.lnkExampleUseRelativePaths.Name = "lnkExampleUseRelativePaths"
        Me.lnkExampleUseRelativePaths.Size = New System.Drawing.Size(100, 20)
        Me.lnkExampleUseRelativePaths.TabIndex = 4
        Me.lnkExampleUseRelativePaths.TabStop = True
        Me.lnkExampleUseRelativePaths.Text = "Example"
        Me.lnkExampleUseRelativePaths.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkExamplePreservePaths
        '
        Me.lnkExamplePreservePaths.Location = New System.Drawing.Point(155, 40)
        Me.lnkExamplePreservePaths.Name = "lnkExamplePreservePaths"
        Me.lnkExamplePreservePaths.Size = New System.Drawing.Size(100, 20)
        Me.lnkExamplePreservePaths.TabIndex = 3
        Me.lnkExamplePreservePaths.TabStop = True
        Me.lnkExamplePreservePaths.Text = "Example"
        Me.lnkExamplePreservePaths.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(315, 20)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "In what manner should reflected files and folders be copied?"
        '
        'rbBackPathsRelative
        '
        Me.rbBackPathsRelative.Location = New System.Drawing.Point(15, 60)
        Me.rbBackPathsRelative.Name = "rbBackPathsRelative"
        Me.rbBackPathsRelative.Size = New System.Drawing.Size(115, 20)
        Me.rbBackPathsRelative.TabIndex = 1
        Me.rbBackPathsRelative.Text = "Use relative paths"
        '
        'rbBackupPathsAbsolute
        '
        Me.rbBackupPathsAbsolute.Location = New System.Drawing.Point(15, 40)
        Me.rbBackupPathsAbsolute.Name = "rbBackupPathsAbsolute"
        Me.rbBackupPathsAbsolute.Size = New System.Drawing.Size(150, 20)
        Me.rbBackupPathsAbsolute.TabIndex = 0
        Me.rbBackupPathsAbsolute.Text = "Preserve original paths"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.grpAutoReflec)
        Me.GroupBox3.Controls.Add(Me.rbBackupAuto)
        Me.GroupBox3.Controls.Add(Me.rbBackupManual)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 150)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 185)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "When to Reflect"
        '
        'grpAutoReflec
        '
        Me.grpAutoReflec.Controls.Add(Me.rbAutoBKWhenChange)
        Me.grpAutoReflec.Controls.Add(Me.chAutoSun)
        Me.grpAutoReflec.Controls.Add(Me.chAutoSat)
        Me.grpAutoReflec.Controls.Add(Me.chAutoFri)
        Me.grpAutoReflec.Controls.Add(Me.chAutoThu)
        Me.grpAutoReflec.Controls.Add(Me.chAutoWed)
        Me.grpAutoReflec.Controls.Add(Me.chAutoTue)
        Me.grpAutoReflec.Controls.Add(Me.chAutoMon)
        Me.grpAutoReflec.Controls.Add(Me.Label9)
        Me.grpAutoReflec.Controls.Add(Me.dtAutoTimeOfDay)
        Me.grpAutoReflec.Controls.Add(Me.rbAutoBKAtTime)
        Me.grpAutoReflec.Controls.Add(Me.Label11)
        Me.grpAutoReflec.Controls.Add(Me.nupAutoTimeInterval)
        Me.grpAutoReflec.Controls.Add(Me.rbAutoBKInterval)
        Me.grpAutoReflec.Location = New System.Drawing.Point(10, 45)
        Me.grpAutoReflec.Name = "grpAutoReflec"
        Me.grpAutoReflec.Size = New System.Drawing.Size(420, 130)
        Me.grpAutoReflec.TabIndex = 15
        Me.grpAutoReflec.TabStop = False
        Me.grpAutoReflec.Text = "Automatic Reflection"
        '
        'rbAutoBKWhenChange
        '
        Me.rbAutoBKWhenChange.Location = New System.Drawing.Point(10, 105)
        Me.rbAutoBKWhenChange.Name = "rbAutoBKWhenChange"
        Me.rbAutoBKWhenChange.Size = New System.Drawing.Size(395, 20)
        Me.rbAutoBKWhenChange.TabIndex = 4
        Me.rbAutoBKWhenChange.Text = "Continual Synchronization. Reflect only if selected content changes."
        '
        'chAutoSun
        '
        Me.chAutoSun.Location = New System.Drawing.Point(320, 80)
        Me.chAutoSun.Name = "chAutoSun"
        Me.chAutoSun.Size = New System.Drawing.Size(50, 15)
        Me.chAutoSun.TabIndex = 21
        Me.chAutoSun.Text = "Sun"
        '
        'chAutoSat
        '
        Me.chAutoSat.Location = New System.Drawing.Point(275, 80)
        Me.chAutoSat.Name = "chAutoSat"
        Me.chAutoSat.Size = New System.Drawing.Size(50, 15)
        Me.chAutoSat.TabIndex = 20
        Me.chAutoSat.Text = "Sat"
        '
        'chAutoFri
        '
        Me.chAutoFri.Location = New System.Drawing.Point(230, 80)
        Me.chAutoFri.Name = "chAutoFri"
        Me.chAutoFri.Size = New System.Drawing.Size(50, 15)
        Me.chAutoFri.TabIndex = 19
        Me.chAutoFri.Text = "Fri"
        '
        'chAutoThu
        '
        Me.chAutoThu.Location = New System.Drawing.Point(180, 80)
        Me.chAutoThu.Name = "chAutoThu"
        Me.chAutoThu.Size = New System.Drawing.Size(50, 15)
        Me.chAutoThu.TabIndex = 18
        Me.chAutoThu.Text = "Thu"
        '
        'chAutoWed
        '
        Me.chAutoWed.Location = New System.Drawing.Point(130, 80)
        Me.chAutoWed.Name = "chAutoWed"
        Me.chAutoWed.Size = New System.Drawing.Size(50, 15)
        Me.chAutoWed.TabIndex = 17
        Me.chAutoWed.Text = "Wed"
        '
        'chAutoTue
        '
        Me.chAutoTue.Location = New System.Drawing.Point(80, 80)
        Me.chAutoTue.Name = "chAutoTue"
        Me.chAutoTue.Size = New System.Drawing.Size(50, 15)
        Me.chAutoTue.TabIndex = 16
        Me.chAutoTue.Text = "Tue"
        '
        'chAutoMon
        '
        Me.chAutoMon.Location = New System.Drawing.Point(30, 80)
        Me.chAutoMon.Name = "chAutoMon"
        Me.chAutoMon.Size = New System.Drawing.Size(50, 15)
        Me.chAutoMon.TabIndex = 15
        Me.chAutoMon.Text = "Mon"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(150, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(180, 15)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "on the following days of the week."
        '
        'dtAutoTimeOfDay
        '
        Me.dtAutoTimeOfDay.CustomFormat = "HH:mm"
        Me.dtAutoTimeOfDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtAutoTimeOfDay.Location = New System.Drawing.Point(85, 50)
        Me.dtAutoTimeOfDay.Name = "dtAutoTimeOfDay"
        Me.dtAutoTimeOfDay.ShowUpDown = True
        Me.dtAutoTimeOfDay.Size = New System.Drawing.Size(60, 20)
        Me.dtAutoTimeOfDay.TabIndex = 3
        '
        'rbAutoBKAtTime
        '
        Me.rbAutoBKAtTime.Location = New System.Drawing.Point(10, 50)
        Me.rbAutoBKAtTime.Name = "rbAutoBKAtTime"
        Me.rbAutoBKAtTime.Size = New System.Drawing.Size(75, 20)
        Me.rbAutoBKAtTime.TabIndex = 2
        Me.rbAutoBKAtTime.Text = "Reflect at"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(150, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 15)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "minutes."
        '
        'nupAutoTimeInterval
        '
        Me.nupAutoTimeInterval.Location = New System.Drawing.Point(100, 20)
        Me.nupAutoTimeInterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nupAutoTimeInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nupAutoTimeInterval.Name = "nupAutoTimeInterval"
        Me.nupAutoTimeInterval.Size = New System.Drawing.Size(45, 20)
        Me.nupAutoTimeInterval.TabIndex = 1
        Me.nupAutoTimeInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nupAutoTimeInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbAutoBKInterval
        '
        Me.rbAutoBKInterval.Location = New System.Drawing.Point(10, 20)
        Me.rbAutoBKInterval.Name = "rbAutoBKInterval"
        Me.rbAutoBKInterval.Size = New System.Drawing.Size(90, 20)
        Me.rbAutoBKInterval.TabIndex = 0
        Me.rbAutoBKInterval.Text = "Reflect every"
        '
        'rbBackupAuto
        '
        Me.rbBackupAuto.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbBackupAuto.ImageIndex = 27
        Me.rbBackupAuto.Location = New System.Drawing.Point(185, 20)
        Me.rbBackupAuto.Name = "rbBackupAuto"
        Me.rbBackupAuto.Size = New System.Drawing.Size(140, 20)
        Me.rbBackupAuto.TabIndex = 1
        Me.rbBackupAuto.Text = "Automatic Reflection"
        '
        'rbBackupManual
        '
        Me.rbBackupManual.Checked = True
        Me.rbBackupManual.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbBackupManual.ImageIndex = 7
        Me.rbBackupManual.Location = New System.Drawing.Point(15, 20)
        Me.rbBackupManual.Name = "rbBackupManual"
        Me.rbBackupManual.Size = New System.Drawing.Size(140, 20)
        Me.rbBackupManual.TabIndex = 0
        Me.rbBackupManual.TabStop = True
        Me.rbBackupManual.Text = "Manual Reflection"
        '
        'grpReflectionNaming
        '
        Me.grpReflectionNaming.Controls.Add(Me.btnResetNumber)
        Me.grpReflectionNaming.Controls.Add(Me.rbNamingDate)
        Me.grpReflectionNaming.Controls.Add(Me.rbNamingNumber)
        Me.grpReflectionNaming.Controls.Add(Me.Label8)
        Me.grpReflectionNaming.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpReflectionNaming.Location = New System.Drawing.Point(10, 40)
        Me.grpReflectionNaming.Name = "grpReflectionNaming"
        Me.grpReflectionNaming.Size = New System.Drawing.Size(440, 105)
        Me.grpReflectionNaming.TabIndex = 0
        Me.grpReflectionNaming.TabStop = False
        Me.grpReflectionNaming.Text = "How to Name Reflections"
        '
        'btnResetNumber
        '
        Me.btnResetNumber.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnResetNumber.Location = New System.Drawing.Point(360, 45)
        Me.btnResetNumber.Name = "btnResetNumber"
        Me.btnResetNumber.Size = New System.Drawing.Size(65, 23)
        Me.btnResetNumber.TabIndex = 3
        Me.btnResetNumber.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.btnResetNumber, "Reset the number counter to 1")
        Me.btnResetNumber.Visible = False
        '
        'rbNamingDate
        '
        Me.rbNamingDate.Location = New System.Drawing.Point(15, 65)
        Me.rbNamingDate.Name = "rbNamingDate"
        Me.rbNamingDate.Size = New System.Drawing.Size(350, 25)
        Me.rbNamingDate.TabIndex = 2
        Me.rbNamingDate.Text = "With a Date Stamp  -  For example: My Project 2005/10/11 12:00"
        '
        'rbNamingNumber
        '
        Me.rbNamingNumber.Checked = True
        Me.rbNamingNumber.Location = New System.Drawing.Point(15, 45)
        Me.rbNamingNumber.Name = "rbNamingNumber"
        Me.rbNamingNumber.Size = New System.Drawing.Size(355, 25)
        Me.rbNamingNumber.TabIndex = 1
        Me.rbNamingNumber.TabStop = True
        Me.rbNamingNumber.Text = "With a Number  -  For example: My Project (1), My Project (2), etc."
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(355, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Select a method by which the reflection (backup) folder will be tagged."
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(451, 25)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "How and When to Reflect"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lnkHelpWhatIsReflec
        '
        Me.lnkHelpWhatIsReflec.Image = CType(resources.GetObject("lnkHelpWhatIsReflec.Image"), System.Drawing.Image)
        Me.lnkHelpWhatIsReflec.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkHelpWhatIsReflec.Location = New System.Drawing.Point(10, 435)
        Me.lnkHelpWhatIsReflec.Name = "lnkHelpWhatIsReflec"
        Me.lnkHelpWhatIsReflec.Size = New System.Drawing.Size(130, 20)
        Me.lnkHelpWhatIsReflec.TabIndex = 13
        Me.lnkHelpWhatIsReflec.TabStop = True
        Me.lnkHelpWhatIsReflec.Text = "What is a Reflection?"
        Me.lnkHelpWhatIsReflec.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lnkHelpWhatIsReflec.Visible = False
        '
        'pnlMirSettingsLocations
        '
        Me.pnlMirSettingsLocations.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMirSettingsLocations.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMirSettingsLocations.Controls.Add(Me.PictureBox2)
        Me.pnlMirSettingsLocations.Controls.Add(Me.PictureBox1)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label21)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label14)
        Me.pnlMirSettingsLocations.Controls.Add(Me.lnkHelpWhatIsMirror2)
        Me.pnlMirSettingsLocations.Controls.Add(Me.lnkHelpWhatIsReflec2)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label20)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label19)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label18)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label16)
        Me.pnlMirSettingsLocations.Controls.Add(Me.btnBrowseDest)
        Me.pnlMirSettingsLocations.Controls.Add(Me.txtPathDest)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label12)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label13)
        Me.pnlMirSettingsLocations.Controls.Add(Me.btnBrowseSource)
        Me.pnlMirSettingsLocations.Controls.Add(Me.Label15)
        Me.pnlMirSettingsLocations.DockPadding.All = 5
        Me.pnlMirSettingsLocations.Location = New System.Drawing.Point(130, 10)
        Me.pnlMirSettingsLocations.Name = "pnlMirSettingsLocations"
        Me.pnlMirSettingsLocations.Size = New System.Drawing.Size(463, 460)
        Me.pnlMirSettingsLocations.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.DimGray
        Me.Label21.Location = New System.Drawing.Point(10, 370)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(325, 35)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "If the destination is on a network, use a mapped network drive, for example: Z:\f" & _
            "older1\file.txt."
        Me.Label21.Visible = False
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.DimGray
        Me.Label14.Location = New System.Drawing.Point(10, 340)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(430, 30)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Please Note: This version of Mirror 2005 is not compatible with networked destina" & _
            "tion paths, for example: \\computerOnNetwork\Folder1\file.txt."
        Me.Label14.Visible = False
        '
        'lnkHelpWhatIsMirror2
        '
        Me.lnkHelpWhatIsMirror2.Image = CType(resources.GetObject("lnkHelpWhatIsMirror2.Image"), System.Drawing.Image)
        Me.lnkHelpWhatIsMirror2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkHelpWhatIsMirror2.Location = New System.Drawing.Point(155, 435)
        Me.lnkHelpWhatIsMirror2.Name = "lnkHelpWhatIsMirror2"
        Me.lnkHelpWhatIsMirror2.Size = New System.Drawing.Size(110, 20)
        Me.lnkHelpWhatIsMirror2.TabIndex = 26
        Me.lnkHelpWhatIsMirror2.TabStop = True
        Me.lnkHelpWhatIsMirror2.Text = "What is a Mirror?"
        Me.lnkHelpWhatIsMirror2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lnkHelpWhatIsMirror2.Visible = False
        '
        'lnkHelpWhatIsReflec2
        '
        Me.lnkHelpWhatIsReflec2.Image = CType(resources.GetObject("lnkHelpWhatIsReflec2.Image"), System.Drawing.Image)
        Me.lnkHelpWhatIsReflec2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkHelpWhatIsReflec2.Location = New System.Drawing.Point(10, 435)
        Me.lnkHelpWhatIsReflec2.Name = "lnkHelpWhatIsReflec2"
        Me.lnkHelpWhatIsReflec2.Size = New System.Drawing.Size(130, 20)
        Me.lnkHelpWhatIsReflec2.TabIndex = 25
        Me.lnkHelpWhatIsReflec2.TabStop = True
        Me.lnkHelpWhatIsReflec2.Text = "What is a Reflection?"
        Me.lnkHelpWhatIsReflec2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lnkHelpWhatIsReflec2.Visible = False
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label20.Location = New System.Drawing.Point(10, 175)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(390, 25)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Select the destination folder where reflections (backups) of this mirror will be " & _
            "stored."
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label19.Location = New System.Drawing.Point(10, 155)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(75, 20)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Where?"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label18.Location = New System.Drawing.Point(10, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(75, 20)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "What?"
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label16.Location = New System.Drawing.Point(10, 65)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(435, 30)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Select the files and folders you wish to mirror by clicking the 'Select files and" & _
            " folders' button below."
        '
        'btnBrowseDest
        '
        Me.btnBrowseDest.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowseDest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowseDest.Location = New System.Drawing.Point(55, 305)
        Me.btnBrowseDest.Name = "btnBrowseDest"
        Me.btnBrowseDest.Size = New System.Drawing.Size(110, 25)
        Me.btnBrowseDest.TabIndex = 1
        Me.btnBrowseDest.Text = "Browse..."
        '
        'txtPathDest
        '
        Me.txtPathDest.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPathDest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPathDest.Enabled = False
        Me.txtPathDest.Location = New System.Drawing.Point(55, 230)
        Me.txtPathDest.Multiline = True
        Me.txtPathDest.Name = "txtPathDest"
        Me.txtPathDest.ReadOnly = True
        Me.txtPathDest.Size = New System.Drawing.Size(285, 70)
        Me.txtPathDest.TabIndex = 19
        Me.txtPathDest.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 230)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 15)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Path:"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(10, 210)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(205, 20)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Destination Folder:"
        '
        'btnBrowseSource
        '
        Me.btnBrowseSource.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowseSource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowseSource.Location = New System.Drawing.Point(55, 105)
        Me.btnBrowseSource.Name = "btnBrowseSource"
        Me.btnBrowseSource.Size = New System.Drawing.Size(145, 25)
        Me.btnBrowseSource.TabIndex = 0
        Me.btnBrowseSource.Text = "Select files and folders"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.White
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label15.Location = New System.Drawing.Point(5, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(451, 25)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "What and Where to Reflect"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMirSettingsArc
        '
        Me.pnlMirSettingsArc.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMirSettingsArc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMirSettingsArc.Controls.Add(Me.lblArchInfo2)
        Me.pnlMirSettingsArc.Controls.Add(Me.lblArcInfo1)
        Me.pnlMirSettingsArc.Controls.Add(Me.Label4)
        Me.pnlMirSettingsArc.Controls.Add(Me.Label3)
        Me.pnlMirSettingsArc.Controls.Add(Me.Label2)
        Me.pnlMirSettingsArc.Controls.Add(Me.trbZipCompressionValue)
        Me.pnlMirSettingsArc.Controls.Add(Me.chbArcSettingsUse)
        Me.pnlMirSettingsArc.Controls.Add(Me.Label1)
        Me.pnlMirSettingsArc.Controls.Add(Me.Label25)
        Me.pnlMirSettingsArc.DockPadding.All = 5
        Me.pnlMirSettingsArc.Location = New System.Drawing.Point(130, 10)
        Me.pnlMirSettingsArc.Name = "pnlMirSettingsArc"
        Me.pnlMirSettingsArc.Size = New System.Drawing.Size(463, 460)
        Me.pnlMirSettingsArc.TabIndex = 0
        '
        'lblArchInfo2
        '
        Me.lblArchInfo2.Location = New System.Drawing.Point(60, 195)
        Me.lblArchInfo2.Name = "lblArchInfo2"
        Me.lblArchInfo2.Size = New System.Drawing.Size(325, 35)
        Me.lblArchInfo2.TabIndex = 8
        Me.lblArchInfo2.Text = "To enable archiving, select a different auto reflection method in the 'Reflection" & _
            " Settings' page."
        Me.lblArchInfo2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblArcInfo1
        '
        Me.lblArcInfo1.BackColor = System.Drawing.SystemColors.Control
        Me.lblArcInfo1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblArcInfo1.Location = New System.Drawing.Point(100, 175)
        Me.lblArcInfo1.Name = "lblArcInfo1"
        Me.lblArcInfo1.Size = New System.Drawing.Size(260, 20)
        Me.lblArcInfo1.TabIndex = 7
        Me.lblArcInfo1.Text = "Archiving is disabled in continual synchronization."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(180, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "High"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(35, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Low"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(35, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Zip Compression Level:"
        '
        'trbZipCompressionValue
        '
        Me.trbZipCompressionValue.LargeChange = 1
        Me.trbZipCompressionValue.Location = New System.Drawing.Point(60, 105)
        Me.trbZipCompressionValue.Maximum = 9
        Me.trbZipCompressionValue.Name = "trbZipCompressionValue"
        Me.trbZipCompressionValue.Size = New System.Drawing.Size(120, 45)
        Me.trbZipCompressionValue.TabIndex = 0
        Me.trbZipCompressionValue.Value = 5
        '
        'chbArcSettingsUse
        '
        Me.chbArcSettingsUse.Location = New System.Drawing.Point(10, 60)
        Me.chbArcSettingsUse.Name = "chbArcSettingsUse"
        Me.chbArcSettingsUse.Size = New System.Drawing.Size(150, 20)
        Me.chbArcSettingsUse.TabIndex = 2
        Me.chbArcSettingsUse.Text = "Archive new reflections"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(405, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "It is possible to archive reflections with ZIP compression."
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.White
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label25.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label25.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label25.Location = New System.Drawing.Point(5, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(451, 25)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Archive Settings"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(518, 475)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(438, 475)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.picArchive)
        Me.Panel8.Controls.Add(Me.picWhatWhere)
        Me.Panel8.Controls.Add(Me.picHowWhen)
        Me.Panel8.Controls.Add(Me.picGeneral)
        Me.Panel8.Controls.Add(Me.lnkMirSetArc)
        Me.Panel8.Controls.Add(Me.lnkMirSetLoc)
        Me.Panel8.Controls.Add(Me.lnkMirSetBK)
        Me.Panel8.Controls.Add(Me.lnkMirSetGen)
        Me.Panel8.DockPadding.All = 5
        Me.Panel8.Location = New System.Drawing.Point(10, 10)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(115, 460)
        Me.Panel8.TabIndex = 6
        '
        'picArchive
        '
        Me.picArchive.BackColor = System.Drawing.Color.Transparent
        Me.picArchive.BackgroundImage = CType(resources.GetObject("picArchive.BackgroundImage"), System.Drawing.Image)
        Me.picArchive.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picArchive.Location = New System.Drawing.Point(24, 335)
        Me.picArchive.Name = "picArchive"
        Me.picArchive.Size = New System.Drawing.Size(64, 64)
        Me.picArchive.TabIndex = 7
        Me.picArchive.TabStop = False
        '
        'picWhatWhere
        '
        Me.picWhatWhere.BackColor = System.Drawing.Color.Transparent
        Me.picWhatWhere.BackgroundImage = CType(resources.GetObject("picWhatWhere.BackgroundImage"), System.Drawing.Image)
        Me.picWhatWhere.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picWhatWhere.Location = New System.Drawing.Point(24, 115)
        Me.picWhatWhere.Name = "picWhatWhere"
        Me.picWhatWhere.Size = New System.Drawing.Size(64, 64)
        Me.picWhatWhere.TabIndex = 6
        Me.picWhatWhere.TabStop = False
        '
        'picHowWhen
        '
        Me.picHowWhen.BackColor = System.Drawing.Color.Transparent
        Me.picHowWhen.BackgroundImage = CType(resources.GetObject("picHowWhen.BackgroundImage"), System.Drawing.Image)
        Me.picHowWhen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picHowWhen.Location = New System.Drawing.Point(24, 230)
        Me.picHowWhen.Name = "picHowWhen"
        Me.picHowWhen.Size = New System.Drawing.Size(64, 64)
        Me.picHowWhen.TabIndex = 5
        Me.picHowWhen.TabStop = False
        '
        'picGeneral
        '
        Me.picGeneral.BackColor = System.Drawing.Color.Transparent
        Me.picGeneral.BackgroundImage = CType(resources.GetObject("picGeneral.BackgroundImage"), System.Drawing.Image)
        Me.picGeneral.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picGeneral.Location = New System.Drawing.Point(24, 10)
        Me.picGeneral.Name = "picGeneral"
        Me.picGeneral.Size = New System.Drawing.Size(64, 64)
        Me.picGeneral.TabIndex = 4
        Me.picGeneral.TabStop = False
        '
        'lnkMirSetArc
        '
        Me.lnkMirSetArc.Location = New System.Drawing.Point(15, 410)
        Me.lnkMirSetArc.Name = "lnkMirSetArc"
        Me.lnkMirSetArc.Size = New System.Drawing.Size(95, 15)
        Me.lnkMirSetArc.TabIndex = 3
        Me.lnkMirSetArc.TabStop = True
        Me.lnkMirSetArc.Text = "Archive Settings"
        '
        'lnkMirSetLoc
        '
        Me.lnkMirSetLoc.Location = New System.Drawing.Point(10, 190)
        Me.lnkMirSetLoc.Name = "lnkMirSetLoc"
        Me.lnkMirSetLoc.Size = New System.Drawing.Size(95, 15)
        Me.lnkMirSetLoc.TabIndex = 2
        Me.lnkMirSetLoc.TabStop = True
        Me.lnkMirSetLoc.Text = "What and Where?"
        '
        'lnkMirSetBK
        '
        Me.lnkMirSetBK.Location = New System.Drawing.Point(15, 295)
        Me.lnkMirSetBK.Name = "lnkMirSetBK"
        Me.lnkMirSetBK.Size = New System.Drawing.Size(95, 15)
        Me.lnkMirSetBK.TabIndex = 1
        Me.lnkMirSetBK.TabStop = True
        Me.lnkMirSetBK.Text = "How and When?"
        '
        'lnkMirSetGen
        '
        Me.lnkMirSetGen.Location = New System.Drawing.Point(35, 80)
        Me.lnkMirSetGen.Name = "lnkMirSetGen"
        Me.lnkMirSetGen.Size = New System.Drawing.Size(75, 15)
        Me.lnkMirSetGen.TabIndex = 0
        Me.lnkMirSetGen.TabStop = True
        Me.lnkMirSetGen.Text = "General"
        '
        'ImageListMain
        '
        Me.ImageListMain.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListMain.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListMain.ImageStream = CType(resources.GetObject("ImageListMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMain.TransparentColor = System.Drawing.Color.Transparent
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(30, 110)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 29
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(30, 310)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(290, 55)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 14
        Me.PictureBox3.TabStop = False
        '
        'frmMirrorSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(604, 508)
        Me.Controls.Add(Me.pnlMirrorSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMirrorSettings"
        Me.Text = "Mirror Settings"
        Me.pnlMirrorSettings.ResumeLayout(False)
        Me.pnlMirSettingsGeneral.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlMirSettingsBK.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.grpAutoReflec.ResumeLayout(False)
        CType(Me.nupAutoTimeInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpReflectionNaming.ResumeLayout(False)
        Me.pnlMirSettingsLocations.ResumeLayout(False)
        Me.pnlMirSettingsArc.ResumeLayout(False)
        CType(Me.trbZipCompressionValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
