Partial Class ButtonsMenu
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlLeftDivider As System.Windows.Forms.Panel

    Friend WithEvents pnlRightDivider As System.Windows.Forms.Panel
    Friend WithEvents pnlCenter As System.Windows.Forms.Panel
    Friend WithEvents tbrButtonsToolbar As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlCenterTopSpacer As System.Windows.Forms.Panel
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbToggleMyComputerExplorer As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbMirrorSettings As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFileNewMirror As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFileLoadMirror As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFileSaveMirror As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMirrorReflect As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRestore As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ButtonsMenu))
        Me.pnlLeftDivider = New System.Windows.Forms.Panel
        Me.pnlRightDivider = New System.Windows.Forms.Panel
        Me.pnlCenter = New System.Windows.Forms.Panel
        Me.tbrButtonsToolbar = New System.Windows.Forms.ToolBar
        Me.tbbFileNewMirror = New System.Windows.Forms.ToolBarButton
        Me.tbbFileLoadMirror = New System.Windows.Forms.ToolBarButton
        Me.tbbFileSaveMirror = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.tlbToggleMyComputerExplorer = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.tlbMirrorSettings = New System.Windows.Forms.ToolBarButton
        Me.tbbMirrorReflect = New System.Windows.Forms.ToolBarButton
        Me.tbbRestore = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlCenterTopSpacer = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlCenter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLeftDivider
        '
        Me.pnlLeftDivider.BackgroundImage = CType(resources.GetObject("pnlLeftDivider.BackgroundImage"), System.Drawing.Image)
        Me.pnlLeftDivider.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeftDivider.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeftDivider.Name = "pnlLeftDivider"
        Me.pnlLeftDivider.Size = New System.Drawing.Size(15, 40)
        Me.pnlLeftDivider.TabIndex = 0
        '
        'pnlRightDivider
        '
        Me.pnlRightDivider.BackgroundImage = CType(resources.GetObject("pnlRightDivider.BackgroundImage"), System.Drawing.Image)
        Me.pnlRightDivider.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRightDivider.Location = New System.Drawing.Point(617, 0)
        Me.pnlRightDivider.Name = "pnlRightDivider"
        Me.pnlRightDivider.Size = New System.Drawing.Size(15, 40)
        Me.pnlRightDivider.TabIndex = 1
        '
        'pnlCenter
        '
        Me.pnlCenter.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.pnlCenter.BackgroundImage = CType(resources.GetObject("pnlCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlCenter.Controls.Add(Me.tbrButtonsToolbar)
        Me.pnlCenter.Controls.Add(Me.pnlCenterTopSpacer)
        Me.pnlCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCenter.Location = New System.Drawing.Point(15, 0)
        Me.pnlCenter.Name = "pnlCenter"
        Me.pnlCenter.Size = New System.Drawing.Size(602, 40)
        Me.pnlCenter.TabIndex = 2
        '
        'tbrButtonsToolbar
        '
        Me.tbrButtonsToolbar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrButtonsToolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbFileNewMirror, Me.tbbFileLoadMirror, Me.tbbFileSaveMirror, Me.ToolBarButton4, Me.tlbToggleMyComputerExplorer, Me.ToolBarButton6, Me.tlbMirrorSettings, Me.tbbMirrorReflect, Me.tbbRestore})
        Me.tbrButtonsToolbar.ButtonSize = New System.Drawing.Size(36, 36)
        Me.tbrButtonsToolbar.Divider = False
        Me.tbrButtonsToolbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbrButtonsToolbar.DropDownArrows = True
        Me.tbrButtonsToolbar.ImageList = Me.ImageList1
        Me.tbrButtonsToolbar.Location = New System.Drawing.Point(0, 2)
        Me.tbrButtonsToolbar.Name = "tbrButtonsToolbar"
        Me.tbrButtonsToolbar.ShowToolTips = True
        Me.tbrButtonsToolbar.Size = New System.Drawing.Size(602, 42)
        Me.tbrButtonsToolbar.TabIndex = 0
        '
        'tbbFileNewMirror
        '
        Me.tbbFileNewMirror.ImageIndex = 0
        Me.tbbFileNewMirror.Tag = "tbbFileNewMirror"
        Me.tbbFileNewMirror.ToolTipText = "Create a new mirror"
        '
        'tbbFileLoadMirror
        '
        Me.tbbFileLoadMirror.ImageIndex = 1
        Me.tbbFileLoadMirror.Tag = "tbbFileLoadMirror"
        Me.tbbFileLoadMirror.ToolTipText = "Load an existing mirror from a file"
        '
        'tbbFileSaveMirror
        '
        Me.tbbFileSaveMirror.ImageIndex = 2
        Me.tbbFileSaveMirror.Tag = "tbbFileSaveMirror"
        Me.tbbFileSaveMirror.ToolTipText = "Save the selected mirror to a file"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbToggleMyComputerExplorer
        '
        Me.tlbToggleMyComputerExplorer.ImageIndex = 3
        Me.tlbToggleMyComputerExplorer.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tlbToggleMyComputerExplorer.Tag = "tlbToggleMyComputerExplorer"
        Me.tlbToggleMyComputerExplorer.ToolTipText = "Show/Hide 'My Computer Explorer'"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbMirrorSettings
        '
        Me.tlbMirrorSettings.ImageIndex = 4
        Me.tlbMirrorSettings.Tag = "tlbMirrorSettings"
        Me.tlbMirrorSettings.ToolTipText = "Display the settings of the selected mirror"
        '
        'tbbMirrorReflect
        '
        Me.tbbMirrorReflect.ImageIndex = 5
        Me.tbbMirrorReflect.Tag = "tbbMirrorReflect"
        Me.tbbMirrorReflect.ToolTipText = "Create a new reflection of the selected mirror"
        '
        'tbbRestore
        '
        Me.tbbRestore.ImageIndex = 6
        Me.tbbRestore.Tag = "tbbRestore"
        Me.tbbRestore.ToolTipText = "Restore the selected reflection"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlCenterTopSpacer
        '
        Me.pnlCenterTopSpacer.BackColor = System.Drawing.Color.Transparent
        Me.pnlCenterTopSpacer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCenterTopSpacer.Location = New System.Drawing.Point(0, 0)
        Me.pnlCenterTopSpacer.Name = "pnlCenterTopSpacer"
        Me.pnlCenterTopSpacer.Size = New System.Drawing.Size(602, 2)
        Me.pnlCenterTopSpacer.TabIndex = 0
        '
        'ButtonsMenu
        '
        Me.Controls.Add(Me.pnlCenter)
        Me.Controls.Add(Me.pnlRightDivider)
        Me.Controls.Add(Me.pnlLeftDivider)
        Me.Name = "ButtonsMenu"
        Me.Size = New System.Drawing.Size(632, 40)
        Me.pnlCenter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
