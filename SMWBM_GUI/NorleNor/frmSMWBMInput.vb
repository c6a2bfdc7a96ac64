' Declares the fields of a Windows Forms input form, as one part of a partial class. Four private
' fields hold its links to a docSMWBMMain document, a MainWindow, and a project folder and file
' name. The Friend WithEvents fields name the form's controls: file pickers, parameter text boxes,
' month combo boxes, radio buttons, a chart, a grid, a help provider and context menu items.
' Handles clauses in any part of the class can bind to these controls.
Imports System.Net.NetworkInformation
Imports System.Drawing.Printing
Imports SMWBM.Common
Imports SMWBM
Imports SMWBM_IM
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NorleNor
Partial Public Class frmSMWBMInput
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' These declarations give no initial value, so the document and window fields are Nothing
    ''' until some member assigns them. Any code reading them must run after that assignment.
    ''' </summary>
    Private MainDoc As docSMWBMMain
    Private MainWin As MainWindow
    ''' <summary>
    ''' Folder and file name are kept as two strings, so a full path must be built by joining them
    ''' rather than read from one field.
    ''' </summary>
    Private strProjFolder As String
    Private strProjFilename As String

    '24/01/2023 - added RainFile and EvapFile

    Friend WithEvents grpboxInputFiles As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each button is paired by name with a text box, one pair for the rain file and one for the
    ''' evaporation file.
    ''' </summary>
    Friend WithEvents cmdRainFile As System.Windows.Forms.Button
    Friend WithEvents cmdEvapFile As System.Windows.Forms.Button
    Friend WithEvents txtboxEvapFile As System.Windows.Forms.TextBox
    Friend WithEvents txtboxRainFile As System.Windows.Forms.TextBox
    Friend WithEvents grpboxPrimary As System.Windows.Forms.GroupBox
    Friend WithEvents lblP1 As System.Windows.Forms.Label
    Friend WithEvents lblP2 As System.Windows.Forms.Label
    Friend WithEvents lblP3 As System.Windows.Forms.Label
    Friend WithEvents lblP4 As System.Windows.Forms.Label
    Friend WithEvents lblP5 As System.Windows.Forms.Label
    Friend WithEvents lblP6 As System.Windows.Forms.Label
    Friend WithEvents lblP7 As System.Windows.Forms.Label
    Friend WithEvents lblP8 As System.Windows.Forms.Label
    Friend WithEvents lblP9 As System.Windows.Forms.Label
    Friend WithEvents txtboxST2 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtboxCDmm As System.Windows.Forms.TextBox
    Friend WithEvents txtboxADmm As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtboxRT As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' TChartSMC, TextSource1 and Bar1 are TeeChart types: a chart control, a data source that can
    ''' load series values from text, and a bar series style.
    ''' </summary>
    Friend WithEvents TChartSMC As Steema.TeeChart.TChart
    Friend WithEvents txtboxInvalid As System.Windows.Forms.TextBox
    Friend WithEvents TextSource1 As Steema.TeeChart.Data.TextSource
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Bar1 As Steema.TeeChart.Styles.Bar
    Friend WithEvents lblProjectFolder As System.Windows.Forms.Label
    Friend WithEvents txtboxProjFolder As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtboxBBCoEfficient As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtboxAACoEfficient As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents txtboxKc As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtboxWPmm As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtboxWP As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' Start and end month are separate selections, and nothing declared here requires the end to
    ''' follow the start.
    ''' </summary>
    Friend WithEvents cbIrrEndMonth As System.Windows.Forms.ComboBox
    Friend WithEvents cbIrrStartMonth As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtboxEfficiencyFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents btnMonthlyKc As System.Windows.Forms.Button
    ''' <summary>
    ''' Radio buttons that share a parent container allow only one to be checked at a time. These
    ''' two are declared beside the single txtboxKc box and the btnMonthlyKc button.
    ''' </summary>
    Friend WithEvents rbMonthlyKc As System.Windows.Forms.RadioButton
    Friend WithEvents rbKc As System.Windows.Forms.RadioButton
#End Region

    ''' <summary>
    ''' These help and menu fields use the older ContextMenu and MenuItem classes, not
    ''' ContextMenuStrip.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Because the menu items are WithEvents, replacing one at run time moves its Handles bindings
    ''' to the new object.
    ''' </summary>
    Friend WithEvents MenuSMWBMRun As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSMWBMCreateOutput As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
End Namespace
