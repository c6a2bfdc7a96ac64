Partial Class NonContDateFileDlg

#Region " Dispose "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region " Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblPreviewFile As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Protected WithEvents dgridWholeFile As System.Windows.Forms.DataGrid

    Friend WithEvents lblPreviewText As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuHelpContents As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NonContDateFileDlg))
        Me.lblPreviewFile = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgridWholeFile = New System.Windows.Forms.DataGrid()
        Me.lblPreviewText = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuHelpContents = New System.Windows.Forms.MenuItem()
        CType(Me.dgridWholeFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPreviewFile
        '
        Me.lblPreviewFile.Location = New System.Drawing.Point(58, 83)
        Me.lblPreviewFile.Name = "lblPreviewFile"
        Me.lblPreviewFile.Size = New System.Drawing.Size(441, 19)
        Me.lblPreviewFile.TabIndex = 3
        Me.lblPreviewFile.Text = "<File name goes here>"
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(432, 545)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(90, 26)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&Close"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(480, 27)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "This file does not contain a continuous column of dates or associated data:"
        '
        'dgridWholeFile
        '
        Me.dgridWholeFile.AllowSorting = False
        Me.dgridWholeFile.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgridWholeFile.CaptionVisible = False
        Me.dgridWholeFile.CausesValidation = False
        Me.dgridWholeFile.DataMember = ""
        Me.dgridWholeFile.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgridWholeFile.Location = New System.Drawing.Point(19, 148)
        Me.dgridWholeFile.Name = "dgridWholeFile"
        Me.dgridWholeFile.ReadOnly = True
        Me.dgridWholeFile.RowHeadersVisible = False
        Me.dgridWholeFile.Size = New System.Drawing.Size(509, 378)
        Me.dgridWholeFile.TabIndex = 4
        Me.dgridWholeFile.TabStop = False
        '
        'lblPreviewText
        '
        Me.lblPreviewText.BackColor = System.Drawing.SystemColors.Control
        Me.lblPreviewText.Location = New System.Drawing.Point(19, 120)
        Me.lblPreviewText.Name = "lblPreviewText"
        Me.lblPreviewText.Size = New System.Drawing.Size(461, 18)
        Me.lblPreviewText.TabIndex = 8
        Me.lblPreviewText.Text = "The non-continuous lines of date/data are shown below:"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(19, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(413, 27)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "The continuous date and data column check for this file has "
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(367, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "FAILED."
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(19, 542)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(394, 40)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "To rectify this problem, either fix the data in the file, choose a different file " &
"or modify the delimiting character/width."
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
        'NonContDateFileDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(551, 593)
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPreviewText)
        Me.Controls.Add(Me.dgridWholeFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblPreviewFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NonContDateFileDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Missing Dates in Data File"
        CType(Me.dgridWholeFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
