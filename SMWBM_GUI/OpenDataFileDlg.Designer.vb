Partial Class OpenDataFileDlg
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents lblPreviewFile As System.Windows.Forms.Label
   Friend WithEvents btnOk As System.Windows.Forms.Button
   Friend WithEvents btnCancel As System.Windows.Forms.Button
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents rdoFixedWidth As System.Windows.Forms.RadioButton
   Friend WithEvents rdoDelimited As System.Windows.Forms.RadioButton
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents nudCharsPerCol As System.Windows.Forms.NumericUpDown
   Friend WithEvents rdoTab As System.Windows.Forms.RadioButton
   Friend WithEvents rdoSemiColon As System.Windows.Forms.RadioButton
   Friend WithEvents rdoOther As System.Windows.Forms.RadioButton
   Friend WithEvents rdoSpace As System.Windows.Forms.RadioButton
   Friend WithEvents rdoComma As System.Windows.Forms.RadioButton
   Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
   Friend WithEvents txtboxChar As System.Windows.Forms.TextBox
   Friend WithEvents TopLevelGroup As System.Windows.Forms.GroupBox
   Friend WithEvents pnlDelimiting As System.Windows.Forms.Panel
   Friend WithEvents lblCharsPerCol As System.Windows.Forms.Label
   Friend WithEvents nudStartLine As System.Windows.Forms.NumericUpDown
   Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
   Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
   Friend WithEvents txtboxDataSample As System.Windows.Forms.TextBox
   Friend WithEvents txtboxDateSample As System.Windows.Forms.TextBox
   Friend WithEvents txtboxDateVerficiation As System.Windows.Forms.TextBox
   Friend WithEvents txtboxDataVerficiation As System.Windows.Forms.TextBox
   Friend WithEvents nudDate As System.Windows.Forms.NumericUpDown
   Friend WithEvents nudData As System.Windows.Forms.NumericUpDown
   Friend WithEvents lblNoVerification As System.Windows.Forms.Label
   Friend WithEvents lblDateCol As System.Windows.Forms.Label
   Friend WithEvents lblDataCol As System.Windows.Forms.Label
   Friend WithEvents lblSample As System.Windows.Forms.Label
   Friend WithEvents lblVerification As System.Windows.Forms.Label
   Friend WithEvents LblDateTime As System.Windows.Forms.TextBox
   Friend WithEvents lblDataType As System.Windows.Forms.Label
   Friend WithEvents lblSingle As System.Windows.Forms.TextBox
   Friend WithEvents chkboxCheckDates As System.Windows.Forms.CheckBox
   Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
   Friend WithEvents MenuHelpContents As System.Windows.Forms.MenuItem
   Friend WithEvents lblStartLine As System.Windows.Forms.Label

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OpenDataFileDlg))
      Me.lblPreviewFile = New System.Windows.Forms.Label
      Me.btnOk = New System.Windows.Forms.Button
      Me.btnCancel = New System.Windows.Forms.Button
      Me.txtboxChar = New System.Windows.Forms.TextBox
      Me.TopLevelGroup = New System.Windows.Forms.GroupBox
      Me.Label1 = New System.Windows.Forms.Label
      Me.rdoDelimited = New System.Windows.Forms.RadioButton
      Me.rdoFixedWidth = New System.Windows.Forms.RadioButton
      Me.nudCharsPerCol = New System.Windows.Forms.NumericUpDown
      Me.lblCharsPerCol = New System.Windows.Forms.Label
      Me.pnlDelimiting = New System.Windows.Forms.Panel
      Me.rdoSpace = New System.Windows.Forms.RadioButton
      Me.rdoOther = New System.Windows.Forms.RadioButton
      Me.rdoComma = New System.Windows.Forms.RadioButton
      Me.rdoTab = New System.Windows.Forms.RadioButton
      Me.rdoSemiColon = New System.Windows.Forms.RadioButton
      Me.nudStartLine = New System.Windows.Forms.NumericUpDown
      Me.lblStartLine = New System.Windows.Forms.Label
      Me.Label2 = New System.Windows.Forms.Label
      Me.DataGrid1 = New System.Windows.Forms.DataGrid
      Me.nudDate = New System.Windows.Forms.NumericUpDown
      Me.lblDateCol = New System.Windows.Forms.Label
      Me.nudData = New System.Windows.Forms.NumericUpDown
      Me.lblDataCol = New System.Windows.Forms.Label
      Me.lblSample = New System.Windows.Forms.Label
      Me.lblVerification = New System.Windows.Forms.Label
      Me.GroupBox1 = New System.Windows.Forms.GroupBox
      Me.chkboxCheckDates = New System.Windows.Forms.CheckBox
      Me.LblDateTime = New System.Windows.Forms.TextBox
      Me.lblDataType = New System.Windows.Forms.Label
      Me.lblSingle = New System.Windows.Forms.TextBox
      Me.txtboxDataSample = New System.Windows.Forms.TextBox
      Me.txtboxDateSample = New System.Windows.Forms.TextBox
      Me.txtboxDateVerficiation = New System.Windows.Forms.TextBox
      Me.txtboxDataVerficiation = New System.Windows.Forms.TextBox
      Me.lblNoVerification = New System.Windows.Forms.Label
      Me.GroupBox2 = New System.Windows.Forms.GroupBox
      Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
      Me.MenuHelpContents = New System.Windows.Forms.MenuItem
      Me.TopLevelGroup.SuspendLayout()
      CType(Me.nudCharsPerCol, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnlDelimiting.SuspendLayout()
      CType(Me.nudStartLine, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.nudDate, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.nudData, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupBox1.SuspendLayout()
      Me.GroupBox2.SuspendLayout()
      Me.SuspendLayout()
      '
      'lblPreviewFile
      '
      Me.lblPreviewFile.Location = New System.Drawing.Point(19, 185)
      Me.lblPreviewFile.Name = "lblPreviewFile"
      Me.lblPreviewFile.Size = New System.Drawing.Size(509, 18)
      Me.lblPreviewFile.TabIndex = 3
      Me.lblPreviewFile.Text = "Preview of file..."
      '
      'btnOk
      '
      Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.btnOk.Location = New System.Drawing.Point(432, 545)
      Me.btnOk.Name = "btnOk"
      Me.btnOk.Size = New System.Drawing.Size(90, 26)
      Me.btnOk.TabIndex = 0
      Me.btnOk.Text = "&Ok"
      '
      'btnCancel
      '
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCancel.Location = New System.Drawing.Point(326, 545)
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.Size = New System.Drawing.Size(90, 26)
      Me.btnCancel.TabIndex = 7
      Me.btnCancel.Text = "&Cancel"
      '
      'txtboxChar
      '
      Me.txtboxChar.Location = New System.Drawing.Point(182, 37)
      Me.txtboxChar.Name = "txtboxChar"
      Me.txtboxChar.Size = New System.Drawing.Size(39, 22)
      Me.txtboxChar.TabIndex = 5
      Me.txtboxChar.Text = "Char"
      '
      'TopLevelGroup
      '
      Me.TopLevelGroup.Controls.Add(Me.Label1)
      Me.TopLevelGroup.Controls.Add(Me.rdoDelimited)
      Me.TopLevelGroup.Controls.Add(Me.rdoFixedWidth)
      Me.TopLevelGroup.Controls.Add(Me.nudCharsPerCol)
      Me.TopLevelGroup.Controls.Add(Me.lblCharsPerCol)
      Me.TopLevelGroup.Controls.Add(Me.pnlDelimiting)
      Me.TopLevelGroup.Location = New System.Drawing.Point(19, 55)
      Me.TopLevelGroup.Name = "TopLevelGroup"
      Me.TopLevelGroup.Size = New System.Drawing.Size(509, 111)
      Me.TopLevelGroup.TabIndex = 2
      Me.TopLevelGroup.TabStop = False
      Me.TopLevelGroup.Text = "Original data type"
      '
      'Label1
      '
      Me.Label1.Location = New System.Drawing.Point(182, 18)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(260, 28)
      Me.Label1.TabIndex = 2
      Me.Label1.Text = "- choose the type of delineation:"
      Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'rdoDelimited
      '
      Me.rdoDelimited.Location = New System.Drawing.Point(38, 55)
      Me.rdoDelimited.Name = "rdoDelimited"
      Me.rdoDelimited.Size = New System.Drawing.Size(125, 28)
      Me.rdoDelimited.TabIndex = 1
      Me.rdoDelimited.Text = "Delimited"
      '
      'rdoFixedWidth
      '
      Me.rdoFixedWidth.Location = New System.Drawing.Point(38, 28)
      Me.rdoFixedWidth.Name = "rdoFixedWidth"
      Me.rdoFixedWidth.Size = New System.Drawing.Size(125, 27)
      Me.rdoFixedWidth.TabIndex = 0
      Me.rdoFixedWidth.Text = "Fixed Width"
      '
      'nudCharsPerCol
      '
      Me.nudCharsPerCol.Location = New System.Drawing.Point(365, 55)
      Me.nudCharsPerCol.Name = "nudCharsPerCol"
      Me.nudCharsPerCol.Size = New System.Drawing.Size(48, 22)
      Me.nudCharsPerCol.TabIndex = 5
      Me.nudCharsPerCol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'lblCharsPerCol
      '
      Me.lblCharsPerCol.Location = New System.Drawing.Point(211, 55)
      Me.lblCharsPerCol.Name = "lblCharsPerCol"
      Me.lblCharsPerCol.Size = New System.Drawing.Size(154, 19)
      Me.lblCharsPerCol.TabIndex = 4
      Me.lblCharsPerCol.Text = "Characters per column:"
      Me.lblCharsPerCol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'pnlDelimiting
      '
      Me.pnlDelimiting.Controls.Add(Me.txtboxChar)
      Me.pnlDelimiting.Controls.Add(Me.rdoSpace)
      Me.pnlDelimiting.Controls.Add(Me.rdoOther)
      Me.pnlDelimiting.Controls.Add(Me.rdoComma)
      Me.pnlDelimiting.Controls.Add(Me.rdoTab)
      Me.pnlDelimiting.Controls.Add(Me.rdoSemiColon)
      Me.pnlDelimiting.Location = New System.Drawing.Point(182, 37)
      Me.pnlDelimiting.Name = "pnlDelimiting"
      Me.pnlDelimiting.Size = New System.Drawing.Size(308, 65)
      Me.pnlDelimiting.TabIndex = 3
      '
      'rdoSpace
      '
      Me.rdoSpace.Location = New System.Drawing.Point(19, 37)
      Me.rdoSpace.Name = "rdoSpace"
      Me.rdoSpace.Size = New System.Drawing.Size(72, 23)
      Me.rdoSpace.TabIndex = 3
      Me.rdoSpace.Text = "Space"
      '
      'rdoOther
      '
      Me.rdoOther.Location = New System.Drawing.Point(106, 37)
      Me.rdoOther.Name = "rdoOther"
      Me.rdoOther.Size = New System.Drawing.Size(72, 23)
      Me.rdoOther.TabIndex = 4
      Me.rdoOther.Text = "Other:"
      '
      'rdoComma
      '
      Me.rdoComma.Location = New System.Drawing.Point(211, 9)
      Me.rdoComma.Name = "rdoComma"
      Me.rdoComma.Size = New System.Drawing.Size(96, 23)
      Me.rdoComma.TabIndex = 2
      Me.rdoComma.Text = "Comma"
      '
      'rdoTab
      '
      Me.rdoTab.Location = New System.Drawing.Point(19, 9)
      Me.rdoTab.Name = "rdoTab"
      Me.rdoTab.Size = New System.Drawing.Size(72, 23)
      Me.rdoTab.TabIndex = 0
      Me.rdoTab.Text = "Tab"
      '
      'rdoSemiColon
      '
      Me.rdoSemiColon.Location = New System.Drawing.Point(106, 9)
      Me.rdoSemiColon.Name = "rdoSemiColon"
      Me.rdoSemiColon.Size = New System.Drawing.Size(96, 23)
      Me.rdoSemiColon.TabIndex = 1
      Me.rdoSemiColon.Text = "Semicolon"
      '
      'nudStartLine
      '
      Me.nudStartLine.Location = New System.Drawing.Point(19, 74)
      Me.nudStartLine.Name = "nudStartLine"
      Me.nudStartLine.Size = New System.Drawing.Size(48, 22)
      Me.nudStartLine.TabIndex = 1
      Me.nudStartLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'lblStartLine
      '
      Me.lblStartLine.BackColor = System.Drawing.Color.Transparent
      Me.lblStartLine.Location = New System.Drawing.Point(10, 18)
      Me.lblStartLine.Name = "lblStartLine"
      Me.lblStartLine.Size = New System.Drawing.Size(86, 47)
      Me.lblStartLine.TabIndex = 0
      Me.lblStartLine.Text = "Import text from line:"
      Me.lblStartLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Label2
      '
      Me.Label2.Location = New System.Drawing.Point(19, 18)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(336, 27)
      Me.Label2.TabIndex = 1
      Me.Label2.Text = "Please choose the best way to interpret this data file:"
      '
      'DataGrid1
      '
      Me.DataGrid1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
      Me.DataGrid1.CaptionVisible = False
      Me.DataGrid1.CausesValidation = False
      Me.DataGrid1.DataMember = ""
      Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.DataGrid1.Location = New System.Drawing.Point(19, 215)
      Me.DataGrid1.Name = "DataGrid1"
      Me.DataGrid1.ReadOnly = True
      Me.DataGrid1.RowHeadersVisible = False
      Me.DataGrid1.Size = New System.Drawing.Size(509, 161)
      Me.DataGrid1.TabIndex = 4
      Me.DataGrid1.TabStop = False
      '
      'nudDate
      '
      Me.nudDate.Location = New System.Drawing.Point(96, 37)
      Me.nudDate.Name = "nudDate"
      Me.nudDate.Size = New System.Drawing.Size(48, 22)
      Me.nudDate.TabIndex = 3
      Me.nudDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      Me.nudDate.Value = New Decimal(New Integer() {2, 0, 0, 0})
      '
      'lblDateCol
      '
      Me.lblDateCol.Location = New System.Drawing.Point(10, 37)
      Me.lblDateCol.Name = "lblDateCol"
      Me.lblDateCol.Size = New System.Drawing.Size(86, 23)
      Me.lblDateCol.TabIndex = 0
      Me.lblDateCol.Text = "Date column:"
      Me.lblDateCol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'nudData
      '
      Me.nudData.Location = New System.Drawing.Point(96, 65)
      Me.nudData.Name = "nudData"
      Me.nudData.Size = New System.Drawing.Size(48, 22)
      Me.nudData.TabIndex = 4
      Me.nudData.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'lblDataCol
      '
      Me.lblDataCol.Location = New System.Drawing.Point(10, 65)
      Me.lblDataCol.Name = "lblDataCol"
      Me.lblDataCol.Size = New System.Drawing.Size(96, 23)
      Me.lblDataCol.TabIndex = 1
      Me.lblDataCol.Text = "Data Column:"
      Me.lblDataCol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'lblSample
      '
      Me.lblSample.Location = New System.Drawing.Point(240, 9)
      Me.lblSample.Name = "lblSample"
      Me.lblSample.Size = New System.Drawing.Size(58, 23)
      Me.lblSample.TabIndex = 8
      Me.lblSample.Text = "Sample:"
      Me.lblSample.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'lblVerification
      '
      Me.lblVerification.BackColor = System.Drawing.Color.Transparent
      Me.lblVerification.Location = New System.Drawing.Point(317, 9)
      Me.lblVerification.Name = "lblVerification"
      Me.lblVerification.Size = New System.Drawing.Size(77, 23)
      Me.lblVerification.TabIndex = 11
      Me.lblVerification.Text = "Verification:"
      Me.lblVerification.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'GroupBox1
      '
      Me.GroupBox1.Controls.Add(Me.chkboxCheckDates)
      Me.GroupBox1.Controls.Add(Me.LblDateTime)
      Me.GroupBox1.Controls.Add(Me.lblDataType)
      Me.GroupBox1.Controls.Add(Me.lblSample)
      Me.GroupBox1.Controls.Add(Me.lblVerification)
      Me.GroupBox1.Controls.Add(Me.nudDate)
      Me.GroupBox1.Controls.Add(Me.lblDateCol)
      Me.GroupBox1.Controls.Add(Me.nudData)
      Me.GroupBox1.Controls.Add(Me.lblDataCol)
      Me.GroupBox1.Controls.Add(Me.lblSingle)
      Me.GroupBox1.Controls.Add(Me.txtboxDataSample)
      Me.GroupBox1.Controls.Add(Me.txtboxDateSample)
      Me.GroupBox1.Controls.Add(Me.txtboxDateVerficiation)
      Me.GroupBox1.Controls.Add(Me.txtboxDataVerficiation)
      Me.GroupBox1.Controls.Add(Me.lblNoVerification)
      Me.GroupBox1.Location = New System.Drawing.Point(125, 397)
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.Size = New System.Drawing.Size(403, 129)
      Me.GroupBox1.TabIndex = 6
      Me.GroupBox1.TabStop = False
      Me.GroupBox1.Text = "Format Verification"
      '
      'chkboxCheckDates
      '
      Me.chkboxCheckDates.Location = New System.Drawing.Point(48, 92)
      Me.chkboxCheckDates.Name = "chkboxCheckDates"
      Me.chkboxCheckDates.Size = New System.Drawing.Size(298, 28)
      Me.chkboxCheckDates.TabIndex = 14
      Me.chkboxCheckDates.Text = "On 'OK', check that the dates are continuous"
      '
      'LblDateTime
      '
      Me.LblDateTime.BackColor = System.Drawing.SystemColors.Control
      Me.LblDateTime.ForeColor = System.Drawing.SystemColors.InfoText
      Me.LblDateTime.Location = New System.Drawing.Point(154, 37)
      Me.LblDateTime.Name = "LblDateTime"
      Me.LblDateTime.ReadOnly = True
      Me.LblDateTime.Size = New System.Drawing.Size(67, 22)
      Me.LblDateTime.TabIndex = 5
      Me.LblDateTime.TabStop = False
      Me.LblDateTime.Text = "DateTime"
      Me.LblDateTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'lblDataType
      '
      Me.lblDataType.Location = New System.Drawing.Point(154, 9)
      Me.lblDataType.Name = "lblDataType"
      Me.lblDataType.Size = New System.Drawing.Size(76, 23)
      Me.lblDataType.TabIndex = 7
      Me.lblDataType.Text = "Data Type:"
      Me.lblDataType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'lblSingle
      '
      Me.lblSingle.Location = New System.Drawing.Point(154, 65)
      Me.lblSingle.Name = "lblSingle"
      Me.lblSingle.ReadOnly = True
      Me.lblSingle.Size = New System.Drawing.Size(67, 22)
      Me.lblSingle.TabIndex = 6
      Me.lblSingle.TabStop = False
      Me.lblSingle.Text = "Single"
      Me.lblSingle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'txtboxDataSample
      '
      Me.txtboxDataSample.BackColor = System.Drawing.SystemColors.Control
      Me.txtboxDataSample.ForeColor = System.Drawing.SystemColors.InfoText
      Me.txtboxDataSample.Location = New System.Drawing.Point(230, 65)
      Me.txtboxDataSample.Name = "txtboxDataSample"
      Me.txtboxDataSample.ReadOnly = True
      Me.txtboxDataSample.Size = New System.Drawing.Size(77, 22)
      Me.txtboxDataSample.TabIndex = 10
      Me.txtboxDataSample.TabStop = False
      Me.txtboxDataSample.Text = "Data Sample"
      Me.txtboxDataSample.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'txtboxDateSample
      '
      Me.txtboxDateSample.BackColor = System.Drawing.SystemColors.Control
      Me.txtboxDateSample.ForeColor = System.Drawing.SystemColors.InfoText
      Me.txtboxDateSample.Location = New System.Drawing.Point(230, 37)
      Me.txtboxDateSample.Name = "txtboxDateSample"
      Me.txtboxDateSample.ReadOnly = True
      Me.txtboxDateSample.Size = New System.Drawing.Size(77, 22)
      Me.txtboxDateSample.TabIndex = 9
      Me.txtboxDateSample.TabStop = False
      Me.txtboxDateSample.Text = "Date Sample"
      Me.txtboxDateSample.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'txtboxDateVerficiation
      '
      Me.txtboxDateVerficiation.BackColor = System.Drawing.SystemColors.Control
      Me.txtboxDateVerficiation.ForeColor = System.Drawing.SystemColors.InfoText
      Me.txtboxDateVerficiation.Location = New System.Drawing.Point(317, 37)
      Me.txtboxDateVerficiation.Name = "txtboxDateVerficiation"
      Me.txtboxDateVerficiation.ReadOnly = True
      Me.txtboxDateVerficiation.Size = New System.Drawing.Size(67, 22)
      Me.txtboxDateVerficiation.TabIndex = 12
      Me.txtboxDateVerficiation.TabStop = False
      Me.txtboxDateVerficiation.Text = "Date Fail"
      Me.txtboxDateVerficiation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'txtboxDataVerficiation
      '
      Me.txtboxDataVerficiation.BackColor = System.Drawing.SystemColors.Control
      Me.txtboxDataVerficiation.ForeColor = System.Drawing.SystemColors.InfoText
      Me.txtboxDataVerficiation.Location = New System.Drawing.Point(317, 65)
      Me.txtboxDataVerficiation.Name = "txtboxDataVerficiation"
      Me.txtboxDataVerficiation.ReadOnly = True
      Me.txtboxDataVerficiation.Size = New System.Drawing.Size(67, 22)
      Me.txtboxDataVerficiation.TabIndex = 13
      Me.txtboxDataVerficiation.TabStop = False
      Me.txtboxDataVerficiation.Text = "Data Fail"
      Me.txtboxDataVerficiation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'lblNoVerification
      '
      Me.lblNoVerification.Location = New System.Drawing.Point(38, 55)
      Me.lblNoVerification.Name = "lblNoVerification"
      Me.lblNoVerification.Size = New System.Drawing.Size(308, 37)
      Me.lblNoVerification.TabIndex = 2
      Me.lblNoVerification.Text = "This file has no set data formats that are required."
      '
      'GroupBox2
      '
      Me.GroupBox2.Controls.Add(Me.nudStartLine)
      Me.GroupBox2.Controls.Add(Me.lblStartLine)
      Me.GroupBox2.Location = New System.Drawing.Point(19, 397)
      Me.GroupBox2.Name = "GroupBox2"
      Me.GroupBox2.Size = New System.Drawing.Size(87, 129)
      Me.GroupBox2.TabIndex = 5
      Me.GroupBox2.TabStop = False
      Me.GroupBox2.Text = "Headers"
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
      'OpenDataFileDlg
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
      Me.ClientSize = New System.Drawing.Size(555, 599)
      Me.ContextMenu = Me.ContextMenu1
      Me.Controls.Add(Me.GroupBox2)
      Me.Controls.Add(Me.GroupBox1)
      Me.Controls.Add(Me.DataGrid1)
      Me.Controls.Add(Me.Label2)
      Me.Controls.Add(Me.btnOk)
      Me.Controls.Add(Me.lblPreviewFile)
      Me.Controls.Add(Me.btnCancel)
      Me.Controls.Add(Me.TopLevelGroup)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Name = "OpenDataFileDlg"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Open Data File"
      Me.TopLevelGroup.ResumeLayout(False)
      CType(Me.nudCharsPerCol, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnlDelimiting.ResumeLayout(False)
      Me.pnlDelimiting.PerformLayout()
      CType(Me.nudStartLine, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.nudDate, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.nudData, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox1.PerformLayout()
      Me.GroupBox2.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub

End Class
