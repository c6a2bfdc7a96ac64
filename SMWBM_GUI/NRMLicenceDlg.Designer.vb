Partial Class NRMLicenceDlg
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
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtboxLicence1 As System.Windows.Forms.TextBox
    Friend WithEvents txtboxLicence2 As System.Windows.Forms.TextBox
    Friend WithEvents txtboxLicence3 As System.Windows.Forms.TextBox
    Friend WithEvents txtboxLicence4 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lnklblContact As System.Windows.Forms.LinkLabel
    Friend WithEvents lblIntroText As System.Windows.Forms.Label
    Friend WithEvents txtboxProductKey As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCreateEmail As System.Windows.Forms.Button
    Friend WithEvents txtboxProdID As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NRMLicenceDlg))
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblIntroText = New System.Windows.Forms.Label
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuHelpContents = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtboxLicence4 = New System.Windows.Forms.TextBox
        Me.txtboxLicence3 = New System.Windows.Forms.TextBox
        Me.txtboxLicence2 = New System.Windows.Forms.TextBox
        Me.txtboxLicence1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnklblContact = New System.Windows.Forms.LinkLabel
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtboxProductKey = New System.Windows.Forms.TextBox
        Me.btnCreateEmail = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtboxProdID = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(304, 283)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&Ok"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(216, 283)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        '
        'lblIntroText
        '
        Me.lblIntroText.Location = New System.Drawing.Point(16, 16)
        Me.lblIntroText.Name = "lblIntroText"
        Me.lblIntroText.Size = New System.Drawing.Size(368, 48)
        Me.lblIntroText.TabIndex = 1
        Me.lblIntroText.Text = "Intro text..."
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelpContents})
        '
        'MenuHelpContents
        '
        Me.MenuHelpContents.Index = 0
        Me.MenuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuHelpContents.Text = "&Help"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtboxLicence4)
        Me.Panel1.Controls.Add(Me.txtboxLicence3)
        Me.Panel1.Controls.Add(Me.txtboxLicence2)
        Me.Panel1.Controls.Add(Me.txtboxLicence1)
        Me.Panel1.Location = New System.Drawing.Point(68, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(264, 40)
        Me.Panel1.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(192, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(8, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "-"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(128, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(8, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "-"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(64, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(8, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "-"
        '
        'txtboxLicence4
        '
        Me.txtboxLicence4.Location = New System.Drawing.Point(200, 8)
        Me.txtboxLicence4.Name = "txtboxLicence4"
        Me.txtboxLicence4.Size = New System.Drawing.Size(56, 20)
        Me.txtboxLicence4.TabIndex = 6
        Me.txtboxLicence4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxLicence3
        '
        Me.txtboxLicence3.Location = New System.Drawing.Point(136, 8)
        Me.txtboxLicence3.Name = "txtboxLicence3"
        Me.txtboxLicence3.Size = New System.Drawing.Size(56, 20)
        Me.txtboxLicence3.TabIndex = 5
        Me.txtboxLicence3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxLicence2
        '
        Me.txtboxLicence2.Location = New System.Drawing.Point(72, 8)
        Me.txtboxLicence2.Name = "txtboxLicence2"
        Me.txtboxLicence2.Size = New System.Drawing.Size(56, 20)
        Me.txtboxLicence2.TabIndex = 4
        Me.txtboxLicence2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxLicence1
        '
        Me.txtboxLicence1.Location = New System.Drawing.Point(8, 8)
        Me.txtboxLicence1.Name = "txtboxLicence1"
        Me.txtboxLicence1.Size = New System.Drawing.Size(56, 20)
        Me.txtboxLicence1.TabIndex = 3
        Me.txtboxLicence1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(336, 32)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "To get a new or updated licence, please email the following product key to:"
        '
        'lnklblContact
        '
        Me.lnklblContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnklblContact.Location = New System.Drawing.Point(24, 88)
        Me.lnklblContact.Name = "lnklblContact"
        Me.lnklblContact.Size = New System.Drawing.Size(224, 24)
        Me.lnklblContact.TabIndex = 9
        Me.lnklblContact.TabStop = True
        Me.lnklblContact.Text = "LICENSE CONTACT"
        Me.lnklblContact.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(272, 24)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "The product key for this model is:"
        '
        'txtboxProductKey
        '
        Me.txtboxProductKey.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtboxProductKey.Location = New System.Drawing.Point(208, 128)
        Me.txtboxProductKey.Name = "txtboxProductKey"
        Me.txtboxProductKey.ReadOnly = True
        Me.txtboxProductKey.Size = New System.Drawing.Size(136, 20)
        Me.txtboxProductKey.TabIndex = 11
        Me.txtboxProductKey.Text = "PRODUCT KEY"
        Me.txtboxProductKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCreateEmail
        '
        Me.btnCreateEmail.Location = New System.Drawing.Point(256, 88)
        Me.btnCreateEmail.Name = "btnCreateEmail"
        Me.btnCreateEmail.Size = New System.Drawing.Size(88, 24)
        Me.btnCreateEmail.TabIndex = 7
        Me.btnCreateEmail.Text = "&Create Email"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtboxProdID)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtboxProductKey)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.btnCreateEmail)
        Me.GroupBox1.Controls.Add(Me.lnklblContact)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 157)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Licence Update"
        '
        'txtboxProdID
        '
        Me.txtboxProdID.Location = New System.Drawing.Point(119, 22)
        Me.txtboxProdID.Name = "txtboxProdID"
        Me.txtboxProdID.Size = New System.Drawing.Size(211, 20)
        Me.txtboxProdID.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(39, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Product ID"
        '
        'NRMLicenceDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 316)
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblIntroText)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NRMLicenceDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter a valid SMWBM Irrigation license key"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
