' Opens a form whose check boxes start out mirroring the trace flags of an output options object,
' one box per flag.
Imports SMWBM.Common
Imports SMWBM_GUI.NorleNor.docSMWBMOutput

Namespace NorleNor
Public Class frmPlotData
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Options is passed ByRef, but this constructor only reads Options.Traces, so Options must not
    ''' be Nothing.
    ''' </summary>
    Public Sub New(ByRef Options As clsOutputOptions)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        chkAttenuatedSurfaceRunoff.Checked = Options.Traces.bAttenuatedSurfaceRunoff
        ' The stream flow box shows the final stream flow flag; like each assignment here, it must
        ' run after InitializeComponent creates the controls.
        chkStreamFlow.Checked = Options.Traces.bFinalStreamFlow
        chkGWFlow.Checked = Options.Traces.bGWFlow
        chkGWPercolation.Checked = Options.Traces.bGWPercolation
        chkGWStorage.Checked = Options.Traces.bGWStorage
        chkInterceptionLoss.Checked = Options.Traces.bInterceptionLoss
        chkPondageEvap.Checked = Options.Traces.bPondageEvap
        chkRainfall.Checked = Options.Traces.bRainfall
        chkSoilEvap.Checked = Options.Traces.bSoilEvap
        chkSoilMoisture.Checked = Options.Traces.bSoilMoisture
        chkSurfacePondage.Checked = Options.Traces.bSurfacePondage
        chkSurfaceRunoff.Checked = Options.Traces.bSurfaceRunoff
    End Sub

#End Region

End Class
End Namespace
