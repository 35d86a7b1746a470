<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileFolderSelector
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFileFolderSelector))
        Me.pnlMiddle = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lstMyComputer = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ImageListFileSystemTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.trvMyComputer = New System.Windows.Forms.TreeView
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.btnRemoveContent = New System.Windows.Forms.Button
        Me.btnAddContent = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.lblRefreshMyComputer = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblMyComputerUp = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmbAddress = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lstSelContent = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.trvSelContent = New System.Windows.Forms.TreeView
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.pnlMiddle.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.GroupBox2)
        Me.pnlMiddle.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMiddle.DockPadding.Left = 5
        Me.pnlMiddle.DockPadding.Right = 2
        Me.pnlMiddle.Location = New System.Drawing.Point(0, 40)
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.Size = New System.Drawing.Size(375, 336)
        Me.pnlMiddle.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel6)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(5, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 336)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "My Computer"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Splitter1)
        Me.Panel6.Controls.Add(Me.lstMyComputer)
        Me.Panel6.Controls.Add(Me.trvMyComputer)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.DockPadding.All = 5
        Me.Panel6.Location = New System.Drawing.Point(3, 16)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(362, 317)
        Me.Panel6.TabIndex = 4
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(150, 5)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 307)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'lstMyComputer
        '
        Me.lstMyComputer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstMyComputer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lstMyComputer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMyComputer.Location = New System.Drawing.Point(150, 5)
        Me.lstMyComputer.MultiSelect = False
        Me.lstMyComputer.Name = "lstMyComputer"
        Me.lstMyComputer.Size = New System.Drawing.Size(207, 307)
        Me.lstMyComputer.SmallImageList = Me.ImageListFileSystemTreeView
        Me.lstMyComputer.TabIndex = 2
        Me.lstMyComputer.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 182
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Size"
        Me.ColumnHeader2.Width = 87
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Type"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Date Modified"
        Me.ColumnHeader4.Width = 133
        '
        'ImageListFileSystemTreeView
        '
        Me.ImageListFileSystemTreeView.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListFileSystemTreeView.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListFileSystemTreeView.ImageStream = CType(resources.GetObject("ImageListFileSystemTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFileSystemTreeView.TransparentColor = System.Drawing.Color.Transparent
        '
        'trvMyComputer
        '
        Me.trvMyComputer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvMyComputer.Dock = System.Windows.Forms.DockStyle.Left
        Me.trvMyComputer.HideSelection = False
        Me.trvMyComputer.ImageList = Me.ImageListFileSystemTreeView
        Me.trvMyComputer.Location = New System.Drawing.Point(5, 5)
        Me.trvMyComputer.Name = "trvMyComputer"
        Me.trvMyComputer.Size = New System.Drawing.Size(145, 307)
        Me.trvMyComputer.TabIndex = 0
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.Panel5)
        Me.pnlBottom.Controls.Add(Me.Panel3)
        Me.pnlBottom.Controls.Add(Me.StatusBar1)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 376)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(757, 60)
        Me.pnlBottom.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PictureBox2)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Controls.Add(Me.btnRemoveContent)
        Me.Panel5.Controls.Add(Me.btnAddContent)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(470, 38)
        Me.Panel5.TabIndex = 0
        '
        'btnRemoveContent
        '
        Me.btnRemoveContent.Enabled = False
        Me.btnRemoveContent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveContent.Location = New System.Drawing.Point(235, 5)
        Me.btnRemoveContent.Name = "btnRemoveContent"
        Me.btnRemoveContent.Size = New System.Drawing.Size(165, 29)
        Me.btnRemoveContent.TabIndex = 1
        Me.btnRemoveContent.Text = "Remove File or Folder"
        Me.ToolTip1.SetToolTip(Me.btnRemoveContent, "Remove content from this mirror")
        '
        'btnAddContent
        '
        Me.btnAddContent.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddContent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddContent.Location = New System.Drawing.Point(40, 5)
        Me.btnAddContent.Name = "btnAddContent"
        Me.btnAddContent.Size = New System.Drawing.Size(145, 29)
        Me.btnAddContent.TabIndex = 0
        Me.btnAddContent.Text = "Add File or Folder"
        Me.ToolTip1.SetToolTip(Me.btnAddContent, "Add content to be included in this mirror")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(582, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(175, 38)
        Me.Panel3.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnCancel)
        Me.Panel4.Controls.Add(Me.btnOK)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(175, 35)
        Me.Panel4.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(90, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(5, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 25)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 38)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(757, 22)
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "Idle"
        '
        'lblRefreshMyComputer
        '
        Me.lblRefreshMyComputer.BackColor = System.Drawing.Color.Transparent
        Me.lblRefreshMyComputer.Image = CType(resources.GetObject("lblRefreshMyComputer.Image"), System.Drawing.Image)
        Me.lblRefreshMyComputer.Location = New System.Drawing.Point(15, 10)
        Me.lblRefreshMyComputer.Name = "lblRefreshMyComputer"
        Me.lblRefreshMyComputer.Size = New System.Drawing.Size(40, 22)
        Me.lblRefreshMyComputer.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.lblRefreshMyComputer, "Refresh 'My Computer Explorer'")
        '
        'lblMyComputerUp
        '
        Me.lblMyComputerUp.BackColor = System.Drawing.Color.Transparent
        Me.lblMyComputerUp.Image = CType(resources.GetObject("lblMyComputerUp.Image"), System.Drawing.Image)
        Me.lblMyComputerUp.Location = New System.Drawing.Point(560, 10)
        Me.lblMyComputerUp.Name = "lblMyComputerUp"
        Me.lblMyComputerUp.Size = New System.Drawing.Size(40, 20)
        Me.lblMyComputerUp.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.lblMyComputerUp, "Up")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cmbAddress)
        Me.pnlTop.Controls.Add(Me.Label21)
        Me.pnlTop.Controls.Add(Me.lblRefreshMyComputer)
        Me.pnlTop.Controls.Add(Me.lblMyComputerUp)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(757, 40)
        Me.pnlTop.TabIndex = 0
        '
        'cmbAddress
        '
        Me.cmbAddress.Location = New System.Drawing.Point(130, 10)
        Me.cmbAddress.Name = "cmbAddress"
        Me.cmbAddress.Size = New System.Drawing.Size(425, 21)
        Me.cmbAddress.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(60, 15)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 15)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Address Bar:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.DockPadding.Left = 2
        Me.Panel1.DockPadding.Right = 5
        Me.Panel1.Location = New System.Drawing.Point(380, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(377, 336)
        Me.Panel1.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 336)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selected Content"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lstSelContent)
        Me.Panel2.Controls.Add(Me.Splitter3)
        Me.Panel2.Controls.Add(Me.trvSelContent)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.DockPadding.All = 5
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(364, 317)
        Me.Panel2.TabIndex = 0
        '
        'lstSelContent
        '
        Me.lstSelContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstSelContent.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lstSelContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSelContent.Location = New System.Drawing.Point(153, 5)
        Me.lstSelContent.MultiSelect = False
        Me.lstSelContent.Name = "lstSelContent"
        Me.lstSelContent.Size = New System.Drawing.Size(206, 307)
        Me.lstSelContent.SmallImageList = Me.ImageListFileSystemTreeView
        Me.lstSelContent.TabIndex = 6
        Me.lstSelContent.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Name"
        Me.ColumnHeader5.Width = 182
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Size"
        Me.ColumnHeader6.Width = 87
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Type"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Date Modified"
        Me.ColumnHeader8.Width = 133
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(150, 5)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 307)
        Me.Splitter3.TabIndex = 5
        Me.Splitter3.TabStop = False
        '
        'trvSelContent
        '
        Me.trvSelContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvSelContent.Dock = System.Windows.Forms.DockStyle.Left
        Me.trvSelContent.HideSelection = False
        Me.trvSelContent.ImageList = Me.ImageListFileSystemTreeView
        Me.trvSelContent.Location = New System.Drawing.Point(5, 5)
        Me.trvSelContent.Name = "trvSelContent"
        Me.trvSelContent.Size = New System.Drawing.Size(145, 307)
        Me.trvSelContent.Sorted = True
        Me.trvSelContent.TabIndex = 4
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(375, 40)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(5, 336)
        Me.Splitter2.TabIndex = 6
        Me.Splitter2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(205, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'frmFileFolderSelector
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(757, 436)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmFileFolderSelector"
        Me.Text = "Add/Remove files and folders from mirror"
        Me.pnlMiddle.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstMyComputer As System.Windows.Forms.ListView
    Friend WithEvents trvMyComputer As System.Windows.Forms.TreeView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnRemoveContent As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnAddContent As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageListFileSystemTreeView As System.Windows.Forms.ImageList
    Friend WithEvents lblRefreshMyComputer As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblMyComputerUp As System.Windows.Forms.Label
    Friend WithEvents cmbAddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lstSelContent As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents trvSelContent As System.Windows.Forms.TreeView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
