<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProgramSettings))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlOptionsList = New System.Windows.Forms.Panel
        Me.picShortCut = New System.Windows.Forms.PictureBox
        Me.picGeneral = New System.Windows.Forms.PictureBox
        Me.lnkTSKBShortcutsOptions = New System.Windows.Forms.LinkLabel
        Me.lnkGeneralOptions = New System.Windows.Forms.LinkLabel
        Me.pnlGeneral = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chbGenShowInfoPopups = New System.Windows.Forms.CheckBox
        Me.chbGenShowHelpLinks = New System.Windows.Forms.CheckBox
        Me.chbGeneralMinToTray = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtGenDefaultMirPath = New System.Windows.Forms.TextBox
        Me.btnGenBrowseDefaultMirPath = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlTaskbarShortcut = New System.Windows.Forms.Panel
        Me.btnShortcutDown = New System.Windows.Forms.Button
        Me.btnShortcutUp = New System.Windows.Forms.Button
        Me.btnRemoveShortcut = New System.Windows.Forms.Button
        Me.btnAddShortcut = New System.Windows.Forms.Button
        Me.lstTaskbarShorcuts = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlOptionsList.SuspendLayout()
        Me.pnlGeneral.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlTaskbarShortcut.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(380, 300)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(460, 300)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'pnlOptionsList
        '
        Me.pnlOptionsList.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlOptionsList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOptionsList.Controls.Add(Me.picShortCut)
        Me.pnlOptionsList.Controls.Add(Me.picGeneral)
        Me.pnlOptionsList.Controls.Add(Me.lnkTSKBShortcutsOptions)
        Me.pnlOptionsList.Controls.Add(Me.lnkGeneralOptions)
        Me.pnlOptionsList.Location = New System.Drawing.Point(10, 10)
        Me.pnlOptionsList.Name = "pnlOptionsList"
        Me.pnlOptionsList.Size = New System.Drawing.Size(105, 285)
        Me.pnlOptionsList.TabIndex = 4
        '
        'picShortCut
        '
        Me.picShortCut.BackColor = System.Drawing.Color.Transparent
        Me.picShortCut.BackgroundImage = CType(resources.GetObject("picShortCut.BackgroundImage"), System.Drawing.Image)
        Me.picShortCut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picShortCut.Location = New System.Drawing.Point(19, 120)
        Me.picShortCut.Name = "picShortCut"
        Me.picShortCut.Size = New System.Drawing.Size(64, 64)
        Me.picShortCut.TabIndex = 3
        Me.picShortCut.TabStop = False
        '
        'picGeneral
        '
        Me.picGeneral.BackColor = System.Drawing.Color.Transparent
        Me.picGeneral.BackgroundImage = CType(resources.GetObject("picGeneral.BackgroundImage"), System.Drawing.Image)
        Me.picGeneral.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picGeneral.Location = New System.Drawing.Point(19, 15)
        Me.picGeneral.Name = "picGeneral"
        Me.picGeneral.Size = New System.Drawing.Size(64, 64)
        Me.picGeneral.TabIndex = 2
        Me.picGeneral.TabStop = False
        '
        'lnkTSKBShortcutsOptions
        '
        Me.lnkTSKBShortcutsOptions.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnkTSKBShortcutsOptions.Location = New System.Drawing.Point(5, 190)
        Me.lnkTSKBShortcutsOptions.Name = "lnkTSKBShortcutsOptions"
        Me.lnkTSKBShortcutsOptions.Size = New System.Drawing.Size(105, 15)
        Me.lnkTSKBShortcutsOptions.TabIndex = 1
        Me.lnkTSKBShortcutsOptions.TabStop = True
        Me.lnkTSKBShortcutsOptions.Text = "Taskbar Shortcuts"
        '
        'lnkGeneralOptions
        '
        Me.lnkGeneralOptions.Location = New System.Drawing.Point(30, 85)
        Me.lnkGeneralOptions.Name = "lnkGeneralOptions"
        Me.lnkGeneralOptions.Size = New System.Drawing.Size(50, 15)
        Me.lnkGeneralOptions.TabIndex = 0
        Me.lnkGeneralOptions.TabStop = True
        Me.lnkGeneralOptions.Text = "General"
        '
        'pnlGeneral
        '
        Me.pnlGeneral.Controls.Add(Me.GroupBox2)
        Me.pnlGeneral.Controls.Add(Me.GroupBox1)
        Me.pnlGeneral.Controls.Add(Me.Label1)
        Me.pnlGeneral.Location = New System.Drawing.Point(130, 10)
        Me.pnlGeneral.Name = "pnlGeneral"
        Me.pnlGeneral.Size = New System.Drawing.Size(405, 285)
        Me.pnlGeneral.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chbGenShowInfoPopups)
        Me.GroupBox2.Controls.Add(Me.chbGenShowHelpLinks)
        Me.GroupBox2.Controls.Add(Me.chbGeneralMinToTray)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 160)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(360, 95)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Program Behaviour"
        '
        'chbGenShowInfoPopups
        '
        Me.chbGenShowInfoPopups.Location = New System.Drawing.Point(15, 40)
        Me.chbGenShowInfoPopups.Name = "chbGenShowInfoPopups"
        Me.chbGenShowInfoPopups.Size = New System.Drawing.Size(177, 20)
        Me.chbGenShowInfoPopups.TabIndex = 7
        Me.chbGenShowInfoPopups.Text = "Show Information Popups"
        '
        'chbGenShowHelpLinks
        '
        Me.chbGenShowHelpLinks.Location = New System.Drawing.Point(15, 60)
        Me.chbGenShowHelpLinks.Name = "chbGenShowHelpLinks"
        Me.chbGenShowHelpLinks.Size = New System.Drawing.Size(145, 20)
        Me.chbGenShowHelpLinks.TabIndex = 6
        Me.chbGenShowHelpLinks.Text = "Show Help Info Links"
        '
        'chbGeneralMinToTray
        '
        Me.chbGeneralMinToTray.Location = New System.Drawing.Point(15, 20)
        Me.chbGeneralMinToTray.Name = "chbGeneralMinToTray"
        Me.chbGeneralMinToTray.Size = New System.Drawing.Size(125, 20)
        Me.chbGeneralMinToTray.TabIndex = 5
        Me.chbGeneralMinToTray.Text = "Minimize to Tray"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtGenDefaultMirPath)
        Me.GroupBox1.Controls.Add(Me.btnGenBrowseDefaultMirPath)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 120)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Default Mirror Location"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Path:"
        '
        'txtGenDefaultMirPath
        '
        Me.txtGenDefaultMirPath.Location = New System.Drawing.Point(15, 35)
        Me.txtGenDefaultMirPath.Multiline = True
        Me.txtGenDefaultMirPath.Name = "txtGenDefaultMirPath"
        Me.txtGenDefaultMirPath.ReadOnly = True
        Me.txtGenDefaultMirPath.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGenDefaultMirPath.Size = New System.Drawing.Size(330, 45)
        Me.txtGenDefaultMirPath.TabIndex = 4
        Me.txtGenDefaultMirPath.Text = ""
        '
        'btnGenBrowseDefaultMirPath
        '
        Me.btnGenBrowseDefaultMirPath.Location = New System.Drawing.Point(270, 85)
        Me.btnGenBrowseDefaultMirPath.Name = "btnGenBrowseDefaultMirPath"
        Me.btnGenBrowseDefaultMirPath.TabIndex = 5
        Me.btnGenBrowseDefaultMirPath.Text = "Browse..."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(405, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "General Options"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTaskbarShortcut
        '
        Me.pnlTaskbarShortcut.Controls.Add(Me.btnShortcutDown)
        Me.pnlTaskbarShortcut.Controls.Add(Me.btnShortcutUp)
        Me.pnlTaskbarShortcut.Controls.Add(Me.btnRemoveShortcut)
        Me.pnlTaskbarShortcut.Controls.Add(Me.btnAddShortcut)
        Me.pnlTaskbarShortcut.Controls.Add(Me.lstTaskbarShorcuts)
        Me.pnlTaskbarShortcut.Controls.Add(Me.Label4)
        Me.pnlTaskbarShortcut.Location = New System.Drawing.Point(130, 10)
        Me.pnlTaskbarShortcut.Name = "pnlTaskbarShortcut"
        Me.pnlTaskbarShortcut.Size = New System.Drawing.Size(405, 285)
        Me.pnlTaskbarShortcut.TabIndex = 7
        '
        'btnShortcutDown
        '
        Me.btnShortcutDown.Location = New System.Drawing.Point(325, 60)
        Me.btnShortcutDown.Name = "btnShortcutDown"
        Me.btnShortcutDown.Size = New System.Drawing.Size(50, 23)
        Me.btnShortcutDown.TabIndex = 5
        Me.btnShortcutDown.Text = "Down"
        '
        'btnShortcutUp
        '
        Me.btnShortcutUp.Location = New System.Drawing.Point(325, 35)
        Me.btnShortcutUp.Name = "btnShortcutUp"
        Me.btnShortcutUp.Size = New System.Drawing.Size(50, 23)
        Me.btnShortcutUp.TabIndex = 4
        Me.btnShortcutUp.Text = "Up"
        '
        'btnRemoveShortcut
        '
        Me.btnRemoveShortcut.Location = New System.Drawing.Point(85, 245)
        Me.btnRemoveShortcut.Name = "btnRemoveShortcut"
        Me.btnRemoveShortcut.TabIndex = 3
        Me.btnRemoveShortcut.Text = "Remove"
        '
        'btnAddShortcut
        '
        Me.btnAddShortcut.Location = New System.Drawing.Point(5, 245)
        Me.btnAddShortcut.Name = "btnAddShortcut"
        Me.btnAddShortcut.TabIndex = 2
        Me.btnAddShortcut.Text = "Add"
        '
        'lstTaskbarShorcuts
        '
        Me.lstTaskbarShorcuts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstTaskbarShorcuts.FullRowSelect = True
        Me.lstTaskbarShorcuts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstTaskbarShorcuts.HideSelection = False
        Me.lstTaskbarShorcuts.Location = New System.Drawing.Point(5, 35)
        Me.lstTaskbarShorcuts.MultiSelect = False
        Me.lstTaskbarShorcuts.Name = "lstTaskbarShorcuts"
        Me.lstTaskbarShorcuts.Size = New System.Drawing.Size(315, 205)
        Me.lstTaskbarShorcuts.TabIndex = 1
        Me.lstTaskbarShorcuts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Nr"
        Me.ColumnHeader3.Width = 31
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Mirror"
        Me.ColumnHeader1.Width = 146
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Profile"
        Me.ColumnHeader2.Width = 134
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(405, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Taskbar Shortcut Options"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(245, 90)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'frmProgramSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(544, 333)
        Me.Controls.Add(Me.pnlGeneral)
        Me.Controls.Add(Me.pnlTaskbarShortcut)
        Me.Controls.Add(Me.pnlOptionsList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgramSettings"
        Me.Text = "Options"
        Me.pnlOptionsList.ResumeLayout(False)
        Me.pnlGeneral.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlTaskbarShortcut.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlGeneral As System.Windows.Forms.Panel
    Friend WithEvents pnlOptionsList As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGenBrowseDefaultMirPath As System.Windows.Forms.Button
    Friend WithEvents txtGenDefaultMirPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chbGeneralMinToTray As System.Windows.Forms.CheckBox
    Friend WithEvents chbGenShowHelpLinks As System.Windows.Forms.CheckBox
    Friend WithEvents lnkGeneralOptions As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lnkTSKBShortcutsOptions As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlTaskbarShortcut As System.Windows.Forms.Panel
    Friend WithEvents lstTaskbarShorcuts As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAddShortcut As System.Windows.Forms.Button
    Friend WithEvents btnRemoveShortcut As System.Windows.Forms.Button
    Friend WithEvents btnShortcutUp As System.Windows.Forms.Button
    Friend WithEvents btnShortcutDown As System.Windows.Forms.Button
    Friend WithEvents chbGenShowInfoPopups As System.Windows.Forms.CheckBox
    Friend WithEvents picShortCut As System.Windows.Forms.PictureBox
    Friend WithEvents picGeneral As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
