Partial Public Class frmSelectMirror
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents trvMyMirrors As System.Windows.Forms.TreeView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ImageListMyMirrorExplorer As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSelectMirror))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.trvMyMirrors = New System.Windows.Forms.TreeView
        Me.ImageListMyMirrorExplorer = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(35, 190)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(115, 190)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.trvMyMirrors)
        Me.Panel4.DockPadding.Right = 1
        Me.Panel4.DockPadding.Top = 15
        Me.Panel4.Location = New System.Drawing.Point(5, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(185, 180)
        Me.Panel4.TabIndex = 4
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
        Me.trvMyMirrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvMyMirrors.HideSelection = False
        Me.trvMyMirrors.ImageList = Me.ImageListMyMirrorExplorer
        Me.trvMyMirrors.Location = New System.Drawing.Point(0, 15)
        Me.trvMyMirrors.Name = "trvMyMirrors"
        Me.trvMyMirrors.Size = New System.Drawing.Size(184, 165)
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
        'frmSelectMirror
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(194, 218)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectMirror"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select a Mirror"
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
