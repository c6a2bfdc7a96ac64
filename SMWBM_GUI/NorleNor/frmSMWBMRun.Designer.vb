Namespace NorleNor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSMWBMRun
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnRunSMWBM_IM_OPT As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtboxParEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtboxParStart As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtboxTolerance As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSMWBMRun))
        Me.ofDialog = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtboxTolerance = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtboxParEnd = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtboxParStart = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnRunSMWBM_IM_OPT = New System.Windows.Forms.Button
        Me.btnRunSMWBM_IM = New System.Windows.Forms.Button
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblPercentage = New System.Windows.Forms.Label
        Me.txtProgress = New System.Windows.Forms.TextBox
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnCreateOutput = New System.Windows.Forms.Button
        Me.btnResetOutput = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuSMWBMRun = New System.Windows.Forms.MenuItem
        Me.MenuSMWBMCreateOutput = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuHelpContents = New System.Windows.Forms.MenuItem
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox1)
        Me.GroupBox4.Controls.Add(Me.btnRunSMWBM_IM)
        Me.GroupBox4.Controls.Add(Me.ProgressBar)
        Me.GroupBox4.Controls.Add(Me.lblPercentage)
        Me.GroupBox4.Controls.Add(Me.txtProgress)
        Me.GroupBox4.Controls.Add(Me.dtpEndDate)
        Me.GroupBox4.Controls.Add(Me.dtpStartDate)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.btnCreateOutput)
        Me.GroupBox4.Controls.Add(Me.btnResetOutput)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(605, 176)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Run Options"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtboxTolerance)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtboxParEnd)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtboxParStart)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnRunSMWBM_IM_OPT)
        Me.GroupBox1.Location = New System.Drawing.Point(380, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(218, 125)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = c_strRunSMWBM_IMOPT
        '
        'txtboxTolerance
        '
        Me.txtboxTolerance.Location = New System.Drawing.Point(45, 96)
        Me.txtboxTolerance.Name = "txtboxTolerance"
        Me.txtboxTolerance.Size = New System.Drawing.Size(30, 20)
        Me.txtboxTolerance.TabIndex = 27
        Me.txtboxTolerance.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(77, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(129, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "% days below wilting point"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Allow "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(158, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "mm"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(158, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "mm"
        '
        'txtboxParEnd
        '
        Me.txtboxParEnd.Location = New System.Drawing.Point(103, 72)
        Me.txtboxParEnd.Name = "txtboxParEnd"
        Me.txtboxParEnd.Size = New System.Drawing.Size(49, 20)
        Me.txtboxParEnd.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(46, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "PAR End"
        '
        'txtboxParStart
        '
        Me.txtboxParStart.Location = New System.Drawing.Point(103, 46)
        Me.txtboxParStart.Name = "txtboxParStart"
        Me.txtboxParStart.Size = New System.Drawing.Size(49, 20)
        Me.txtboxParStart.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(46, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "PAR Start"
        '
        'btnRunSMWBM_IM_OPT
        '
        Me.btnRunSMWBM_IM_OPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRunSMWBM_IM_OPT.ForeColor = System.Drawing.Color.Blue
        Me.btnRunSMWBM_IM_OPT.Location = New System.Drawing.Point(49, 19)
        Me.btnRunSMWBM_IM_OPT.Name = "btnRunSMWBM_IM_OPT"
        Me.btnRunSMWBM_IM_OPT.Size = New System.Drawing.Size(129, 22)
        Me.btnRunSMWBM_IM_OPT.TabIndex = 20
        Me.btnRunSMWBM_IM_OPT.Text = c_strRunSMWBM_IMOPT
        '
        'btnRunSMWBM_IM
        '
        Me.btnRunSMWBM_IM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRunSMWBM_IM.ForeColor = System.Drawing.Color.Blue
        Me.btnRunSMWBM_IM.Location = New System.Drawing.Point(262, 18)
        Me.btnRunSMWBM_IM.Name = "btnRunSMWBM_IM"
        Me.btnRunSMWBM_IM.Size = New System.Drawing.Size(109, 22)
        Me.btnRunSMWBM_IM.TabIndex = 20
        Me.btnRunSMWBM_IM.Text = c_strRunSMWBM_IM
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(158, 49)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(96, 16)
        Me.ProgressBar.Step = 1
        Me.ProgressBar.TabIndex = 7
        '
        'lblPercentage
        '
        Me.lblPercentage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPercentage.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblPercentage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPercentage.Font = New System.Drawing.Font("Tahoma", 8.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lblPercentage.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblPercentage.Location = New System.Drawing.Point(262, 48)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(109, 19)
        Me.lblPercentage.TabIndex = 8
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtProgress
        '
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.Location = New System.Drawing.Point(16, 74)
        Me.txtProgress.Multiline = True
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProgress.Size = New System.Drawing.Size(358, 94)
        Me.txtProgress.TabIndex = 9
        Me.txtProgress.Text = "Run progress..."
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CustomFormat = "dd/MM/yy   HH:mm"
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.Location = New System.Drawing.Point(40, 48)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.ShowUpDown = True
        Me.dtpEndDate.Size = New System.Drawing.Size(112, 20)
        Me.dtpEndDate.TabIndex = 3
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CustomFormat = "dd/MM/yy   HH:mm"
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.Location = New System.Drawing.Point(40, 20)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.ShowUpDown = True
        Me.dtpStartDate.Size = New System.Drawing.Size(112, 20)
        Me.dtpStartDate.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 21)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Start:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 21)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "End:"
        '
        'btnCreateOutput
        '
        Me.btnCreateOutput.Location = New System.Drawing.Point(505, 147)
        Me.btnCreateOutput.Name = "btnCreateOutput"
        Me.btnCreateOutput.Size = New System.Drawing.Size(94, 20)
        Me.btnCreateOutput.TabIndex = 5
        Me.btnCreateOutput.Text = "Redraw Graphs"
        '
        'btnResetOutput
        '
        Me.btnResetOutput.Location = New System.Drawing.Point(389, 147)
        Me.btnResetOutput.Name = "btnResetOutput"
        Me.btnResetOutput.Size = New System.Drawing.Size(95, 20)
        Me.btnResetOutput.TabIndex = 5
        Me.btnResetOutput.Text = "Clear Graphs"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblStatus.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(6, 182)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(605, 47)
        Me.lblStatus.TabIndex = 6
        Me.lblStatus.Text = "Idle"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSMWBMRun, Me.MenuSMWBMCreateOutput, Me.MenuItem1, Me.MenuHelpContents})
        '
        'MenuSMWBMRun
        '
        Me.MenuSMWBMRun.Index = 0
        Me.MenuSMWBMRun.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.MenuSMWBMRun.Text = ""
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
        'frmSMWBMRun
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(615, 233)
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblStatus)
        Me.HelpProvider1.SetHelpKeyword(Me, "Form - Run Parameters.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSMWBMRun"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Run Control"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ofDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnRunSMWBM_IM As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCreateOutput As System.Windows.Forms.Button
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuSMWBMRun As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSMWBMCreateOutput As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents btnResetOutput As System.Windows.Forms.Button
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents txtProgress As System.Windows.Forms.TextBox
End Class
End Namespace
