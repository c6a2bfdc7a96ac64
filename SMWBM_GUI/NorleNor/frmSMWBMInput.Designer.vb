Namespace NorleNor
Partial Class frmSMWBMInput
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSMWBMInput))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuSMWBMRun = New System.Windows.Forms.MenuItem
        Me.MenuSMWBMCreateOutput = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuHelpContents = New System.Windows.Forms.MenuItem
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtboxBBCoEfficient = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtboxAACoEfficient = New System.Windows.Forms.TextBox
        Me.grpboxInputFiles = New System.Windows.Forms.GroupBox
        Me.txtboxProjFolder = New System.Windows.Forms.TextBox
        Me.lblProjectFolder = New System.Windows.Forms.Label
        Me.cmdRainFile = New System.Windows.Forms.Button
        Me.cmdEvapFile = New System.Windows.Forms.Button
        Me.txtboxEvapFile = New System.Windows.Forms.TextBox
        Me.txtboxRainFile = New System.Windows.Forms.TextBox
        Me.grpboxPrimary = New System.Windows.Forms.GroupBox
        Me.lblP1 = New System.Windows.Forms.Label
        Me.lblP2 = New System.Windows.Forms.Label
        Me.lblP3 = New System.Windows.Forms.Label
        Me.lblP4 = New System.Windows.Forms.Label
        Me.lblP5 = New System.Windows.Forms.Label
        Me.lblP6 = New System.Windows.Forms.Label
        Me.lblP7 = New System.Windows.Forms.Label
        Me.lblP8 = New System.Windows.Forms.Label
        Me.lblP9 = New System.Windows.Forms.Label
        Me.lblP10 = New System.Windows.Forms.Label
        Me.txtboxArea = New System.Windows.Forms.TextBox
        Me.txtboxST = New System.Windows.Forms.TextBox
        Me.txtboxFT = New System.Windows.Forms.TextBox
        Me.txtboxZmax = New System.Windows.Forms.TextBox
        Me.txtboxPI = New System.Windows.Forms.TextBox
        Me.grpboxSecondary = New System.Windows.Forms.GroupBox
        Me.lblS1 = New System.Windows.Forms.Label
        Me.lblS2 = New System.Windows.Forms.Label
        Me.lblS3 = New System.Windows.Forms.Label
        Me.lblS4 = New System.Windows.Forms.Label
        Me.lblS5 = New System.Windows.Forms.Label
        Me.lblS6 = New System.Windows.Forms.Label
        Me.lblS7 = New System.Windows.Forms.Label
        Me.lblS8 = New System.Windows.Forms.Label
        Me.lblS9 = New System.Windows.Forms.Label
        Me.lblS10 = New System.Windows.Forms.Label
        Me.lblS11 = New System.Windows.Forms.Label
        Me.lblS12 = New System.Windows.Forms.Label
        Me.lblS13 = New System.Windows.Forms.Label
        Me.lblS14 = New System.Windows.Forms.Label
        Me.lblS15 = New System.Windows.Forms.Label
        Me.lblS16 = New System.Windows.Forms.Label
        Me.lblS17 = New System.Windows.Forms.Label
        Me.lblS18 = New System.Windows.Forms.Label
        Me.lblS19 = New System.Windows.Forms.Label
        Me.lblS20 = New System.Windows.Forms.Label
        Me.txtboxQOBS = New System.Windows.Forms.TextBox
        Me.txtboxLAG = New System.Windows.Forms.TextBox
        Me.txtboxGL = New System.Windows.Forms.TextBox
        Me.txtboxZmin = New System.Windows.Forms.TextBox
        Me.txtboxAI = New System.Windows.Forms.TextBox
        Me.txtboxSL = New System.Windows.Forms.TextBox
        Me.txtboxPOW = New System.Windows.Forms.TextBox
        Me.txtboxTL = New System.Windows.Forms.TextBox
        Me.txtboxDIV = New System.Windows.Forms.TextBox
        Me.txtboxR = New System.Windows.Forms.TextBox
        Me.TChartSMC = New Steema.TeeChart.TChart
        Me.Bar1 = New Steema.TeeChart.Styles.Bar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbMonthlyKc = New System.Windows.Forms.RadioButton
        Me.rbKc = New System.Windows.Forms.RadioButton
        Me.btnMonthlyKc = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtboxEfficiencyFactor = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.cbIrrEndMonth = New System.Windows.Forms.ComboBox
        Me.cbIrrStartMonth = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtboxWPmm = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtboxWP = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtboxKc = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtboxRT = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtboxCDmm = New System.Windows.Forms.TextBox
        Me.txtboxADmm = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtboxAppD = New System.Windows.Forms.TextBox
        Me.txtboxPAR = New System.Windows.Forms.TextBox
        Me.txtboxCD = New System.Windows.Forms.TextBox
        Me.txtboxAD = New System.Windows.Forms.TextBox
        Me.txtboxPAW = New System.Windows.Forms.TextBox
        Me.txtboxST2 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtboxInvalid = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextSource1 = New Steema.TeeChart.Data.TextSource
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox2.SuspendLayout()
        Me.grpboxInputFiles.SuspendLayout()
        Me.grpboxPrimary.SuspendLayout()
        Me.grpboxSecondary.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSMWBMRun, Me.MenuSMWBMCreateOutput, Me.MenuItem1, Me.MenuHelpContents})
        '
        'MenuSMWBMRun
        '
        Me.MenuSMWBMRun.Index = 0
        Me.MenuSMWBMRun.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.MenuSMWBMRun.Text = "&Run Model"
        '
        'MenuSMWBMCreateOutput
        '
        Me.MenuSMWBMCreateOutput.Index = 1
        Me.MenuSMWBMCreateOutput.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuSMWBMCreateOutput.Text = "&Create Output"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'MenuHelpContents
        '
        Me.MenuHelpContents.Index = 3
        Me.MenuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuHelpContents.Text = "&Help"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.txtboxBBCoEfficient)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtboxAACoEfficient)
        Me.GroupBox2.Location = New System.Drawing.Point(209, 298)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(351, 57)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Rainfall Disaggregation"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(182, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 20)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "BB"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtboxBBCoEfficient
        '
        Me.txtboxBBCoEfficient.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxBBCoEfficient.Location = New System.Drawing.Point(230, 26)
        Me.txtboxBBCoEfficient.Name = "txtboxBBCoEfficient"
        Me.txtboxBBCoEfficient.Size = New System.Drawing.Size(40, 20)
        Me.txtboxBBCoEfficient.TabIndex = 23
        Me.txtboxBBCoEfficient.Tag = "12"
        Me.txtboxBBCoEfficient.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(17, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 20)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "AA"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtboxAACoEfficient
        '
        Me.txtboxAACoEfficient.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxAACoEfficient.Location = New System.Drawing.Point(62, 26)
        Me.txtboxAACoEfficient.Name = "txtboxAACoEfficient"
        Me.txtboxAACoEfficient.Size = New System.Drawing.Size(40, 20)
        Me.txtboxAACoEfficient.TabIndex = 21
        Me.txtboxAACoEfficient.Tag = "12"
        Me.txtboxAACoEfficient.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpboxInputFiles
        '
        Me.grpboxInputFiles.Controls.Add(Me.txtboxProjFolder)
        Me.grpboxInputFiles.Controls.Add(Me.lblProjectFolder)
        Me.grpboxInputFiles.Controls.Add(Me.cmdRainFile)
        Me.grpboxInputFiles.Controls.Add(Me.cmdEvapFile)
        Me.grpboxInputFiles.Controls.Add(Me.txtboxEvapFile)
        Me.grpboxInputFiles.Controls.Add(Me.txtboxRainFile)
        Me.grpboxInputFiles.Location = New System.Drawing.Point(6, 6)
        Me.grpboxInputFiles.Name = "grpboxInputFiles"
        Me.grpboxInputFiles.Size = New System.Drawing.Size(552, 128)
        Me.grpboxInputFiles.TabIndex = 3
        Me.grpboxInputFiles.TabStop = False
        Me.grpboxInputFiles.Text = "Input Files"
        '
        'txtboxProjFolder
        '
        Me.txtboxProjFolder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtboxProjFolder.Location = New System.Drawing.Point(107, 81)
        Me.txtboxProjFolder.MaximumSize = New System.Drawing.Size(509, 100)
        Me.txtboxProjFolder.Multiline = True
        Me.txtboxProjFolder.Name = "txtboxProjFolder"
        Me.txtboxProjFolder.Size = New System.Drawing.Size(425, 36)
        Me.txtboxProjFolder.TabIndex = 7
        Me.txtboxProjFolder.Text = "C:\Google Drive\QUARINIA\Projects\"
        '
        'lblProjectFolder
        '
        Me.lblProjectFolder.AutoSize = True
        Me.lblProjectFolder.Location = New System.Drawing.Point(6, 84)
        Me.lblProjectFolder.Name = "lblProjectFolder"
        Me.lblProjectFolder.Size = New System.Drawing.Size(72, 13)
        Me.lblProjectFolder.TabIndex = 5
        Me.lblProjectFolder.Text = "Project Folder"
        '
        'cmdRainFile
        '
        Me.cmdRainFile.Location = New System.Drawing.Point(6, 24)
        Me.cmdRainFile.Name = "cmdRainFile"
        Me.cmdRainFile.Size = New System.Drawing.Size(80, 20)
        Me.cmdRainFile.TabIndex = 0
        Me.cmdRainFile.Text = "Rainfall:"
        '
        'cmdEvapFile
        '
        Me.cmdEvapFile.Location = New System.Drawing.Point(6, 52)
        Me.cmdEvapFile.Name = "cmdEvapFile"
        Me.cmdEvapFile.Size = New System.Drawing.Size(80, 20)
        Me.cmdEvapFile.TabIndex = 2
        Me.cmdEvapFile.Text = "Evaporation:"
        '
        'txtboxEvapFile
        '
        Me.txtboxEvapFile.Location = New System.Drawing.Point(107, 52)
        Me.txtboxEvapFile.Name = "txtboxEvapFile"
        Me.txtboxEvapFile.Size = New System.Drawing.Size(425, 20)
        Me.txtboxEvapFile.TabIndex = 3
        '
        'txtboxRainFile
        '
        Me.txtboxRainFile.Location = New System.Drawing.Point(107, 24)
        Me.txtboxRainFile.Name = "txtboxRainFile"
        Me.txtboxRainFile.Size = New System.Drawing.Size(425, 20)
        Me.txtboxRainFile.TabIndex = 1
        '
        'grpboxPrimary
        '
        Me.grpboxPrimary.Controls.Add(Me.lblP1)
        Me.grpboxPrimary.Controls.Add(Me.lblP2)
        Me.grpboxPrimary.Controls.Add(Me.lblP3)
        Me.grpboxPrimary.Controls.Add(Me.lblP4)
        Me.grpboxPrimary.Controls.Add(Me.lblP5)
        Me.grpboxPrimary.Controls.Add(Me.lblP6)
        Me.grpboxPrimary.Controls.Add(Me.lblP7)
        Me.grpboxPrimary.Controls.Add(Me.lblP8)
        Me.grpboxPrimary.Controls.Add(Me.lblP9)
        Me.grpboxPrimary.Controls.Add(Me.lblP10)
        Me.grpboxPrimary.Controls.Add(Me.txtboxArea)
        Me.grpboxPrimary.Controls.Add(Me.txtboxST)
        Me.grpboxPrimary.Controls.Add(Me.txtboxFT)
        Me.grpboxPrimary.Controls.Add(Me.txtboxZmax)
        Me.grpboxPrimary.Controls.Add(Me.txtboxPI)
        Me.grpboxPrimary.Location = New System.Drawing.Point(7, 140)
        Me.grpboxPrimary.Name = "grpboxPrimary"
        Me.grpboxPrimary.Size = New System.Drawing.Size(185, 152)
        Me.grpboxPrimary.TabIndex = 4
        Me.grpboxPrimary.TabStop = False
        Me.grpboxPrimary.Text = "Primary Parameters"
        '
        'lblP1
        '
        Me.lblP1.Location = New System.Drawing.Point(16, 24)
        Me.lblP1.Name = "lblP1"
        Me.lblP1.Size = New System.Drawing.Size(40, 20)
        Me.lblP1.TabIndex = 5
        Me.lblP1.Text = "Area"
        Me.lblP1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblP2
        '
        Me.lblP2.Location = New System.Drawing.Point(112, 24)
        Me.lblP2.Name = "lblP2"
        Me.lblP2.Size = New System.Drawing.Size(50, 20)
        Me.lblP2.TabIndex = 6
        Me.lblP2.Text = "km2"
        Me.lblP2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblP3
        '
        Me.lblP3.Location = New System.Drawing.Point(16, 48)
        Me.lblP3.Name = "lblP3"
        Me.lblP3.Size = New System.Drawing.Size(40, 20)
        Me.lblP3.TabIndex = 7
        Me.lblP3.Text = "ST"
        Me.lblP3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblP4
        '
        Me.lblP4.Location = New System.Drawing.Point(112, 48)
        Me.lblP4.Name = "lblP4"
        Me.lblP4.Size = New System.Drawing.Size(50, 20)
        Me.lblP4.TabIndex = 8
        Me.lblP4.Text = "mm"
        Me.lblP4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblP5
        '
        Me.lblP5.Location = New System.Drawing.Point(16, 72)
        Me.lblP5.Name = "lblP5"
        Me.lblP5.Size = New System.Drawing.Size(40, 20)
        Me.lblP5.TabIndex = 9
        Me.lblP5.Text = "FT"
        Me.lblP5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblP6
        '
        Me.lblP6.Location = New System.Drawing.Point(112, 72)
        Me.lblP6.Name = "lblP6"
        Me.lblP6.Size = New System.Drawing.Size(50, 20)
        Me.lblP6.TabIndex = 10
        Me.lblP6.Text = "mm/day"
        Me.lblP6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblP7
        '
        Me.lblP7.Location = New System.Drawing.Point(16, 96)
        Me.lblP7.Name = "lblP7"
        Me.lblP7.Size = New System.Drawing.Size(40, 20)
        Me.lblP7.TabIndex = 11
        Me.lblP7.Text = "Zmax"
        Me.lblP7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblP8
        '
        Me.lblP8.Location = New System.Drawing.Point(112, 96)
        Me.lblP8.Name = "lblP8"
        Me.lblP8.Size = New System.Drawing.Size(50, 21)
        Me.lblP8.TabIndex = 12
        Me.lblP8.Text = "mm/hr"
        Me.lblP8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblP9
        '
        Me.lblP9.Location = New System.Drawing.Point(16, 120)
        Me.lblP9.Name = "lblP9"
        Me.lblP9.Size = New System.Drawing.Size(40, 20)
        Me.lblP9.TabIndex = 13
        Me.lblP9.Text = "PI"
        Me.lblP9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblP10
        '
        Me.lblP10.Location = New System.Drawing.Point(112, 120)
        Me.lblP10.Name = "lblP10"
        Me.lblP10.Size = New System.Drawing.Size(50, 21)
        Me.lblP10.TabIndex = 14
        Me.lblP10.Text = "mm"
        Me.lblP10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtboxArea
        '
        Me.txtboxArea.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxArea.Location = New System.Drawing.Point(64, 24)
        Me.txtboxArea.Name = "txtboxArea"
        Me.txtboxArea.Size = New System.Drawing.Size(40, 20)
        Me.txtboxArea.TabIndex = 0
        Me.txtboxArea.Tag = "0"
        Me.txtboxArea.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxST
        '
        Me.txtboxST.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxST.Location = New System.Drawing.Point(64, 48)
        Me.txtboxST.Name = "txtboxST"
        Me.txtboxST.Size = New System.Drawing.Size(40, 20)
        Me.txtboxST.TabIndex = 1
        Me.txtboxST.Tag = "3"
        Me.txtboxST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxFT
        '
        Me.txtboxFT.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxFT.Location = New System.Drawing.Point(64, 72)
        Me.txtboxFT.Name = "txtboxFT"
        Me.txtboxFT.Size = New System.Drawing.Size(40, 20)
        Me.txtboxFT.TabIndex = 2
        Me.txtboxFT.Tag = "4"
        Me.txtboxFT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxZmax
        '
        Me.txtboxZmax.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxZmax.Location = New System.Drawing.Point(64, 96)
        Me.txtboxZmax.Name = "txtboxZmax"
        Me.txtboxZmax.Size = New System.Drawing.Size(40, 20)
        Me.txtboxZmax.TabIndex = 3
        Me.txtboxZmax.Tag = "7"
        Me.txtboxZmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxPI
        '
        Me.txtboxPI.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxPI.Location = New System.Drawing.Point(64, 120)
        Me.txtboxPI.Name = "txtboxPI"
        Me.txtboxPI.Size = New System.Drawing.Size(40, 20)
        Me.txtboxPI.TabIndex = 4
        Me.txtboxPI.Tag = "8"
        Me.txtboxPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpboxSecondary
        '
        Me.grpboxSecondary.Controls.Add(Me.lblS1)
        Me.grpboxSecondary.Controls.Add(Me.lblS2)
        Me.grpboxSecondary.Controls.Add(Me.lblS3)
        Me.grpboxSecondary.Controls.Add(Me.lblS4)
        Me.grpboxSecondary.Controls.Add(Me.lblS5)
        Me.grpboxSecondary.Controls.Add(Me.lblS6)
        Me.grpboxSecondary.Controls.Add(Me.lblS7)
        Me.grpboxSecondary.Controls.Add(Me.lblS8)
        Me.grpboxSecondary.Controls.Add(Me.lblS9)
        Me.grpboxSecondary.Controls.Add(Me.lblS10)
        Me.grpboxSecondary.Controls.Add(Me.lblS11)
        Me.grpboxSecondary.Controls.Add(Me.lblS12)
        Me.grpboxSecondary.Controls.Add(Me.lblS13)
        Me.grpboxSecondary.Controls.Add(Me.lblS14)
        Me.grpboxSecondary.Controls.Add(Me.lblS15)
        Me.grpboxSecondary.Controls.Add(Me.lblS16)
        Me.grpboxSecondary.Controls.Add(Me.lblS17)
        Me.grpboxSecondary.Controls.Add(Me.lblS18)
        Me.grpboxSecondary.Controls.Add(Me.lblS19)
        Me.grpboxSecondary.Controls.Add(Me.lblS20)
        Me.grpboxSecondary.Controls.Add(Me.txtboxQOBS)
        Me.grpboxSecondary.Controls.Add(Me.txtboxLAG)
        Me.grpboxSecondary.Controls.Add(Me.txtboxGL)
        Me.grpboxSecondary.Controls.Add(Me.txtboxZmin)
        Me.grpboxSecondary.Controls.Add(Me.txtboxAI)
        Me.grpboxSecondary.Controls.Add(Me.txtboxSL)
        Me.grpboxSecondary.Controls.Add(Me.txtboxPOW)
        Me.grpboxSecondary.Controls.Add(Me.txtboxTL)
        Me.grpboxSecondary.Controls.Add(Me.txtboxDIV)
        Me.grpboxSecondary.Controls.Add(Me.txtboxR)
        Me.grpboxSecondary.Location = New System.Drawing.Point(207, 140)
        Me.grpboxSecondary.Name = "grpboxSecondary"
        Me.grpboxSecondary.Size = New System.Drawing.Size(353, 152)
        Me.grpboxSecondary.TabIndex = 5
        Me.grpboxSecondary.TabStop = False
        Me.grpboxSecondary.Text = "Secondary Parameters"
        '
        'lblS1
        '
        Me.lblS1.Location = New System.Drawing.Point(16, 24)
        Me.lblS1.Name = "lblS1"
        Me.lblS1.Size = New System.Drawing.Size(40, 20)
        Me.lblS1.TabIndex = 10
        Me.lblS1.Text = "AI"
        Me.lblS1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS2
        '
        Me.lblS2.Location = New System.Drawing.Point(112, 24)
        Me.lblS2.Name = "lblS2"
        Me.lblS2.Size = New System.Drawing.Size(50, 20)
        Me.lblS2.TabIndex = 11
        Me.lblS2.Text = "0-1"
        Me.lblS2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS3
        '
        Me.lblS3.Location = New System.Drawing.Point(16, 48)
        Me.lblS3.Name = "lblS3"
        Me.lblS3.Size = New System.Drawing.Size(40, 20)
        Me.lblS3.TabIndex = 12
        Me.lblS3.Text = "Zmin"
        Me.lblS3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS4
        '
        Me.lblS4.Location = New System.Drawing.Point(112, 48)
        Me.lblS4.Name = "lblS4"
        Me.lblS4.Size = New System.Drawing.Size(50, 20)
        Me.lblS4.TabIndex = 13
        Me.lblS4.Text = "mm/hr"
        Me.lblS4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS5
        '
        Me.lblS5.Location = New System.Drawing.Point(16, 72)
        Me.lblS5.Name = "lblS5"
        Me.lblS5.Size = New System.Drawing.Size(40, 20)
        Me.lblS5.TabIndex = 14
        Me.lblS5.Text = "R"
        Me.lblS5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS6
        '
        Me.lblS6.Location = New System.Drawing.Point(112, 72)
        Me.lblS6.Name = "lblS6"
        Me.lblS6.Size = New System.Drawing.Size(50, 20)
        Me.lblS6.TabIndex = 15
        Me.lblS6.Text = "0,1"
        Me.lblS6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS7
        '
        Me.lblS7.Location = New System.Drawing.Point(16, 96)
        Me.lblS7.Name = "lblS7"
        Me.lblS7.Size = New System.Drawing.Size(40, 20)
        Me.lblS7.TabIndex = 16
        Me.lblS7.Text = "DIV"
        Me.lblS7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS8
        '
        Me.lblS8.Location = New System.Drawing.Point(112, 96)
        Me.lblS8.Name = "lblS8"
        Me.lblS8.Size = New System.Drawing.Size(50, 20)
        Me.lblS8.TabIndex = 17
        Me.lblS8.Text = "0-1"
        Me.lblS8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS9
        '
        Me.lblS9.Location = New System.Drawing.Point(16, 120)
        Me.lblS9.Name = "lblS9"
        Me.lblS9.Size = New System.Drawing.Size(40, 20)
        Me.lblS9.TabIndex = 18
        Me.lblS9.Text = "TL"
        Me.lblS9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS10
        '
        Me.lblS10.Location = New System.Drawing.Point(112, 120)
        Me.lblS10.Name = "lblS10"
        Me.lblS10.Size = New System.Drawing.Size(50, 20)
        Me.lblS10.TabIndex = 19
        Me.lblS10.Text = "days"
        Me.lblS10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS11
        '
        Me.lblS11.Location = New System.Drawing.Point(184, 24)
        Me.lblS11.Name = "lblS11"
        Me.lblS11.Size = New System.Drawing.Size(40, 20)
        Me.lblS11.TabIndex = 20
        Me.lblS11.Text = "GL"
        Me.lblS11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS12
        '
        Me.lblS12.Location = New System.Drawing.Point(280, 24)
        Me.lblS12.Name = "lblS12"
        Me.lblS12.Size = New System.Drawing.Size(50, 20)
        Me.lblS12.TabIndex = 21
        Me.lblS12.Text = "days"
        Me.lblS12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS13
        '
        Me.lblS13.Location = New System.Drawing.Point(184, 48)
        Me.lblS13.Name = "lblS13"
        Me.lblS13.Size = New System.Drawing.Size(40, 20)
        Me.lblS13.TabIndex = 22
        Me.lblS13.Text = "LAG"
        Me.lblS13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS14
        '
        Me.lblS14.Location = New System.Drawing.Point(280, 48)
        Me.lblS14.Name = "lblS14"
        Me.lblS14.Size = New System.Drawing.Size(50, 20)
        Me.lblS14.TabIndex = 23
        Me.lblS14.Text = "days"
        Me.lblS14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS15
        '
        Me.lblS15.Location = New System.Drawing.Point(184, 72)
        Me.lblS15.Name = "lblS15"
        Me.lblS15.Size = New System.Drawing.Size(40, 20)
        Me.lblS15.TabIndex = 24
        Me.lblS15.Text = "QOBS"
        Me.lblS15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS16
        '
        Me.lblS16.Location = New System.Drawing.Point(280, 72)
        Me.lblS16.Name = "lblS16"
        Me.lblS16.Size = New System.Drawing.Size(50, 20)
        Me.lblS16.TabIndex = 25
        Me.lblS16.Text = "m3/day"
        Me.lblS16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS17
        '
        Me.lblS17.Location = New System.Drawing.Point(184, 96)
        Me.lblS17.Name = "lblS17"
        Me.lblS17.Size = New System.Drawing.Size(40, 20)
        Me.lblS17.TabIndex = 26
        Me.lblS17.Text = "POW"
        Me.lblS17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS18
        '
        Me.lblS18.Location = New System.Drawing.Point(280, 96)
        Me.lblS18.Name = "lblS18"
        Me.lblS18.Size = New System.Drawing.Size(50, 20)
        Me.lblS18.TabIndex = 27
        Me.lblS18.Text = "1-2"
        Me.lblS18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblS19
        '
        Me.lblS19.Location = New System.Drawing.Point(184, 120)
        Me.lblS19.Name = "lblS19"
        Me.lblS19.Size = New System.Drawing.Size(40, 20)
        Me.lblS19.TabIndex = 28
        Me.lblS19.Text = "SL"
        Me.lblS19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblS20
        '
        Me.lblS20.Location = New System.Drawing.Point(280, 120)
        Me.lblS20.Name = "lblS20"
        Me.lblS20.Size = New System.Drawing.Size(50, 20)
        Me.lblS20.TabIndex = 29
        Me.lblS20.Text = "mm"
        Me.lblS20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtboxQOBS
        '
        Me.txtboxQOBS.Enabled = False
        Me.txtboxQOBS.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxQOBS.Location = New System.Drawing.Point(232, 72)
        Me.txtboxQOBS.Name = "txtboxQOBS"
        Me.txtboxQOBS.Size = New System.Drawing.Size(40, 20)
        Me.txtboxQOBS.TabIndex = 7
        Me.txtboxQOBS.Tag = "14"
        Me.txtboxQOBS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxLAG
        '
        Me.txtboxLAG.Enabled = False
        Me.txtboxLAG.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxLAG.Location = New System.Drawing.Point(232, 48)
        Me.txtboxLAG.Name = "txtboxLAG"
        Me.txtboxLAG.Size = New System.Drawing.Size(40, 20)
        Me.txtboxLAG.TabIndex = 6
        Me.txtboxLAG.Tag = "13"
        Me.txtboxLAG.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxGL
        '
        Me.txtboxGL.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxGL.Location = New System.Drawing.Point(232, 24)
        Me.txtboxGL.Name = "txtboxGL"
        Me.txtboxGL.Size = New System.Drawing.Size(40, 20)
        Me.txtboxGL.TabIndex = 5
        Me.txtboxGL.Tag = "12"
        Me.txtboxGL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxZmin
        '
        Me.txtboxZmin.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxZmin.Location = New System.Drawing.Point(64, 48)
        Me.txtboxZmin.Name = "txtboxZmin"
        Me.txtboxZmin.Size = New System.Drawing.Size(40, 20)
        Me.txtboxZmin.TabIndex = 1
        Me.txtboxZmin.Tag = "6"
        Me.txtboxZmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxAI
        '
        Me.txtboxAI.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxAI.Location = New System.Drawing.Point(64, 24)
        Me.txtboxAI.Name = "txtboxAI"
        Me.txtboxAI.Size = New System.Drawing.Size(40, 20)
        Me.txtboxAI.TabIndex = 0
        Me.txtboxAI.Tag = "5"
        Me.txtboxAI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxSL
        '
        Me.txtboxSL.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxSL.Location = New System.Drawing.Point(232, 120)
        Me.txtboxSL.Name = "txtboxSL"
        Me.txtboxSL.Size = New System.Drawing.Size(40, 20)
        Me.txtboxSL.TabIndex = 9
        Me.txtboxSL.Tag = "2"
        Me.txtboxSL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxPOW
        '
        Me.txtboxPOW.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxPOW.Location = New System.Drawing.Point(232, 96)
        Me.txtboxPOW.Name = "txtboxPOW"
        Me.txtboxPOW.Size = New System.Drawing.Size(40, 20)
        Me.txtboxPOW.TabIndex = 8
        Me.txtboxPOW.Tag = "1"
        Me.txtboxPOW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxTL
        '
        Me.txtboxTL.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxTL.Location = New System.Drawing.Point(64, 120)
        Me.txtboxTL.Name = "txtboxTL"
        Me.txtboxTL.Size = New System.Drawing.Size(40, 20)
        Me.txtboxTL.TabIndex = 4
        Me.txtboxTL.Tag = "11"
        Me.txtboxTL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxDIV
        '
        Me.txtboxDIV.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxDIV.Location = New System.Drawing.Point(64, 96)
        Me.txtboxDIV.Name = "txtboxDIV"
        Me.txtboxDIV.Size = New System.Drawing.Size(40, 20)
        Me.txtboxDIV.TabIndex = 3
        Me.txtboxDIV.Tag = "10"
        Me.txtboxDIV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxR
        '
        Me.txtboxR.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxR.Location = New System.Drawing.Point(64, 72)
        Me.txtboxR.Name = "txtboxR"
        Me.txtboxR.Size = New System.Drawing.Size(40, 20)
        Me.txtboxR.TabIndex = 2
        Me.txtboxR.Tag = "9"
        Me.txtboxR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TChartSMC
        '
        Me.TChartSMC.Aspect.ElevationFloat = 345
        Me.TChartSMC.Aspect.RotationFloat = 345
        Me.TChartSMC.Aspect.View3D = False
        Me.TChartSMC.Axes.Bottom.AutomaticMaximum = False
        Me.TChartSMC.Axes.Bottom.AutomaticMinimum = False
        Me.TChartSMC.Axes.Bottom.AxisPen.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TChartSMC.Axes.Bottom.AxisPen.Visible = False
        Me.TChartSMC.Axes.Bottom.AxisPen.Width = 1
        Me.TChartSMC.Axes.Bottom.EndPosition = 65
        Me.TChartSMC.Axes.Bottom.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChartSMC.Axes.Bottom.Grid.Visible = False
        Me.TChartSMC.Axes.Bottom.Grid.ZPosition = 0
        Me.TChartSMC.Axes.Bottom.Labels.Visible = False
        Me.TChartSMC.Axes.Bottom.Maximum = 1
        Me.TChartSMC.Axes.Bottom.Minimum = 0
        Me.TChartSMC.Axes.Bottom.TickOnLabelsOnly = False
        Me.TChartSMC.Axes.Bottom.Ticks.Visible = False
        Me.TChartSMC.Axes.Bottom.TicksInner.Visible = False
        Me.TChartSMC.Axes.Bottom.Visible = False
        Me.TChartSMC.Axes.Depth.Automatic = True
        Me.TChartSMC.Axes.Depth.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChartSMC.Axes.Depth.Grid.ZPosition = 0
        Me.TChartSMC.Axes.DepthTop.Automatic = True
        Me.TChartSMC.Axes.DepthTop.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChartSMC.Axes.DepthTop.Grid.ZPosition = 0
        Me.TChartSMC.Axes.Left.AutomaticMaximum = False
        Me.TChartSMC.Axes.Left.AutomaticMinimum = False
        Me.TChartSMC.Axes.Left.AxisPen.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TChartSMC.Axes.Left.AxisPen.Visible = False
        Me.TChartSMC.Axes.Left.AxisPen.Width = 1
        Me.TChartSMC.Axes.Left.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChartSMC.Axes.Left.Grid.ZPosition = 0
        Me.TChartSMC.Axes.Left.Labels.Font.Size = 6
        Me.TChartSMC.Axes.Left.Labels.Font.SizeFloat = 6.0!
        Me.TChartSMC.Axes.Left.Labels.ValueFormat = "#,##0"
        Me.TChartSMC.Axes.Left.Maximum = 100
        Me.TChartSMC.Axes.Left.Minimum = 0
        Me.TChartSMC.Axes.Left.Ticks.Length = 3
        Me.TChartSMC.Axes.Left.Title.Brush.ImageMode = Steema.TeeChart.Drawing.ImageMode.Stretch
        Me.TChartSMC.Axes.Left.Title.Caption = "Soil Moisture Content"
        Me.TChartSMC.Axes.Left.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TChartSMC.Axes.Left.Title.Font.Name = "Arial Narrow"
        Me.TChartSMC.Axes.Left.Title.ImageMode = Steema.TeeChart.Drawing.ImageMode.Stretch
        Me.TChartSMC.Axes.Left.Title.Lines = New String() {"Soil Moisture Content"}
        Me.TChartSMC.Axes.Right.Automatic = True
        Me.TChartSMC.Axes.Right.AxisPen.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TChartSMC.Axes.Right.AxisPen.Visible = False
        Me.TChartSMC.Axes.Right.AxisPen.Width = 1
        Me.TChartSMC.Axes.Right.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChartSMC.Axes.Right.Grid.ZPosition = 0
        Me.TChartSMC.Axes.Right.Labels.Font.Size = 6
        Me.TChartSMC.Axes.Right.Labels.Font.SizeFloat = 6.0!
        Me.TChartSMC.Axes.Right.Labels.ValueFormat = "#,##0"
        Me.TChartSMC.Axes.Right.Ticks.Length = 3
        Me.TChartSMC.Axes.Right.Title.Caption = "Plant Available Water Content"
        Me.TChartSMC.Axes.Right.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TChartSMC.Axes.Right.Title.Lines = New String() {"Plant Available Water Content"}
        Me.TChartSMC.Axes.Right.Visible = False
        Me.TChartSMC.Axes.Top.Automatic = True
        Me.TChartSMC.Axes.Top.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChartSMC.Axes.Top.Grid.ZPosition = 0
        Me.TChartSMC.Axes.Top.Title.Brush.Image = CType(resources.GetObject("TChartSMC.Axes.Top.Title.Brush.Image"), System.Drawing.Image)
        Me.TChartSMC.Axes.Top.Title.Brush.Solid = False
        Me.TChartSMC.Axes.Top.Title.Image = CType(resources.GetObject("TChartSMC.Axes.Top.Title.Image"), System.Drawing.Image)
        Me.TChartSMC.Axes.Top.Visible = False
        Me.TChartSMC.BackColor = System.Drawing.Color.Transparent
        Me.TChartSMC.Cursor = System.Windows.Forms.Cursors.Default
        Me.TChartSMC.Header.AdjustFrame = False
        Me.TChartSMC.Header.Lines = New String() {"TeeChart"}
        Me.TChartSMC.Header.Visible = False
        Me.TChartSMC.Legend.Shadow.Visible = True
        Me.TChartSMC.Legend.Title.Font.Bold = True
        Me.TChartSMC.Legend.Title.Pen.Visible = False
        Me.TChartSMC.Legend.Visible = False
        Me.TChartSMC.Location = New System.Drawing.Point(26, 46)
        Me.TChartSMC.Name = "TChartSMC"
        Me.TChartSMC.Panel.Bevel.Outer = Steema.TeeChart.Drawing.BevelStyles.None
        Me.TChartSMC.Panel.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TChartSMC.Panel.Brush.Image = CType(resources.GetObject("TChartSMC.Panel.Brush.Image"), System.Drawing.Image)
        Me.TChartSMC.Panel.Brush.ImageMode = Steema.TeeChart.Drawing.ImageMode.Stretch
        Me.TChartSMC.Panel.Brush.Solid = False
        Me.TChartSMC.Panel.Image = CType(resources.GetObject("TChartSMC.Panel.Image"), System.Drawing.Image)
        Me.TChartSMC.Panel.ImageMode = Steema.TeeChart.Drawing.ImageMode.Stretch
        Me.TChartSMC.Panning.Allow = Steema.TeeChart.ScrollModes.None
        Me.TChartSMC.Series.Add(Me.Bar1)
        Me.TChartSMC.Size = New System.Drawing.Size(116, 291)
        Me.TChartSMC.TabIndex = 3
        Me.TChartSMC.Walls.Back.AutoHide = False
        Me.TChartSMC.Walls.Back.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TChartSMC.Walls.Back.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TChartSMC.Walls.Back.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TChartSMC.Walls.Back.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TChartSMC.Walls.Back.Transparent = False
        Me.TChartSMC.Walls.Bottom.AutoHide = False
        Me.TChartSMC.Walls.Left.AutoHide = False
        Me.TChartSMC.Walls.Left.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TChartSMC.Walls.Left.Visible = False
        Me.TChartSMC.Walls.Right.AutoHide = False
        Me.TChartSMC.Zoom.Allow = False
        '
        'Bar1
        '
        Me.Bar1.Brush.Color = System.Drawing.Color.Red
        Me.Bar1.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.Bar1.Marks.Callout.ArrowHeadSize = 8
        Me.Bar1.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.Bar1.Marks.Callout.Distance = 0
        Me.Bar1.Marks.Callout.Draw3D = False
        Me.Bar1.Marks.Callout.Length = 20
        Me.Bar1.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Bar1.Marks.Shadow.Visible = True
        Me.Bar1.Marks.Symbol.Shadow.Visible = True
        Me.Bar1.MultiBar = Steema.TeeChart.Styles.MultiBars.None
        Me.Bar1.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Bar1.Pen.Transparency = 100
        Me.Bar1.Title = "bar1"
        Me.Bar1.XValues.DataMember = "X"
        Me.Bar1.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.Bar1.YValues.DataMember = "Bar"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbMonthlyKc)
        Me.GroupBox1.Controls.Add(Me.rbKc)
        Me.GroupBox1.Controls.Add(Me.btnMonthlyKc)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.txtboxEfficiencyFactor)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.cbIrrEndMonth)
        Me.GroupBox1.Controls.Add(Me.cbIrrStartMonth)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.txtboxWPmm)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.txtboxWP)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txtboxKc)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txtboxRT)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtboxCDmm)
        Me.GroupBox1.Controls.Add(Me.txtboxADmm)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtboxAppD)
        Me.GroupBox1.Controls.Add(Me.txtboxPAR)
        Me.GroupBox1.Controls.Add(Me.txtboxCD)
        Me.GroupBox1.Controls.Add(Me.txtboxAD)
        Me.GroupBox1.Controls.Add(Me.txtboxPAW)
        Me.GroupBox1.Controls.Add(Me.txtboxST2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(566, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 349)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Irrigation Parameters"
        '
        'rbMonthlyKc
        '
        Me.rbMonthlyKc.AutoSize = True
        Me.rbMonthlyKc.Location = New System.Drawing.Point(211, 59)
        Me.rbMonthlyKc.Name = "rbMonthlyKc"
        Me.rbMonthlyKc.Size = New System.Drawing.Size(14, 13)
        Me.rbMonthlyKc.TabIndex = 48
        Me.rbMonthlyKc.UseVisualStyleBackColor = True
        '
        'rbKc
        '
        Me.rbKc.AutoSize = True
        Me.rbKc.Checked = True
        Me.rbKc.Location = New System.Drawing.Point(119, 59)
        Me.rbKc.Name = "rbKc"
        Me.rbKc.Size = New System.Drawing.Size(14, 13)
        Me.rbKc.TabIndex = 47
        Me.rbKc.TabStop = True
        Me.rbKc.UseVisualStyleBackColor = True
        '
        'btnMonthlyKc
        '
        Me.btnMonthlyKc.Enabled = False
        Me.btnMonthlyKc.Location = New System.Drawing.Point(230, 55)
        Me.btnMonthlyKc.Name = "btnMonthlyKc"
        Me.btnMonthlyKc.Size = New System.Drawing.Size(55, 21)
        Me.btnMonthlyKc.TabIndex = 46
        Me.btnMonthlyKc.Text = "Monthly"
        Me.btnMonthlyKc.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(187, 320)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(40, 13)
        Me.Label25.TabIndex = 44
        Me.Label25.Text = "( 0 - 1 )"
        '
        'txtboxEfficiencyFactor
        '
        Me.txtboxEfficiencyFactor.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxEfficiencyFactor.Location = New System.Drawing.Point(141, 316)
        Me.txtboxEfficiencyFactor.Name = "txtboxEfficiencyFactor"
        Me.txtboxEfficiencyFactor.Size = New System.Drawing.Size(40, 20)
        Me.txtboxEfficiencyFactor.TabIndex = 42
        Me.txtboxEfficiencyFactor.Tag = "0"
        Me.txtboxEfficiencyFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(15, 320)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(86, 13)
        Me.Label26.TabIndex = 43
        Me.Label26.Text = "Efficiency Factor"
        '
        'cbIrrEndMonth
        '
        Me.cbIrrEndMonth.FormattingEnabled = True
        Me.cbIrrEndMonth.Items.AddRange(New Object() {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"})
        Me.cbIrrEndMonth.Location = New System.Drawing.Point(209, 288)
        Me.cbIrrEndMonth.Name = "cbIrrEndMonth"
        Me.cbIrrEndMonth.Size = New System.Drawing.Size(45, 21)
        Me.cbIrrEndMonth.TabIndex = 41
        '
        'cbIrrStartMonth
        '
        Me.cbIrrStartMonth.FormattingEnabled = True
        Me.cbIrrStartMonth.Items.AddRange(New Object() {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"})
        Me.cbIrrStartMonth.Location = New System.Drawing.Point(84, 288)
        Me.cbIrrStartMonth.Name = "cbIrrStartMonth"
        Me.cbIrrStartMonth.Size = New System.Drawing.Size(45, 21)
        Me.cbIrrStartMonth.TabIndex = 41
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(277, 167)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(23, 13)
        Me.Label22.TabIndex = 40
        Me.Label22.Text = "mm"
        '
        'txtboxWPmm
        '
        Me.txtboxWPmm.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtboxWPmm.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxWPmm.Location = New System.Drawing.Point(230, 170)
        Me.txtboxWPmm.Name = "txtboxWPmm"
        Me.txtboxWPmm.ReadOnly = True
        Me.txtboxWPmm.Size = New System.Drawing.Size(40, 20)
        Me.txtboxWPmm.TabIndex = 39
        Me.txtboxWPmm.TabStop = False
        Me.txtboxWPmm.Tag = "0"
        Me.txtboxWPmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(185, 174)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 13)
        Me.Label23.TabIndex = 38
        Me.Label23.Text = "%PAW"
        '
        'txtboxWP
        '
        Me.txtboxWP.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxWP.Location = New System.Drawing.Point(139, 171)
        Me.txtboxWP.Name = "txtboxWP"
        Me.txtboxWP.Size = New System.Drawing.Size(40, 20)
        Me.txtboxWP.TabIndex = 37
        Me.txtboxWP.Tag = "0"
        Me.txtboxWP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(15, 174)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(66, 13)
        Me.Label24.TabIndex = 36
        Me.Label24.Text = "Wilting Point"
        '
        'txtboxKc
        '
        Me.txtboxKc.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxKc.Location = New System.Drawing.Point(139, 55)
        Me.txtboxKc.Name = "txtboxKc"
        Me.txtboxKc.Size = New System.Drawing.Size(40, 20)
        Me.txtboxKc.TabIndex = 35
        Me.txtboxKc.Tag = "0"
        Me.txtboxKc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtboxKc, "Crop Coefficient (Kc)")
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(13, 58)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 13)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Crop Coeffcient"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(141, 291)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 13)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "Season End"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(13, 291)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(68, 13)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "Season Start"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(185, 263)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(23, 13)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "mm"
        '
        'txtboxRT
        '
        Me.txtboxRT.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxRT.Location = New System.Drawing.Point(139, 259)
        Me.txtboxRT.Name = "txtboxRT"
        Me.txtboxRT.Size = New System.Drawing.Size(40, 20)
        Me.txtboxRT.TabIndex = 13
        Me.txtboxRT.Tag = "0"
        Me.txtboxRT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(13, 263)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(79, 13)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = "Rain Threshold"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(277, 139)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 13)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "mm"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(277, 112)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "mm"
        '
        'txtboxCDmm
        '
        Me.txtboxCDmm.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtboxCDmm.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxCDmm.Location = New System.Drawing.Point(230, 142)
        Me.txtboxCDmm.Name = "txtboxCDmm"
        Me.txtboxCDmm.ReadOnly = True
        Me.txtboxCDmm.Size = New System.Drawing.Size(40, 20)
        Me.txtboxCDmm.TabIndex = 20
        Me.txtboxCDmm.TabStop = False
        Me.txtboxCDmm.Tag = "0"
        Me.txtboxCDmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxADmm
        '
        Me.txtboxADmm.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtboxADmm.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxADmm.Location = New System.Drawing.Point(230, 114)
        Me.txtboxADmm.Name = "txtboxADmm"
        Me.txtboxADmm.ReadOnly = True
        Me.txtboxADmm.Size = New System.Drawing.Size(40, 20)
        Me.txtboxADmm.TabIndex = 19
        Me.txtboxADmm.TabStop = False
        Me.txtboxADmm.Tag = "0"
        Me.txtboxADmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(185, 233)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "hours"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(185, 204)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "mm/day"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(185, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "%PAW"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(185, 117)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "%PAW"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(185, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "mm"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(185, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "mm"
        '
        'txtboxAppD
        '
        Me.txtboxAppD.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxAppD.Location = New System.Drawing.Point(139, 230)
        Me.txtboxAppD.Name = "txtboxAppD"
        Me.txtboxAppD.Size = New System.Drawing.Size(40, 20)
        Me.txtboxAppD.TabIndex = 12
        Me.txtboxAppD.Tag = "0"
        Me.txtboxAppD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxPAR
        '
        Me.txtboxPAR.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxPAR.Location = New System.Drawing.Point(139, 201)
        Me.txtboxPAR.Name = "txtboxPAR"
        Me.txtboxPAR.Size = New System.Drawing.Size(40, 20)
        Me.txtboxPAR.TabIndex = 11
        Me.txtboxPAR.Tag = "0"
        Me.txtboxPAR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxCD
        '
        Me.txtboxCD.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxCD.Location = New System.Drawing.Point(139, 143)
        Me.txtboxCD.Name = "txtboxCD"
        Me.txtboxCD.Size = New System.Drawing.Size(40, 20)
        Me.txtboxCD.TabIndex = 10
        Me.txtboxCD.Tag = "0"
        Me.txtboxCD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxAD
        '
        Me.txtboxAD.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxAD.Location = New System.Drawing.Point(139, 114)
        Me.txtboxAD.Name = "txtboxAD"
        Me.txtboxAD.Size = New System.Drawing.Size(40, 20)
        Me.txtboxAD.TabIndex = 9
        Me.txtboxAD.Tag = "0"
        Me.txtboxAD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxPAW
        '
        Me.txtboxPAW.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxPAW.Location = New System.Drawing.Point(139, 85)
        Me.txtboxPAW.Name = "txtboxPAW"
        Me.txtboxPAW.Size = New System.Drawing.Size(40, 20)
        Me.txtboxPAW.TabIndex = 8
        Me.txtboxPAW.Tag = "0"
        Me.txtboxPAW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtboxST2
        '
        Me.txtboxST2.Font = New System.Drawing.Font("Arial", 8.059701!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxST2.Location = New System.Drawing.Point(139, 26)
        Me.txtboxST2.Name = "txtboxST2"
        Me.txtboxST2.Size = New System.Drawing.Size(40, 20)
        Me.txtboxST2.TabIndex = 7
        Me.txtboxST2.Tag = "0"
        Me.txtboxST2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 233)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Application Duration"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 204)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Peak Application Rate"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Minimum/Critical Deficit"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Allowable Deficit"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Plant Available Water"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ST"
        '
        'txtboxInvalid
        '
        Me.txtboxInvalid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtboxInvalid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtboxInvalid.ForeColor = System.Drawing.SystemColors.Desktop
        Me.txtboxInvalid.Location = New System.Drawing.Point(4, 101)
        Me.txtboxInvalid.Multiline = True
        Me.txtboxInvalid.Name = "txtboxInvalid"
        Me.txtboxInvalid.ReadOnly = True
        Me.txtboxInvalid.Size = New System.Drawing.Size(179, 106)
        Me.txtboxInvalid.TabIndex = 4
        Me.txtboxInvalid.Text = "Warning:  some irrigation model parameters are missing or invalid and need to be " & _
            "corrected." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Hover over the value " & _
            "in the text box to see a tooltip showing the allowable range or conditions."
        Me.txtboxInvalid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextSource1
        '
        Me.TextSource1.DecimalSeparator = Global.Microsoft.VisualBasic.ChrW(46)
        Me.TextSource1.Series = Nothing
        '
        'DataGridView1
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Location = New System.Drawing.Point(4, 429)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Size = New System.Drawing.Size(1100, 150)
        Me.DataGridView1.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtboxInvalid)
        Me.GroupBox3.Controls.Add(Me.TChartSMC)
        Me.GroupBox3.Location = New System.Drawing.Point(882, 6)
        Me.GroupBox3.MinimumSize = New System.Drawing.Size(183, 349)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(183, 349)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        '
        'frmSMWBMInput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(1067, 365)
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpboxInputFiles)
        Me.Controls.Add(Me.grpboxPrimary)
        Me.Controls.Add(Me.grpboxSecondary)
        Me.Controls.Add(Me.GroupBox1)
        Me.HelpProvider1.SetHelpKeyword(Me, "Form - Input Parameters.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(715, 373)
        Me.Name = "frmSMWBMInput"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Input Parameters"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpboxInputFiles.ResumeLayout(False)
        Me.grpboxInputFiles.PerformLayout()
        Me.grpboxPrimary.ResumeLayout(False)
        Me.grpboxPrimary.PerformLayout()
        Me.grpboxSecondary.ResumeLayout(False)
        Me.grpboxSecondary.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
