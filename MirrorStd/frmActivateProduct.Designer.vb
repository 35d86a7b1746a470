Partial Class frmActivateProduct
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnActivateLater As System.Windows.Forms.Button
    Friend WithEvents btnActivateNow As System.Windows.Forms.Button
    Friend WithEvents txtActivationCode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTimes As System.Windows.Forms.Label
    Friend WithEvents lnkPurchase As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTopHeader As System.Windows.Forms.Label
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmActivateProduct))
        Me.btnActivateLater = New System.Windows.Forms.Button
        Me.lblTopHeader = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lnkPurchase = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpKey = New System.Windows.Forms.GroupBox
        Me.txtActivationCode = New System.Windows.Forms.TextBox
        Me.btnActivateNow = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblTimes = New System.Windows.Forms.Label
        Me.grpKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnActivateLater
        '
        Me.btnActivateLater.BackColor = System.Drawing.SystemColors.Control
        Me.btnActivateLater.Location = New System.Drawing.Point(245, 355)
        Me.btnActivateLater.Name = "btnActivateLater"
        Me.btnActivateLater.Size = New System.Drawing.Size(110, 23)
        Me.btnActivateLater.TabIndex = 0
        Me.btnActivateLater.Text = "Activate Later"
        '
        'lblTopHeader
        '
        Me.lblTopHeader.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblTopHeader.Location = New System.Drawing.Point(10, 10)
        Me.lblTopHeader.Name = "lblTopHeader"
        Me.lblTopHeader.Size = New System.Drawing.Size(330, 20)
        Me.lblTopHeader.TabIndex = 1
        Me.lblTopHeader.Text = "This installation of Mirror 2005 is not licenced."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(350, 30)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "In order to activate this installation, a valid licence for Mirror 2005 Standard " & _
        "Edition is required."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(335, 45)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "If you do not own a licence for Mirror 2005 Standard Edition, please obtain one " & _
        "by visiting Mirror 2005's web site and selecting the 'Purchase' page. The web si" & _
        "te can be found at:"
        '
        'lnkPurchase
        '
        Me.lnkPurchase.Location = New System.Drawing.Point(10, 110)
        Me.lnkPurchase.Name = "lnkPurchase"
        Me.lnkPurchase.Size = New System.Drawing.Size(305, 23)
        Me.lnkPurchase.TabIndex = 4
        Me.lnkPurchase.TabStop = True
        Me.lnkPurchase.Text = "http://www.wellaren.com/products/mirror.html"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(325, 30)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "If you already have an activation key, please enter it in below and click the 'Ac" & _
        "tivate Now' button."
        '
        'grpKey
        '
        Me.grpKey.Controls.Add(Me.txtActivationCode)
        Me.grpKey.Location = New System.Drawing.Point(10, 175)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(345, 65)
        Me.grpKey.TabIndex = 6
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "Activation Key"
        '
        'txtActivationCode
        '
        Me.txtActivationCode.Location = New System.Drawing.Point(15, 25)
        Me.txtActivationCode.Name = "txtActivationCode"
        Me.txtActivationCode.Size = New System.Drawing.Size(315, 20)
        Me.txtActivationCode.TabIndex = 0
        Me.txtActivationCode.Text = ""
        '
        'btnActivateNow
        '
        Me.btnActivateNow.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnActivateNow.Location = New System.Drawing.Point(245, 245)
        Me.btnActivateNow.Name = "btnActivateNow"
        Me.btnActivateNow.Size = New System.Drawing.Size(110, 23)
        Me.btnActivateNow.TabIndex = 7
        Me.btnActivateNow.Text = "Activate Now"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 285)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(325, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Alternatively you can activate this installation at a later time."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 300)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(345, 20)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Please note that the trial version of this product is limited to 14 uses."
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label7.Location = New System.Drawing.Point(15, 330)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 20)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "This application has been used"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label8.Location = New System.Drawing.Point(205, 330)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 20)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "time(s)."
        '
        'lblTimes
        '
        Me.lblTimes.ForeColor = System.Drawing.Color.Red
        Me.lblTimes.Location = New System.Drawing.Point(170, 330)
        Me.lblTimes.Name = "lblTimes"
        Me.lblTimes.Size = New System.Drawing.Size(30, 20)
        Me.lblTimes.TabIndex = 12
        Me.lblTimes.Text = "14"
        Me.lblTimes.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmActivateProduct
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(364, 388)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTimes)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnActivateNow)
        Me.Controls.Add(Me.grpKey)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lnkPurchase)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblTopHeader)
        Me.Controls.Add(Me.btnActivateLater)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivateProduct"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activate Mirror 2005 Standard Edition"
        Me.grpKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
