#Region " Imports "

Imports System.IO
Imports System.Management
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal

Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.ComponentModel
Imports MirrorStd.MirrorClass
Imports MirrorStd.ProfileClass
Imports Gofer.Msi
Imports Gofer.ObjUtil
Imports MirrorStd.StdUtilities
Imports Gofer.UIUtil
Imports Gofer
Imports Gofer.FileSys
Imports Gofer.WebUtilities
Imports MirrorStd.GlobalVars

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuFileNewMirror = New System.Windows.Forms.MenuItem
        Me.mnuFileLoadMirror = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuFileSaveMirrorAs = New System.Windows.Forms.MenuItem
        Me.mnuFileExportMirror = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuEditEditMirror = New System.Windows.Forms.MenuItem
        Me.mnuEditRemoveMirror = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuEditProfilesAddNew = New System.Windows.Forms.MenuItem
        Me.mnuEditProfilesRename = New System.Windows.Forms.MenuItem
        Me.mnuEditProfilesRemove = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuViewProgramOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuTasksReflectNow = New System.Windows.Forms.MenuItem
        Me.mnuTasksRestoreFull = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpUserGuide = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuHelpActivate = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.ImageListMain = New System.Windows.Forms.ImageList(Me.components)
        Me.stsbMain = New System.Windows.Forms.StatusBar
        Me.StatusBarPanelInfo = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanelTips = New System.Windows.Forms.StatusBarPanel
        Me.PanelMyMirrors = New System.Windows.Forms.Panel
        Me.pnlMirrorExplorerRight = New System.Windows.Forms.Panel
        Me.pnlMirrorInfoProfile = New System.Windows.Forms.Panel
        Me.lstMirrorInfo = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.pnlMirrorInfoReflectionExplorer = New System.Windows.Forms.Panel
        Me.lstReflecExpl = New System.Windows.Forms.ListView
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
        Me.ImageListFileSystemTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.trvReflecExpl = New System.Windows.Forms.TreeView
        Me.pnlReflectionInfoHeader = New System.Windows.Forms.Panel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtSelReflecLocation = New System.Windows.Forms.TextBox
        Me.lnkSelReflecListOfItemsNotReflected = New System.Windows.Forms.LinkLabel
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblSelReflecSize = New System.Windows.Forms.Label
        Me.lblSelReflecNrItems = New System.Windows.Forms.Label
        Me.lblSelReflecDate = New System.Windows.Forms.Label
        Me.lblSelReflecName = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlMirrorInfoReflec = New System.Windows.Forms.Panel
        Me.lstMirrorInfoReflecs = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.pnlMirrorInfoHeader = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtSelMirDesc = New System.Windows.Forms.TextBox
        Me.lblSelMirReflecsSize = New System.Windows.Forms.Label
        Me.lblSelMirReflecCount = New System.Windows.Forms.Label
        Me.lblSelMirStatus = New System.Windows.Forms.Label
        Me.lblSelMirLastReflcDate = New System.Windows.Forms.Label
        Me.lblSelMirName = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.trvMyMirrors = New System.Windows.Forms.TreeView
        Me.ImageListMyMirrorExplorer = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTopHeader = New System.Windows.Forms.Panel
        Me.panel5 = New System.Windows.Forms.Panel
        Me.pnlMirrorBar = New System.Windows.Forms.Panel
        Me.lblTopHeader = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SplitterMain = New System.Windows.Forms.Splitter
        Me.PanelMyComputer = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lstMyComputer = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.trvMyComputer = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlMiddleHeader = New System.Windows.Forms.Panel
        Me.lblRefreshMyComputer = New System.Windows.Forms.Label
        Me.cmbAddress = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblMyComputerUp = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.NotifyIconMain = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mainToolBar = New MirrorStd.ButtonsMenu
        Me.TimerBusyAnim = New System.Windows.Forms.Timer(Me.components)
        CType(Me.StatusBarPanelInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelTips, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMyMirrors.SuspendLayout()
        Me.pnlMirrorExplorerRight.SuspendLayout()
        Me.pnlMirrorInfoProfile.SuspendLayout()
        Me.pnlMirrorInfoReflectionExplorer.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.pnlReflectionInfoHeader.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlMirrorInfoReflec.SuspendLayout()
        Me.pnlMirrorInfoHeader.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlTopHeader.SuspendLayout()
        Me.panel5.SuspendLayout()
        Me.PanelMyComputer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlMiddleHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu
        '
        Me.mainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem5, Me.MenuItem2, Me.MenuItem6, Me.mnuHelp})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNewMirror, Me.mnuFileLoadMirror, Me.MenuItem4, Me.mnuFileSaveMirrorAs, Me.mnuFileExportMirror, Me.MenuItem3, Me.mnuFileExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuFileNewMirror
        '
        Me.mnuFileNewMirror.Index = 0
        Me.mnuFileNewMirror.Text = "New Mirror..."
        '
        'mnuFileLoadMirror
        '
        Me.mnuFileLoadMirror.Index = 1
        Me.mnuFileLoadMirror.Text = "Load Mirror From File..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "-"
        '
        'mnuFileSaveMirrorAs
        '
        Me.mnuFileSaveMirrorAs.Index = 3
        Me.mnuFileSaveMirrorAs.Text = "Save Mirror As..."
        '
        'mnuFileExportMirror
        '
        Me.mnuFileExportMirror.Index = 4
        Me.mnuFileExportMirror.Text = "Export Mirror To..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 6
        Me.mnuFileExit.Text = "Exit"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditEditMirror, Me.mnuEditRemoveMirror, Me.MenuItem12, Me.MenuItem8})
        Me.MenuItem5.Text = "Edit"
        '
        'mnuEditEditMirror
        '
        Me.mnuEditEditMirror.Index = 0
        Me.mnuEditEditMirror.Text = "Edit selected mirror"
        '
        'mnuEditRemoveMirror
        '
        Me.mnuEditRemoveMirror.Index = 1
        Me.mnuEditRemoveMirror.Text = "Remove selected mirror"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 2
        Me.MenuItem12.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditProfilesAddNew, Me.mnuEditProfilesRename, Me.mnuEditProfilesRemove})
        Me.MenuItem8.Text = "Profiles"
        '
        'mnuEditProfilesAddNew
        '
        Me.mnuEditProfilesAddNew.Index = 0
        Me.mnuEditProfilesAddNew.Text = "Add new profile"
        '
        'mnuEditProfilesRename
        '
        Me.mnuEditProfilesRename.Index = 1
        Me.mnuEditProfilesRename.Text = "Rename selected profile"
        '
        'mnuEditProfilesRemove
        '
        Me.mnuEditProfilesRemove.Index = 2
        Me.mnuEditProfilesRemove.Text = "Remove selected profile"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewProgramOptions})
        Me.MenuItem2.Text = "View"
        '
        'mnuViewProgramOptions
        '
        Me.mnuViewProgramOptions.Index = 0
        Me.mnuViewProgramOptions.Text = "Options"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTasksReflectNow, Me.mnuTasksRestoreFull})
        Me.MenuItem6.Text = "Tasks"
        '
        'mnuTasksReflectNow
        '
        Me.mnuTasksReflectNow.Index = 0
        Me.mnuTasksReflectNow.Text = "Reflect selected mirror"
        '
        'mnuTasksRestoreFull
        '
        Me.mnuTasksRestoreFull.Index = 1
        Me.mnuTasksRestoreFull.Text = "Restore selected reflection"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpUserGuide, Me.MenuItem10, Me.mnuHelpActivate, Me.MenuItem7, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpUserGuide
        '
        Me.mnuHelpUserGuide.Index = 0
        Me.mnuHelpUserGuide.Text = "User Guide"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Text = "-"
        '
        'mnuHelpActivate
        '
        Me.mnuHelpActivate.Index = 2
        Me.mnuHelpActivate.Text = "Activate Mirror 2005 SE"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 4
        Me.mnuHelpAbout.Text = "About"
        '
        'ImageListMain
        '
        Me.ImageListMain.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListMain.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListMain.ImageStream = CType(resources.GetObject("ImageListMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMain.TransparentColor = System.Drawing.Color.Transparent
        '
        'stsbMain
        '
        Me.stsbMain.Location = New System.Drawing.Point(0, 508)
        Me.stsbMain.Name = "stsbMain"
        Me.stsbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelInfo, Me.StatusBarPanelTips})
        Me.stsbMain.ShowPanels = True
        Me.stsbMain.Size = New System.Drawing.Size(777, 22)
        Me.stsbMain.TabIndex = 1
        Me.stsbMain.Text = "Idle"
        '
        'StatusBarPanelInfo
        '
        Me.StatusBarPanelInfo.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanelInfo.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanelInfo.Icon = CType(resources.GetObject("StatusBarPanelInfo.Icon"), System.Drawing.Icon)
        Me.StatusBarPanelInfo.Text = "Idle"
        Me.StatusBarPanelInfo.Width = 329
        '
        'StatusBarPanelTips
        '
        Me.StatusBarPanelTips.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanelTips.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanelTips.Text = "Drag and drop files/folders from a reflection to Mirror 2005's 'My Computer Explo" & _
        "rer'"
        Me.StatusBarPanelTips.Width = 432
        '
        'PanelMyMirrors
        '
        Me.PanelMyMirrors.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelMyMirrors.Controls.Add(Me.pnlMirrorExplorerRight)
        Me.PanelMyMirrors.Controls.Add(Me.Splitter4)
        Me.PanelMyMirrors.Controls.Add(Me.Panel4)
        Me.PanelMyMirrors.Controls.Add(Me.pnlTopHeader)
        Me.PanelMyMirrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMyMirrors.DockPadding.All = 5
        Me.PanelMyMirrors.Location = New System.Drawing.Point(0, 40)
        Me.PanelMyMirrors.Name = "PanelMyMirrors"
        Me.PanelMyMirrors.Size = New System.Drawing.Size(777, 218)
        Me.PanelMyMirrors.TabIndex = 3
        '
        'pnlMirrorExplorerRight
        '
        Me.pnlMirrorExplorerRight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMirrorExplorerRight.Controls.Add(Me.pnlMirrorInfoProfile)
        Me.pnlMirrorExplorerRight.Controls.Add(Me.pnlMirrorInfoReflectionExplorer)
        Me.pnlMirrorExplorerRight.Controls.Add(Me.pnlMirrorInfoReflec)
        Me.pnlMirrorExplorerRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMirrorExplorerRight.DockPadding.Left = 1
        Me.pnlMirrorExplorerRight.Location = New System.Drawing.Point(188, 35)
        Me.pnlMirrorExplorerRight.Name = "pnlMirrorExplorerRight"
        Me.pnlMirrorExplorerRight.Size = New System.Drawing.Size(584, 178)
        Me.pnlMirrorExplorerRight.TabIndex = 5
        '
        'pnlMirrorInfoProfile
        '
        Me.pnlMirrorInfoProfile.Controls.Add(Me.lstMirrorInfo)
        Me.pnlMirrorInfoProfile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMirrorInfoProfile.Location = New System.Drawing.Point(1, 0)
        Me.pnlMirrorInfoProfile.Name = "pnlMirrorInfoProfile"
        Me.pnlMirrorInfoProfile.Size = New System.Drawing.Size(583, 178)
        Me.pnlMirrorInfoProfile.TabIndex = 1
        '
        'lstMirrorInfo
        '
        Me.lstMirrorInfo.Activation = System.Windows.Forms.ItemActivation.TwoClick
        Me.lstMirrorInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstMirrorInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader15})
        Me.lstMirrorInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMirrorInfo.HideSelection = False
        Me.lstMirrorInfo.Location = New System.Drawing.Point(0, 0)
        Me.lstMirrorInfo.MultiSelect = False
        Me.lstMirrorInfo.Name = "lstMirrorInfo"
        Me.lstMirrorInfo.Size = New System.Drawing.Size(583, 178)
        Me.lstMirrorInfo.TabIndex = 1
        Me.lstMirrorInfo.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Mirror Name"
        Me.ColumnHeader9.Width = 174
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Reflection Mode"
        Me.ColumnHeader10.Width = 147
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Last Reflection Date"
        Me.ColumnHeader11.Width = 150
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Status"
        Me.ColumnHeader15.Width = 112
        '
        'pnlMirrorInfoReflectionExplorer
        '
        Me.pnlMirrorInfoReflectionExplorer.Controls.Add(Me.lstReflecExpl)
        Me.pnlMirrorInfoReflectionExplorer.Controls.Add(Me.Splitter3)
        Me.pnlMirrorInfoReflectionExplorer.Controls.Add(Me.Panel6)
        Me.pnlMirrorInfoReflectionExplorer.Controls.Add(Me.pnlReflectionInfoHeader)
        Me.pnlMirrorInfoReflectionExplorer.Controls.Add(Me.Splitter1)
        Me.pnlMirrorInfoReflectionExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMirrorInfoReflectionExplorer.Location = New System.Drawing.Point(1, 0)
        Me.pnlMirrorInfoReflectionExplorer.Name = "pnlMirrorInfoReflectionExplorer"
        Me.pnlMirrorInfoReflectionExplorer.Size = New System.Drawing.Size(583, 178)
        Me.pnlMirrorInfoReflectionExplorer.TabIndex = 2
        '
        'lstReflecExpl
        '
        Me.lstReflecExpl.Activation = System.Windows.Forms.ItemActivation.TwoClick
        Me.lstReflecExpl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstReflecExpl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14})
        Me.lstReflecExpl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstReflecExpl.Location = New System.Drawing.Point(206, 100)
        Me.lstReflecExpl.MultiSelect = False
        Me.lstReflecExpl.Name = "lstReflecExpl"
        Me.lstReflecExpl.Size = New System.Drawing.Size(377, 78)
        Me.lstReflecExpl.SmallImageList = Me.ImageListFileSystemTreeView
        Me.lstReflecExpl.TabIndex = 6
        Me.lstReflecExpl.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Name"
        Me.ColumnHeader8.Width = 204
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Size"
        Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader12.Width = 104
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Type"
        Me.ColumnHeader13.Width = 107
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Date Modified"
        Me.ColumnHeader14.Width = 143
        '
        'ImageListFileSystemTreeView
        '
        Me.ImageListFileSystemTreeView.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListFileSystemTreeView.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListFileSystemTreeView.ImageStream = CType(resources.GetObject("ImageListFileSystemTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFileSystemTreeView.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(203, 100)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 78)
        Me.Splitter3.TabIndex = 8
        Me.Splitter3.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.trvReflecExpl)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.DockPadding.Right = 1
        Me.Panel6.DockPadding.Top = 15
        Me.Panel6.Location = New System.Drawing.Point(3, 100)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(200, 78)
        Me.Panel6.TabIndex = 4
        '
        'trvReflecExpl
        '
        Me.trvReflecExpl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvReflecExpl.HideSelection = False
        Me.trvReflecExpl.ImageList = Me.ImageListFileSystemTreeView
        Me.trvReflecExpl.Location = New System.Drawing.Point(0, 15)
        Me.trvReflecExpl.Name = "trvReflecExpl"
        Me.trvReflecExpl.Size = New System.Drawing.Size(199, 63)
        Me.trvReflecExpl.Sorted = True
        Me.trvReflecExpl.TabIndex = 1
        '
        'pnlReflectionInfoHeader
        '
        Me.pnlReflectionInfoHeader.BackColor = System.Drawing.Color.White
        Me.pnlReflectionInfoHeader.Controls.Add(Me.GroupBox3)
        Me.pnlReflectionInfoHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReflectionInfoHeader.Location = New System.Drawing.Point(3, 0)
        Me.pnlReflectionInfoHeader.Name = "pnlReflectionInfoHeader"
        Me.pnlReflectionInfoHeader.Size = New System.Drawing.Size(580, 100)
        Me.pnlReflectionInfoHeader.TabIndex = 7
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtSelReflecLocation)
        Me.GroupBox3.Controls.Add(Me.lnkSelReflecListOfItemsNotReflected)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.lblSelReflecSize)
        Me.GroupBox3.Controls.Add(Me.lblSelReflecNrItems)
        Me.GroupBox3.Controls.Add(Me.lblSelReflecDate)
        Me.GroupBox3.Controls.Add(Me.lblSelReflecName)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(570, 90)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reflection Information"
        '
        'txtSelReflecLocation
        '
        Me.txtSelReflecLocation.BackColor = System.Drawing.Color.White
        Me.txtSelReflecLocation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSelReflecLocation.Location = New System.Drawing.Point(70, 60)
        Me.txtSelReflecLocation.Name = "txtSelReflecLocation"
        Me.txtSelReflecLocation.ReadOnly = True
        Me.txtSelReflecLocation.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtSelReflecLocation.Size = New System.Drawing.Size(200, 13)
        Me.txtSelReflecLocation.TabIndex = 14
        Me.txtSelReflecLocation.Text = "..."
        '
        'lnkSelReflecListOfItemsNotReflected
        '
        Me.lnkSelReflecListOfItemsNotReflected.LinkColor = System.Drawing.Color.Red
        Me.lnkSelReflecListOfItemsNotReflected.Location = New System.Drawing.Point(295, 60)
        Me.lnkSelReflecListOfItemsNotReflected.Name = "lnkSelReflecListOfItemsNotReflected"
        Me.lnkSelReflecListOfItemsNotReflected.Size = New System.Drawing.Size(230, 20)
        Me.lnkSelReflecListOfItemsNotReflected.TabIndex = 13
        Me.lnkSelReflecListOfItemsNotReflected.TabStop = True
        Me.lnkSelReflecListOfItemsNotReflected.Text = "List of files/folders not reflected. Click here..."
        Me.lnkSelReflecListOfItemsNotReflected.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(15, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(50, 15)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Location:"
        '
        'lblSelReflecSize
        '
        Me.lblSelReflecSize.Location = New System.Drawing.Point(460, 40)
        Me.lblSelReflecSize.Name = "lblSelReflecSize"
        Me.lblSelReflecSize.Size = New System.Drawing.Size(95, 15)
        Me.lblSelReflecSize.TabIndex = 11
        Me.lblSelReflecSize.Text = "..."
        '
        'lblSelReflecNrItems
        '
        Me.lblSelReflecNrItems.Location = New System.Drawing.Point(420, 20)
        Me.lblSelReflecNrItems.Name = "lblSelReflecNrItems"
        Me.lblSelReflecNrItems.Size = New System.Drawing.Size(135, 15)
        Me.lblSelReflecNrItems.TabIndex = 10
        Me.lblSelReflecNrItems.Text = "..."
        '
        'lblSelReflecDate
        '
        Me.lblSelReflecDate.Location = New System.Drawing.Point(100, 40)
        Me.lblSelReflecDate.Name = "lblSelReflecDate"
        Me.lblSelReflecDate.Size = New System.Drawing.Size(155, 15)
        Me.lblSelReflecDate.TabIndex = 8
        Me.lblSelReflecDate.Text = "..."
        '
        'lblSelReflecName
        '
        Me.lblSelReflecName.Location = New System.Drawing.Point(55, 20)
        Me.lblSelReflecName.Name = "lblSelReflecName"
        Me.lblSelReflecName.Size = New System.Drawing.Size(220, 15)
        Me.lblSelReflecName.TabIndex = 7
        Me.lblSelReflecName.Text = "..."
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(283, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(5, 70)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(295, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 15)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Number of files reflected:"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(295, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(170, 15)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Original size of reflected content:"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(15, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(85, 15)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Date Reflected:"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(15, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(40, 15)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Name:"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 178)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'pnlMirrorInfoReflec
        '
        Me.pnlMirrorInfoReflec.Controls.Add(Me.lstMirrorInfoReflecs)
        Me.pnlMirrorInfoReflec.Controls.Add(Me.pnlMirrorInfoHeader)
        Me.pnlMirrorInfoReflec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMirrorInfoReflec.Location = New System.Drawing.Point(1, 0)
        Me.pnlMirrorInfoReflec.Name = "pnlMirrorInfoReflec"
        Me.pnlMirrorInfoReflec.Size = New System.Drawing.Size(583, 178)
        Me.pnlMirrorInfoReflec.TabIndex = 0
        '
        'lstMirrorInfoReflecs
        '
        Me.lstMirrorInfoReflecs.Activation = System.Windows.Forms.ItemActivation.TwoClick
        Me.lstMirrorInfoReflecs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstMirrorInfoReflecs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lstMirrorInfoReflecs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMirrorInfoReflecs.Location = New System.Drawing.Point(0, 120)
        Me.lstMirrorInfoReflecs.MultiSelect = False
        Me.lstMirrorInfoReflecs.Name = "lstMirrorInfoReflecs"
        Me.lstMirrorInfoReflecs.Size = New System.Drawing.Size(583, 58)
        Me.lstMirrorInfoReflecs.TabIndex = 3
        Me.lstMirrorInfoReflecs.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Reflection Name"
        Me.ColumnHeader5.Width = 203
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Location"
        Me.ColumnHeader6.Width = 165
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Date Created"
        Me.ColumnHeader7.Width = 155
        '
        'pnlMirrorInfoHeader
        '
        Me.pnlMirrorInfoHeader.BackColor = System.Drawing.Color.White
        Me.pnlMirrorInfoHeader.Controls.Add(Me.GroupBox1)
        Me.pnlMirrorInfoHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMirrorInfoHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlMirrorInfoHeader.Name = "pnlMirrorInfoHeader"
        Me.pnlMirrorInfoHeader.Size = New System.Drawing.Size(583, 120)
        Me.pnlMirrorInfoHeader.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSelMirDesc)
        Me.GroupBox1.Controls.Add(Me.lblSelMirReflecsSize)
        Me.GroupBox1.Controls.Add(Me.lblSelMirReflecCount)
        Me.GroupBox1.Controls.Add(Me.lblSelMirStatus)
        Me.GroupBox1.Controls.Add(Me.lblSelMirLastReflcDate)
        Me.GroupBox1.Controls.Add(Me.lblSelMirName)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(570, 110)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mirror Information"
        '
        'txtSelMirDesc
        '
        Me.txtSelMirDesc.BackColor = System.Drawing.Color.White
        Me.txtSelMirDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSelMirDesc.Location = New System.Drawing.Point(80, 40)
        Me.txtSelMirDesc.Multiline = True
        Me.txtSelMirDesc.Name = "txtSelMirDesc"
        Me.txtSelMirDesc.ReadOnly = True
        Me.txtSelMirDesc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSelMirDesc.Size = New System.Drawing.Size(195, 35)
        Me.txtSelMirDesc.TabIndex = 12
        Me.txtSelMirDesc.Text = "..."
        '
        'lblSelMirReflecsSize
        '
        Me.lblSelMirReflecsSize.Location = New System.Drawing.Point(430, 55)
        Me.lblSelMirReflecsSize.Name = "lblSelMirReflecsSize"
        Me.lblSelMirReflecsSize.Size = New System.Drawing.Size(120, 15)
        Me.lblSelMirReflecsSize.TabIndex = 11
        Me.lblSelMirReflecsSize.Text = "..."
        '
        'lblSelMirReflecCount
        '
        Me.lblSelMirReflecCount.Location = New System.Drawing.Point(440, 35)
        Me.lblSelMirReflecCount.Name = "lblSelMirReflecCount"
        Me.lblSelMirReflecCount.Size = New System.Drawing.Size(115, 15)
        Me.lblSelMirReflecCount.TabIndex = 10
        Me.lblSelMirReflecCount.Text = "..."
        '
        'lblSelMirStatus
        '
        Me.lblSelMirStatus.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSelMirStatus.Location = New System.Drawing.Point(55, 85)
        Me.lblSelMirStatus.Name = "lblSelMirStatus"
        Me.lblSelMirStatus.Size = New System.Drawing.Size(500, 15)
        Me.lblSelMirStatus.TabIndex = 9
        Me.lblSelMirStatus.Text = "..."
        '
        'lblSelMirLastReflcDate
        '
        Me.lblSelMirLastReflcDate.Location = New System.Drawing.Point(405, 15)
        Me.lblSelMirLastReflcDate.Name = "lblSelMirLastReflcDate"
        Me.lblSelMirLastReflcDate.Size = New System.Drawing.Size(155, 15)
        Me.lblSelMirLastReflcDate.TabIndex = 8
        Me.lblSelMirLastReflcDate.Text = "..."
        '
        'lblSelMirName
        '
        Me.lblSelMirName.Location = New System.Drawing.Point(55, 20)
        Me.lblSelMirName.Name = "lblSelMirName"
        Me.lblSelMirName.Size = New System.Drawing.Size(220, 15)
        Me.lblSelMirName.TabIndex = 7
        Me.lblSelMirName.Text = "..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(283, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(5, 70)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label10.Location = New System.Drawing.Point(15, 85)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 15)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Status:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(300, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(152, 15)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Number of reflections made:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(300, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Total size of all reflections:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(300, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 15)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Last reflected date:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Description:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Name:"
        '
        'Splitter4
        '
        Me.Splitter4.Location = New System.Drawing.Point(185, 35)
        Me.Splitter4.MinSize = 120
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(3, 178)
        Me.Splitter4.TabIndex = 6
        Me.Splitter4.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.trvMyMirrors)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.DockPadding.Right = 1
        Me.Panel4.DockPadding.Top = 15
        Me.Panel4.Location = New System.Drawing.Point(5, 35)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(180, 178)
        Me.Panel4.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(120, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Mirrors"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'trvMyMirrors
        '
        Me.trvMyMirrors.BackColor = System.Drawing.Color.White
        Me.trvMyMirrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvMyMirrors.HideSelection = False
        Me.trvMyMirrors.ImageIndex = 1
        Me.trvMyMirrors.ImageList = Me.ImageListMyMirrorExplorer
        Me.trvMyMirrors.Location = New System.Drawing.Point(0, 15)
        Me.trvMyMirrors.Name = "trvMyMirrors"
        Me.trvMyMirrors.SelectedImageIndex = 1
        Me.trvMyMirrors.Size = New System.Drawing.Size(179, 163)
        Me.trvMyMirrors.Sorted = True
        Me.trvMyMirrors.TabIndex = 1
        '
        'ImageListMyMirrorExplorer
        '
        Me.ImageListMyMirrorExplorer.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListMyMirrorExplorer.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListMyMirrorExplorer.ImageStream = CType(resources.GetObject("ImageListMyMirrorExplorer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMyMirrorExplorer.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlTopHeader
        '
        Me.pnlTopHeader.BackgroundImage = CType(resources.GetObject("pnlTopHeader.BackgroundImage"), System.Drawing.Image)
        Me.pnlTopHeader.Controls.Add(Me.panel5)
        Me.pnlTopHeader.Controls.Add(Me.lblTopHeader)
        Me.pnlTopHeader.Controls.Add(Me.Label4)
        Me.pnlTopHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopHeader.Location = New System.Drawing.Point(5, 5)
        Me.pnlTopHeader.Name = "pnlTopHeader"
        Me.pnlTopHeader.Size = New System.Drawing.Size(767, 30)
        Me.pnlTopHeader.TabIndex = 2
        '
        'panel5
        '
        Me.panel5.BackColor = System.Drawing.Color.Transparent
        Me.panel5.Controls.Add(Me.pnlMirrorBar)
        Me.panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.panel5.Location = New System.Drawing.Point(642, 0)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(125, 30)
        Me.panel5.TabIndex = 4
        '
        'pnlMirrorBar
        '
        Me.pnlMirrorBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMirrorBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlMirrorBar.Name = "pnlMirrorBar"
        Me.pnlMirrorBar.Size = New System.Drawing.Size(125, 20)
        Me.pnlMirrorBar.TabIndex = 0
        '
        'lblTopHeader
        '
        Me.lblTopHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblTopHeader.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopHeader.ForeColor = System.Drawing.Color.DimGray
        Me.lblTopHeader.Location = New System.Drawing.Point(185, 0)
        Me.lblTopHeader.Name = "lblTopHeader"
        Me.lblTopHeader.Size = New System.Drawing.Size(450, 30)
        Me.lblTopHeader.TabIndex = 3
        Me.lblTopHeader.Text = "Top Header"
        Me.lblTopHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 30)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "My Mirrors Explorer"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SplitterMain
        '
        Me.SplitterMain.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SplitterMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterMain.Location = New System.Drawing.Point(0, 258)
        Me.SplitterMain.MinExtra = 90
        Me.SplitterMain.MinSize = 35
        Me.SplitterMain.Name = "SplitterMain"
        Me.SplitterMain.Size = New System.Drawing.Size(777, 5)
        Me.SplitterMain.TabIndex = 6
        Me.SplitterMain.TabStop = False
        '
        'PanelMyComputer
        '
        Me.PanelMyComputer.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelMyComputer.Controls.Add(Me.Panel2)
        Me.PanelMyComputer.Controls.Add(Me.Splitter2)
        Me.PanelMyComputer.Controls.Add(Me.Panel3)
        Me.PanelMyComputer.Controls.Add(Me.pnlMiddleHeader)
        Me.PanelMyComputer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelMyComputer.DockPadding.Bottom = 5
        Me.PanelMyComputer.DockPadding.Left = 5
        Me.PanelMyComputer.DockPadding.Right = 5
        Me.PanelMyComputer.Location = New System.Drawing.Point(0, 263)
        Me.PanelMyComputer.Name = "PanelMyComputer"
        Me.PanelMyComputer.Size = New System.Drawing.Size(777, 245)
        Me.PanelMyComputer.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lstMyComputer)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.DockPadding.Left = 1
        Me.Panel2.Location = New System.Drawing.Point(188, 30)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(584, 210)
        Me.Panel2.TabIndex = 4
        '
        'lstMyComputer
        '
        Me.lstMyComputer.Activation = System.Windows.Forms.ItemActivation.TwoClick
        Me.lstMyComputer.AllowDrop = True
        Me.lstMyComputer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstMyComputer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lstMyComputer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMyComputer.HideSelection = False
        Me.lstMyComputer.Location = New System.Drawing.Point(1, 0)
        Me.lstMyComputer.MultiSelect = False
        Me.lstMyComputer.Name = "lstMyComputer"
        Me.lstMyComputer.Size = New System.Drawing.Size(583, 210)
        Me.lstMyComputer.SmallImageList = Me.ImageListFileSystemTreeView
        Me.lstMyComputer.TabIndex = 0
        Me.lstMyComputer.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 204
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Size"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 104
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Type"
        Me.ColumnHeader3.Width = 107
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Date Modified"
        Me.ColumnHeader4.Width = 143
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(185, 30)
        Me.Splitter2.MinSize = 120
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 210)
        Me.Splitter2.TabIndex = 6
        Me.Splitter2.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.trvMyComputer)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.DockPadding.Right = 1
        Me.Panel3.DockPadding.Top = 15
        Me.Panel3.Location = New System.Drawing.Point(5, 30)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(180, 210)
        Me.Panel3.TabIndex = 5
        '
        'trvMyComputer
        '
        Me.trvMyComputer.AllowDrop = True
        Me.trvMyComputer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvMyComputer.HideSelection = False
        Me.trvMyComputer.ImageList = Me.ImageListFileSystemTreeView
        Me.trvMyComputer.Location = New System.Drawing.Point(0, 15)
        Me.trvMyComputer.Name = "trvMyComputer"
        Me.trvMyComputer.Size = New System.Drawing.Size(179, 195)
        Me.trvMyComputer.Sorted = True
        Me.trvMyComputer.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(120, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Folders"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMiddleHeader
        '
        Me.pnlMiddleHeader.BackgroundImage = CType(resources.GetObject("pnlMiddleHeader.BackgroundImage"), System.Drawing.Image)
        Me.pnlMiddleHeader.Controls.Add(Me.lblRefreshMyComputer)
        Me.pnlMiddleHeader.Controls.Add(Me.cmbAddress)
        Me.pnlMiddleHeader.Controls.Add(Me.Label21)
        Me.pnlMiddleHeader.Controls.Add(Me.lblMyComputerUp)
        Me.pnlMiddleHeader.Controls.Add(Me.Label2)
        Me.pnlMiddleHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMiddleHeader.Location = New System.Drawing.Point(5, 0)
        Me.pnlMiddleHeader.Name = "pnlMiddleHeader"
        Me.pnlMiddleHeader.Size = New System.Drawing.Size(767, 30)
        Me.pnlMiddleHeader.TabIndex = 1
        '
        'lblRefreshMyComputer
        '
        Me.lblRefreshMyComputer.BackColor = System.Drawing.Color.Transparent
        Me.lblRefreshMyComputer.Image = CType(resources.GetObject("lblRefreshMyComputer.Image"), System.Drawing.Image)
        Me.lblRefreshMyComputer.Location = New System.Drawing.Point(135, 5)
        Me.lblRefreshMyComputer.Name = "lblRefreshMyComputer"
        Me.lblRefreshMyComputer.Size = New System.Drawing.Size(40, 22)
        Me.lblRefreshMyComputer.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.lblRefreshMyComputer, "Refresh 'My Computer Explorer'")
        '
        'cmbAddress
        '
        Me.cmbAddress.Location = New System.Drawing.Point(265, 5)
        Me.cmbAddress.Name = "cmbAddress"
        Me.cmbAddress.Size = New System.Drawing.Size(425, 21)
        Me.cmbAddress.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(195, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 15)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Address Bar:"
        '
        'lblMyComputerUp
        '
        Me.lblMyComputerUp.BackColor = System.Drawing.Color.Transparent
        Me.lblMyComputerUp.Image = CType(resources.GetObject("lblMyComputerUp.Image"), System.Drawing.Image)
        Me.lblMyComputerUp.Location = New System.Drawing.Point(710, 5)
        Me.lblMyComputerUp.Name = "lblMyComputerUp"
        Me.lblMyComputerUp.Size = New System.Drawing.Size(40, 20)
        Me.lblMyComputerUp.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.lblMyComputerUp, "Up")
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "My Computer Explorer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NotifyIconMain
        '
        Me.NotifyIconMain.Icon = CType(resources.GetObject("NotifyIconMain.Icon"), System.Drawing.Icon)
        Me.NotifyIconMain.Text = "Mirror 2005 SE"
        Me.NotifyIconMain.Visible = True
        '
        'mainToolBar
        '
        Me.mainToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.mainToolBar.Location = New System.Drawing.Point(0, 0)
        Me.mainToolBar.Name = "mainToolBar"
        Me.mainToolBar.Size = New System.Drawing.Size(777, 40)
        Me.mainToolBar.TabIndex = 8
        '
        'TimerBusyAnim
        '
        Me.TimerBusyAnim.Interval = 150
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(777, 530)
        Me.Controls.Add(Me.PanelMyMirrors)
        Me.Controls.Add(Me.mainToolBar)
        Me.Controls.Add(Me.SplitterMain)
        Me.Controls.Add(Me.PanelMyComputer)
        Me.Controls.Add(Me.stsbMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu
        Me.Name = "frmMain"
        Me.Text = "Mirror Standard"
        CType(Me.StatusBarPanelInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelTips, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMyMirrors.ResumeLayout(False)
        Me.pnlMirrorExplorerRight.ResumeLayout(False)
        Me.pnlMirrorInfoProfile.ResumeLayout(False)
        Me.pnlMirrorInfoReflectionExplorer.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.pnlReflectionInfoHeader.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.pnlMirrorInfoReflec.ResumeLayout(False)
        Me.pnlMirrorInfoHeader.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnlTopHeader.ResumeLayout(False)
        Me.panel5.ResumeLayout(False)
        Me.PanelMyComputer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlMiddleHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
