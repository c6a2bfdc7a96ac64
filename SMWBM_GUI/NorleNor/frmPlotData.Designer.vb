Namespace NorleNor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlotData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkRainfall As System.Windows.Forms.CheckBox
    Friend WithEvents chkSoilMoisture As System.Windows.Forms.CheckBox
    Friend WithEvents chkSurfacePondage As System.Windows.Forms.CheckBox
    Friend WithEvents chkPondageEvap As System.Windows.Forms.CheckBox
    Friend WithEvents chkGWStorage As System.Windows.Forms.CheckBox
    Friend WithEvents chkSurfaceRunoff As System.Windows.Forms.CheckBox
    Friend WithEvents chkGWPercolation As System.Windows.Forms.CheckBox
    Friend WithEvents chkSoilEvap As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterceptionLoss As System.Windows.Forms.CheckBox
    Friend WithEvents chkGWFlow As System.Windows.Forms.CheckBox
    Friend WithEvents chkStreamFlow As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttenuatedSurfaceRunoff As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlotData))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkRainfall = New System.Windows.Forms.CheckBox()
        Me.chkSoilMoisture = New System.Windows.Forms.CheckBox()
        Me.chkPondageEvap = New System.Windows.Forms.CheckBox()
        Me.chkSurfacePondage = New System.Windows.Forms.CheckBox()
        Me.chkSurfaceRunoff = New System.Windows.Forms.CheckBox()
        Me.chkGWStorage = New System.Windows.Forms.CheckBox()
        Me.chkStreamFlow = New System.Windows.Forms.CheckBox()
        Me.chkAttenuatedSurfaceRunoff = New System.Windows.Forms.CheckBox()
        Me.chkGWFlow = New System.Windows.Forms.CheckBox()
        Me.chkInterceptionLoss = New System.Windows.Forms.CheckBox()
        Me.chkSoilEvap = New System.Windows.Forms.CheckBox()
        Me.chkGWPercolation = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(327, 27)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Select the output data to include on the graphs."
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(121, 403)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 27)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'chkRainfall
        '
        Me.chkRainfall.Location = New System.Drawing.Point(67, 74)
        Me.chkRainfall.Name = "chkRainfall"
        Me.chkRainfall.Size = New System.Drawing.Size(144, 28)
        Me.chkRainfall.TabIndex = 6
        Me.chkRainfall.Text = "Rainfall"
        '
        'chkSoilMoisture
        '
        Me.chkSoilMoisture.Location = New System.Drawing.Point(67, 120)
        Me.chkSoilMoisture.Name = "chkSoilMoisture"
        Me.chkSoilMoisture.Size = New System.Drawing.Size(144, 28)
        Me.chkSoilMoisture.TabIndex = 7
        Me.chkSoilMoisture.Text = "Soil Moisture"
        '
        'chkPondageEvap
        '
        Me.chkPondageEvap.Location = New System.Drawing.Point(67, 175)
        Me.chkPondageEvap.Name = "chkPondageEvap"
        Me.chkPondageEvap.Size = New System.Drawing.Size(163, 28)
        Me.chkPondageEvap.TabIndex = 9
        Me.chkPondageEvap.Text = "Pondage Evaporation"
        '
        'chkSurfacePondage
        '
        Me.chkSurfacePondage.Location = New System.Drawing.Point(67, 148)
        Me.chkSurfacePondage.Name = "chkSurfacePondage"
        Me.chkSurfacePondage.Size = New System.Drawing.Size(144, 27)
        Me.chkSurfacePondage.TabIndex = 8
        Me.chkSurfacePondage.Text = "Surface Pondage"
        '
        'chkSurfaceRunoff
        '
        Me.chkSurfaceRunoff.Location = New System.Drawing.Point(67, 231)
        Me.chkSurfaceRunoff.Name = "chkSurfaceRunoff"
        Me.chkSurfaceRunoff.Size = New System.Drawing.Size(144, 27)
        Me.chkSurfaceRunoff.TabIndex = 11
        Me.chkSurfaceRunoff.Text = "Surface Runoff"
        '
        'chkGWStorage
        '
        Me.chkGWStorage.Location = New System.Drawing.Point(67, 203)
        Me.chkGWStorage.Name = "chkGWStorage"
        Me.chkGWStorage.Size = New System.Drawing.Size(163, 28)
        Me.chkGWStorage.TabIndex = 10
        Me.chkGWStorage.Text = "Groundwater Storage"
        '
        'chkStreamFlow
        '
        Me.chkStreamFlow.Location = New System.Drawing.Point(67, 46)
        Me.chkStreamFlow.Name = "chkStreamFlow"
        Me.chkStreamFlow.Size = New System.Drawing.Size(125, 28)
        Me.chkStreamFlow.TabIndex = 17
        Me.chkStreamFlow.Text = "Stream Flow"
        '
        'chkAttenuatedSurfaceRunoff
        '
        Me.chkAttenuatedSurfaceRunoff.Location = New System.Drawing.Point(67, 369)
        Me.chkAttenuatedSurfaceRunoff.Name = "chkAttenuatedSurfaceRunoff"
        Me.chkAttenuatedSurfaceRunoff.Size = New System.Drawing.Size(221, 28)
        Me.chkAttenuatedSurfaceRunoff.TabIndex = 16
        Me.chkAttenuatedSurfaceRunoff.Text = "Attenuated Surface Runoff"
        '
        'chkGWFlow
        '
        Me.chkGWFlow.Location = New System.Drawing.Point(67, 342)
        Me.chkGWFlow.Name = "chkGWFlow"
        Me.chkGWFlow.Size = New System.Drawing.Size(163, 27)
        Me.chkGWFlow.TabIndex = 15
        Me.chkGWFlow.Text = "Groundwater Flow"
        '
        'chkInterceptionLoss
        '
        Me.chkInterceptionLoss.Location = New System.Drawing.Point(67, 314)
        Me.chkInterceptionLoss.Name = "chkInterceptionLoss"
        Me.chkInterceptionLoss.Size = New System.Drawing.Size(163, 28)
        Me.chkInterceptionLoss.TabIndex = 14
        Me.chkInterceptionLoss.Text = "Interception Losses"
        '
        'chkSoilEvap
        '
        Me.chkSoilEvap.Location = New System.Drawing.Point(67, 286)
        Me.chkSoilEvap.Name = "chkSoilEvap"
        Me.chkSoilEvap.Size = New System.Drawing.Size(154, 28)
        Me.chkSoilEvap.TabIndex = 13
        Me.chkSoilEvap.Text = "Soil Evaporation"
        '
        'chkGWPercolation
        '
        Me.chkGWPercolation.Location = New System.Drawing.Point(67, 258)
        Me.chkGWPercolation.Name = "chkGWPercolation"
        Me.chkGWPercolation.Size = New System.Drawing.Size(183, 28)
        Me.chkGWPercolation.TabIndex = 12
        Me.chkGWPercolation.Text = "Groundwater Percolation"
        '
        'frmPlotData
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(331, 449)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkStreamFlow)
        Me.Controls.Add(Me.chkAttenuatedSurfaceRunoff)
        Me.Controls.Add(Me.chkGWFlow)
        Me.Controls.Add(Me.chkInterceptionLoss)
        Me.Controls.Add(Me.chkSoilEvap)
        Me.Controls.Add(Me.chkGWPercolation)
        Me.Controls.Add(Me.chkSurfaceRunoff)
        Me.Controls.Add(Me.chkGWStorage)
        Me.Controls.Add(Me.chkPondageEvap)
        Me.Controls.Add(Me.chkSurfacePondage)
        Me.Controls.Add(Me.chkSoilMoisture)
        Me.Controls.Add(Me.chkRainfall)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPlotData"
        Me.Text = "Plot Data"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
