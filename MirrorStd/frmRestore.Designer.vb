<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRestore
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOriginalLoc As System.Windows.Forms.RadioButton
    Friend WithEvents rbAnotherLoc As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseAbsolutePaths As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseRelativePaths As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverwriteNever As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverwriteIfNewer As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRestore))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.rbAnotherLoc = New System.Windows.Forms.RadioButton
        Me.rbOriginalLoc = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rbOverwriteIfNewer = New System.Windows.Forms.RadioButton
        Me.rbOverwriteNever = New System.Windows.Forms.RadioButton
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.rbUseRelativePaths = New System.Windows.Forms.RadioButton
        Me.rbUseAbsolutePaths = New System.Windows.Forms.RadioButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(215, 345)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(295, 345)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtLocation)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.rbAnotherLoc)
        Me.GroupBox1.Controls.Add(Me.rbOriginalLoc)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 160)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Where to Restore"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(25, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Path:"
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(60, 80)
        Me.txtLocation.Multiline = True
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLocation.Size = New System.Drawing.Size(285, 40)
        Me.txtLocation.TabIndex = 4
        Me.txtLocation.Text = ""
        '
        'btnBrowse
        '
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(250, 125)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(95, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        '
        'rbAnotherLoc
        '
        Me.rbAnotherLoc.Location = New System.Drawing.Point(15, 60)
        Me.rbAnotherLoc.Name = "rbAnotherLoc"
        Me.rbAnotherLoc.Size = New System.Drawing.Size(145, 20)
        Me.rbAnotherLoc.TabIndex = 1
        Me.rbAnotherLoc.Text = "Another location..."
        '
        'rbOriginalLoc
        '
        Me.rbOriginalLoc.Checked = True
        Me.rbOriginalLoc.Location = New System.Drawing.Point(15, 40)
        Me.rbOriginalLoc.Name = "rbOriginalLoc"
        Me.rbOriginalLoc.Size = New System.Drawing.Size(145, 20)
        Me.rbOriginalLoc.TabIndex = 0
        Me.rbOriginalLoc.TabStop = True
        Me.rbOriginalLoc.Text = "Original location"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(295, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select a location where this reflection should be restored."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.LinkLabel2)
        Me.GroupBox2.Controls.Add(Me.LinkLabel1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.rbUseRelativePaths)
        Me.GroupBox2.Controls.Add(Me.rbUseAbsolutePaths)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 175)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(360, 165)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "How to Restore"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbOverwriteIfNewer)
        Me.GroupBox3.Controls.Add(Me.rbOverwriteNever)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 90)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(340, 65)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Overwrite Files"
        '
        'rbOverwriteIfNewer
        '
        Me.rbOverwriteIfNewer.Location = New System.Drawing.Point(10, 40)
        Me.rbOverwriteIfNewer.Name = "rbOverwriteIfNewer"
        Me.rbOverwriteIfNewer.Size = New System.Drawing.Size(145, 20)
        Me.rbOverwriteIfNewer.TabIndex = 1
        Me.rbOverwriteIfNewer.Text = "Overwrite if file exists"
        '
        'rbOverwriteNever
        '
        Me.rbOverwriteNever.Checked = True
        Me.rbOverwriteNever.Location = New System.Drawing.Point(10, 20)
        Me.rbOverwriteNever.Name = "rbOverwriteNever"
        Me.rbOverwriteNever.Size = New System.Drawing.Size(104, 20)
        Me.rbOverwriteNever.TabIndex = 0
        Me.rbOverwriteNever.TabStop = True
        Me.rbOverwriteNever.Text = "Never overwrite"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Location = New System.Drawing.Point(220, 64)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(100, 20)
        Me.LinkLabel2.TabIndex = 4
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Example"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(220, 43)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(100, 20)
        Me.LinkLabel1.TabIndex = 3
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Example"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(295, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Restore the files and folders in the following manner:"
        '
        'rbUseRelativePaths
        '
        Me.rbUseRelativePaths.Location = New System.Drawing.Point(15, 60)
        Me.rbUseRelativePaths.Name = "rbUseRelativePaths"
        Me.rbUseRelativePaths.Size = New System.Drawing.Size(185, 20)
        Me.rbUseRelativePaths.TabIndex = 1
        Me.rbUseRelativePaths.Text = "Restore with relative paths."
        '
        'rbUseAbsolutePaths
        '
        Me.rbUseAbsolutePaths.Checked = True
        Me.rbUseAbsolutePaths.Location = New System.Drawing.Point(15, 40)
        Me.rbUseAbsolutePaths.Name = "rbUseAbsolutePaths"
        Me.rbUseAbsolutePaths.Size = New System.Drawing.Size(215, 20)
        Me.rbUseAbsolutePaths.TabIndex = 0
        Me.rbUseAbsolutePaths.TabStop = True
        Me.rbUseAbsolutePaths.Text = "Keep original directory structure intact."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(225, 130)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'frmRestore
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(379, 378)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRestore"
        Me.Text = "Restore Reflection"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
