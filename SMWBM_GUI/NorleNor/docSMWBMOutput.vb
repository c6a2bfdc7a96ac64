' Owns the time-series graph window for model output and the display options that drive it. The
' constructor creates and positions the window, loads saved options from the current user's
' registry and then shows the window. The options are written back there whenever a dialog or menu
' toggle changes them. Requests from the rest of the program, such as new results, printing or
' copying, are forwarded to the window, and unit or colour changes ask docMain to redraw. It also
' derives flow conversion factors and the overlap period of simulated and measured data, which it
' stores in OutputOptions for other code to read back.
Imports SMWBM
Imports SMWBM.Common

Namespace NorleNor

    Public Class docSMWBMOutput

        Private strSMWBMStatsRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\Stats"
        Private strSMWBMFlowDurRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\FlowDur"
        Private strSMWBMTimeSeriesRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\TimeSeries"
        Private strSMWBMScatterPlotRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\ScatterPlot"
        ''' <summary>
        ''' Options are stored under this key as one value per option, written by
        ''' SaveOptionsRegistry and read by GetOptionsRegistry.
        ''' </summary>
        Private strclsOutputOptionsRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\Options"

        Public ViewList As New ArrayList
        Private nrmUtils As New nrmUtilsClass
        Private frmTimeSeries As frmTimeSeriesGraph
        Public docMain As SMWBM_GUI.NorleNor.docSMWBMMain
        Private MainWin As SMWBM_GUI.NorleNor.MainWindow

        ''' <summary>
        ''' Traces and sDataPeriod are structure fields of this class instance, so assignments such
        ''' as OutputOptions.Traces.bRainfall = ... change the stored value in place.
        ''' </summary>
        Public OutputOptions As New clsOutputOptions

        Public Sub New(ByVal Doc As SMWBM_GUI.NorleNor.docSMWBMMain, ByVal Parent As SMWBM_GUI.NorleNor.MainWindow, _
            ByRef ViewList As System.Collections.ArrayList)

            MainWin = Parent
            docMain = Doc

            'Create Output Window
            frmTimeSeries = New frmTimeSeriesGraph(Me, Parent)
            ' ViewList here is the parameter, which hides the public field of the same name, so
            ' the window goes into the caller's list.
            ViewList.Add(frmTimeSeries)
            'Restore form position from registry or use defaults
            If Not (nrmUtils.RestoreFrmPosFromRegistry(frmTimeSeries, strSMWBMTimeSeriesRegKey)) Then
                RestoreDefaultFrmPos()
            End If
            'Restore options from the registry
            GetOptionsRegistry()
            frmTimeSeries.Show()
        End Sub

        Private Sub SaveOptionsRegistry()
            Dim rkSubKey As Microsoft.Win32.RegistryKey
            ' Opened writable and created if absent, so the first save on a new machine still
            ' succeeds.
            rkSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strclsOutputOptionsRegKey, True)
            If rkSubKey Is Nothing Then rkSubKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strclsOutputOptionsRegKey)
            If Not (rkSubKey Is Nothing) Then
                ' Units is written as Int32 so that GetOptionsRegistry can cast it back to the
                ' enum; the flags are read back through CType to Boolean.
                rkSubKey.SetValue("Units", CType(OutputOptions.Units, System.Int32))
                rkSubKey.SetValue("TraceRainfall", OutputOptions.Traces.bRainfall)
                rkSubKey.SetValue("TraceSoilMoisture", OutputOptions.Traces.bSoilMoisture)
                rkSubKey.SetValue("TraceSurfacePondage", OutputOptions.Traces.bSurfacePondage)
                rkSubKey.SetValue("TracePondageEvap", OutputOptions.Traces.bPondageEvap)
                rkSubKey.SetValue("TraceGWStorage", OutputOptions.Traces.bGWStorage)
                rkSubKey.SetValue("TraceSurfaceRunoff", OutputOptions.Traces.bSurfaceRunoff)
                rkSubKey.SetValue("TraceGWPercolation", OutputOptions.Traces.bGWPercolation)
                rkSubKey.SetValue("TraceSoilEvap", OutputOptions.Traces.bSoilEvap)
                rkSubKey.SetValue("TraceInterceptionLoss", OutputOptions.Traces.bInterceptionLoss)
                rkSubKey.SetValue("TraceGWFlow", OutputOptions.Traces.bGWFlow)
                rkSubKey.SetValue("TraceAttenuatedSurfaceRunoff", _
                                  OutputOptions.Traces.bAttenuatedSurfaceRunoff)
                rkSubKey.SetValue("TraceFinalStreamFlow", OutputOptions.Traces.bFinalStreamFlow)
                rkSubKey.SetValue("OverlapDataOnly", OutputOptions.sDataPeriod.bOverlapDataOnly)
                rkSubKey.SetValue("SwitchTraceColours", OutputOptions.bSwitchTraceColours)
                rkSubKey.Close()
            End If

        End Sub

        Private Sub GetOptionsRegistry()
            Dim rkSubKey As Microsoft.Win32.RegistryKey
            rkSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strclsOutputOptionsRegKey, False)
            ' If the key is missing, CreateSubKey makes an empty one, so on a first run every
            ' GetValue below falls back to its default.
            If rkSubKey Is Nothing Then rkSubKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strclsOutputOptionsRegKey)
            If Not (rkSubKey Is Nothing) Then
                ' These defaults match the Else branch: m3_per_day, all traces off except final
                ' stream flow, and overlap-only on.
                OutputOptions.Units = CType(rkSubKey.GetValue("Units", Utils.eUnits.m3_per_day), Utils.eUnits)
                OutputOptions.Traces.bRainfall = CType(rkSubKey.GetValue("TraceRainfall", False), Boolean)
                OutputOptions.Traces.bSoilMoisture = CType(rkSubKey.GetValue("TraceSoilMoisture", False), Boolean)
                OutputOptions.Traces.bSurfacePondage = CType(rkSubKey.GetValue("TraceSurfacePondage", False), _
                                                             Boolean)
                OutputOptions.Traces.bPondageEvap = CType(rkSubKey.GetValue("TracePondageEvap", False), Boolean)
                OutputOptions.Traces.bGWStorage = CType(rkSubKey.GetValue("TraceGWStorage", False), Boolean)
                OutputOptions.Traces.bSurfaceRunoff = CType(rkSubKey.GetValue("TraceSurfaceRunoff", False), Boolean)
                OutputOptions.Traces.bGWPercolation = CType(rkSubKey.GetValue("TraceGWPercolation", False), Boolean)
                OutputOptions.Traces.bSoilEvap = CType(rkSubKey.GetValue("TraceSoilEvap", False), Boolean)
                OutputOptions.Traces.bInterceptionLoss = CType(rkSubKey.GetValue("TraceInterceptionLoss", False), _
                                                               Boolean)
                OutputOptions.Traces.bGWFlow = CType(rkSubKey.GetValue("TraceGWFlow", False), Boolean)
                OutputOptions.Traces.bAttenuatedSurfaceRunoff = _
                    CType(rkSubKey.GetValue("TraceAttenuatedSurfaceRunoff", False), Boolean)
                OutputOptions.Traces.bFinalStreamFlow = CType(rkSubKey.GetValue("TraceFinalStreamFlow", True), _
                                                              Boolean)
                OutputOptions.sDataPeriod.bOverlapDataOnly = CType(rkSubKey.GetValue("OverlapDataOnly", True), _
                                                                   Boolean)
                OutputOptions.bSwitchTraceColours = CType(rkSubKey.GetValue("SwitchTraceColours", False), Boolean)
                rkSubKey.Close()
            Else
                ' Reached only when the key can be neither opened nor created.
                OutputOptions.Units = Utils.eUnits.m3_per_day
                OutputOptions.Traces.bRainfall = False
                OutputOptions.Traces.bSoilMoisture = False
                OutputOptions.Traces.bSurfacePondage = False
                OutputOptions.Traces.bPondageEvap = False
                OutputOptions.Traces.bGWStorage = False
                OutputOptions.Traces.bSurfaceRunoff = False
                OutputOptions.Traces.bGWPercolation = False
                OutputOptions.Traces.bSoilEvap = False
                OutputOptions.Traces.bInterceptionLoss = False
                OutputOptions.Traces.bGWFlow = False
                OutputOptions.Traces.bAttenuatedSurfaceRunoff = False
                OutputOptions.Traces.bFinalStreamFlow = True
                OutputOptions.sDataPeriod.bOverlapDataOnly = True
                OutputOptions.bSwitchTraceColours = False
            End If
            ' UnitsText is indexed by the enum's integer value, so the order of strUnits must
            ' follow eUnits.
            OutputOptions.strFlowUnits = OutputOptions.UnitsText.strUnits(CInt(OutputOptions.Units))
            SetSwitchTraceColours()
        End Sub

        Public Sub UpdateOutputData(ByRef resultsSimulatedFlow As SMWBMResults, _
                                    Optional ByRef resultsMeasuredFlow As SMWBMResults = Nothing)

            ' The measured results are optional; when omitted, Nothing is passed to the graph.
            frmTimeSeries.UpdateGraph(resultsSimulatedFlow, resultsMeasuredFlow)
        End Sub

        Public Sub UpdateOutputDataWithDiscrete(ByRef resultsSimulatedFlow As SMWBMResults, _
                                                ByRef resultsMeasuredFlow As SMWBMResults)

            ' Same forwarding as UpdateOutputData, but the measured results are required.
            frmTimeSeries.UpdateGraph(resultsSimulatedFlow, resultsMeasuredFlow)
        End Sub

        Public Sub ResetOutput()

            frmTimeSeries.ResetGraph()
        End Sub

        Public Sub SaveDefaultFrmPos(ByRef frm As Form)

            ' Only the time-series window has a saved position; any other form is ignored.
            If frm Is frmTimeSeries Then nrmUtils.SaveFrmPosToRegistry(frmTimeSeries, strSMWBMTimeSeriesRegKey)
        End Sub

        Public Function RestoreFrmPosFromRegistry(ByRef frm As Form, ByRef keyValue As String) As Boolean
            Dim rkSubKey As Microsoft.Win32.RegistryKey
            ' keyValue is a full subkey path under the current user hive, opened read-only.
            rkSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyValue, False)
            If rkSubKey Is Nothing Then
                ' Returning False leaves the form untouched so that the caller can apply its own
                ' defaults.
                RestoreFrmPosFromRegistry = False
            Else
                Dim pntPos As Point
                ' A missing position value gives 0, and a missing size keeps the form's current
                ' size.
                pntPos.X = CType(rkSubKey.GetValue("WinPosX", 0), Integer)
                pntPos.Y = CType(rkSubKey.GetValue("WinPosY", 0), Integer)
                frm.Location = pntPos
                frm.Width = CType(rkSubKey.GetValue("WinWidth", frm.Width), Integer)
                frm.Height = CType(rkSubKey.GetValue("WinHeight", frm.Height), Integer)
                rkSubKey.Close()
                RestoreFrmPosFromRegistry = True
            End If
        End Function

        Public Sub RestoreDefaultFrmPos()
            Dim pntPos As Point
            ' Fixed default size, placed at (600, 0).
            frmTimeSeries.Width = 552
            frmTimeSeries.Height = 339
            pntPos.X = 600
            pntPos.Y = 0
            frmTimeSeries.Location = pntPos

            pntPos.X = 0
            pntPos.Y += frmTimeSeries.Height
        End Sub

        Public Function IsFormTeeChart(ByRef frm As Form) As Boolean
            IsFormTeeChart = False
            ' IsDisposed is checked first because reading Handle on a disposed form throws;
            ' matching handles decide identity.
            If Not frmTimeSeries.IsDisposed Then
                If Not (frmTimeSeries.Equals(Nothing)) And frmTimeSeries.bInitialised Then
                    If frm.Handle.Equals(frmTimeSeries.Handle) Then
                        IsFormTeeChart = True
                    End If
                End If
            End If
        End Function

        Public Sub Print(ByVal bPreview As Boolean)

            ' Printing acts only when the active MDI child is the time-series window; any other
            ' form trips the assertion and nothing is printed.
            If MainWin.ActiveMdiChild.Handle.Equals(frmTimeSeries.Handle) Then
                frmTimeSeries.PrintGraph(bPreview)
            Else
                'Invalid handle pass
                Trace.Assert(False)
            End If
        End Sub

        Public Sub CopyToClipboard()

            ' Same rule as Print: copying works only from the time-series window.
            If MainWin.ActiveMdiChild.Handle.Equals(frmTimeSeries.Handle) Then
                frmTimeSeries.CopyToClipboard()
            Else
                'Invalid handle pass
                Trace.Assert(False)
            End If
        End Sub

        Public Function GetSimResults() As SMWBMResults

            ' Returned straight from docMain, so the result reflects whatever docMain holds at the
            ' time of the call.
            Return docMain.resultsSimulatedFlow
        End Function

        Public Function GetMeasResults() As SMWBMResults

            Return docMain.resultsMeasuredFlow
        End Function

        Public Function GetForm(ByVal eForm As SMWBM_GUI.NorleNor.docSMWBMMain.FormType) As Form
            ' Only TimeSeries is handled; any other FormType falls out of the Select and the
            ' function returns Nothing.
            Select Case eForm
                Case SMWBM_GUI.NorleNor.docSMWBMMain.FormType.TimeSeries
                    Return frmTimeSeries
            End Select
        End Function

        Public Sub PlotData()
            ' The dialog receives OutputOptions so it can show the current trace choices.
            Dim dlgPlot As New frmPlotData(OutputOptions)
            Dim resultDialog As DialogResult
            resultDialog = dlgPlot.ShowDialog(MainWin)
            If resultDialog = DialogResult.OK Then 'We made changes to setting...reload settings and compute
                ' All twelve trace flags are copied from the dialog; on Cancel the options stay
                ' unchanged.
                OutputOptions.Traces.bAttenuatedSurfaceRunoff = dlgPlot.chkAttenuatedSurfaceRunoff.Checked
                OutputOptions.Traces.bFinalStreamFlow = dlgPlot.chkStreamFlow.Checked
                OutputOptions.Traces.bGWFlow = dlgPlot.chkGWFlow.Checked
                OutputOptions.Traces.bGWPercolation = dlgPlot.chkGWPercolation.Checked
                OutputOptions.Traces.bGWStorage = dlgPlot.chkGWStorage.Checked
                OutputOptions.Traces.bInterceptionLoss = dlgPlot.chkInterceptionLoss.Checked
                OutputOptions.Traces.bPondageEvap = dlgPlot.chkPondageEvap.Checked
                OutputOptions.Traces.bRainfall = dlgPlot.chkRainfall.Checked
                OutputOptions.Traces.bSoilEvap = dlgPlot.chkSoilEvap.Checked
                OutputOptions.Traces.bSoilMoisture = dlgPlot.chkSoilMoisture.Checked
                OutputOptions.Traces.bSurfacePondage = dlgPlot.chkSurfacePondage.Checked
                OutputOptions.Traces.bSurfaceRunoff = dlgPlot.chkSurfaceRunoff.Checked

                ' Saved before UpdateTraces so the persisted state matches what is shown.
                SaveOptionsRegistry()
                UpdateTraces()
            End If
        End Sub

        Public Sub UpdateTraces()
        End Sub

        Public Sub SetUnits()
            ' The dialog is seeded with the current units.
            Dim dlgSetUnits As New frmSetUnits(OutputOptions.Units)
            Dim eResult As DialogResult
            eResult = dlgSetUnits.ShowDialog(MainWin)
            If eResult = DialogResult.OK Then
                ' SelectedIndex is compared with the enum's integer value, so the combo order must
                ' follow eUnits. Picking the same unit does nothing.
                If (CInt(OutputOptions.Units) <> dlgSetUnits.cmboUnits.SelectedIndex) Then

                    Cursor.Current = Cursors.WaitCursor

                    ' Updates the units, saves them, then refreshes the label before the redraw so
                    ' the redraw sees the new text. Conversion factors are not recomputed here;
                    ' that is done by SetUnitConversionFactors.
                    OutputOptions.Units = CType(dlgSetUnits.cmboUnits.SelectedIndex, Utils.eUnits)
                    SaveOptionsRegistry()

                    OutputOptions.strFlowUnits = OutputOptions.UnitsText.strUnits(CInt(OutputOptions.Units))
                    RedrawForms()

                    Cursor.Current = Cursors.Default
                End If
            End If
        End Sub

        Public Sub SetUnitConversionFactors()
            ' The first factor depends on the display units. It is reassigned on each call, so
            ' repeated calls do not compound. An unknown unit asserts and keeps the previous
            ' factor.
            Select Case (OutputOptions.Units)
                Case Utils.eUnits.Litres_per_second
                    OutputOptions.dblSimUnitsConversionFactor = 11.574074074074074
                Case Utils.eUnits.Litres_per_day
                    OutputOptions.dblSimUnitsConversionFactor = 1000000
                Case Utils.eUnits.m3_per_second
                    OutputOptions.dblSimUnitsConversionFactor = 1.1574074074074073e-2
                Case Utils.eUnits.m3_per_day
                    OutputOptions.dblSimUnitsConversionFactor = 1000
                Case Utils.eUnits.Megalitres_per_day
                    OutputOptions.dblSimUnitsConversionFactor = 1
                Case Else : Trace.Assert(False)
            End Select
            ' The second factor depends on the units of the measured data reported by docMain.
            Select Case docMain.GetMeasuredUnits
                Case Utils.eUnits.Litres_per_second
                    OutputOptions.dblMeasUnitsConversionFactor = 0.0864
                Case Utils.eUnits.Litres_per_day
                    OutputOptions.dblMeasUnitsConversionFactor = 0.000001
                Case Utils.eUnits.m3_per_second
                    OutputOptions.dblMeasUnitsConversionFactor = 86.4
                Case Utils.eUnits.m3_per_day
                    OutputOptions.dblMeasUnitsConversionFactor = 0.001
                Case Utils.eUnits.Megalitres_per_day
                    OutputOptions.dblMeasUnitsConversionFactor = 1
                Case Else : Trace.Assert(False)
            End Select
            ' The measured factor is scaled by the simulated factor before area is applied. For
            ' example, display in l/s with measured data in m3/day gives 0.001 * 11.574074... =
            ' 0.011574074..., and ML/day for both gives 1. Swapping these two steps would fold the
            ' model area into the measured factor.
            OutputOptions.dblMeasUnitsConversionFactor = OutputOptions.dblMeasUnitsConversionFactor * _
                                    OutputOptions.dblSimUnitsConversionFactor
            ' Only the simulated factor carries the model area, e.g. area 5 with ML/day display
            ' gives 5.
            OutputOptions.dblSimUnitsConversionFactor = OutputOptions.dblSimUnitsConversionFactor * _
                                    docMain.GetModelArea
        End Sub

        Private Sub RedrawForms()
            ' Redrawing is delegated to docMain, which drives the output views.
            docMain.RedrawOutputs()
        End Sub

        Public Function GetUnitsString() As String
            Return OutputOptions.strFlowUnits
        End Function

        Public Function GetSimUnitConversionFactor() As Double
            ' Returns the value cached by the last SetUnitConversionFactors call.
            Return OutputOptions.dblSimUnitsConversionFactor
        End Function

        Public Function GetMeasUnitConversionFactor() As Double
            Return OutputOptions.dblMeasUnitsConversionFactor
        End Function

        Public Sub SetSwitchTraceColoursFlag(ByVal bMenuItemChecked As Boolean)

            ' The argument is the menu item's check state before the click, so the new flag is its
            ' inverse.
            If bMenuItemChecked = False Then
                OutputOptions.bSwitchTraceColours = True
            Else
                OutputOptions.bSwitchTraceColours = False
            End If
            ' Saves first, then recolours, then redraws, so the redraw uses the new colours.
            SaveOptionsRegistry()
            SetSwitchTraceColours()
            RedrawForms()
        End Sub

        Private Sub SetSwitchTraceColours()
            Dim colSim As System.Drawing.Color
            Dim colMeas As System.Drawing.Color
            Dim colSimZenvirix As System.Drawing.Color

            ' Switching swaps the colours of the simulated and measured traces. The irrigated trace
            ' stays blue either way.
            If OutputOptions.bSwitchTraceColours Then
                colSim = System.Drawing.Color.Green
                colSimZenvirix = System.Drawing.Color.Blue
                colMeas = System.Drawing.Color.Red
            Else
                colSim = System.Drawing.Color.Red
                colSimZenvirix = System.Drawing.Color.Blue
                colMeas = System.Drawing.Color.Green
            End If
            ' This guard lets the colour step run even when no window exists.
            If Not frmTimeSeries Is Nothing Then
                frmTimeSeries.SetTraceColours(colSim, colSimZenvirix, colMeas)
            End If
        End Sub

        Public Sub SetOverlapDataOnlyFlag(ByVal bMenuItemChecked As Boolean)

            ' Same inversion as SetSwitchTraceColoursFlag.
            If bMenuItemChecked = False Then
                OutputOptions.sDataPeriod.bOverlapDataOnly = True
            Else
                OutputOptions.sDataPeriod.bOverlapDataOnly = False
            End If
            SaveOptionsRegistry()
            ' The overlap flag affects the statistics and flow-duration outputs, so those are
            ' refreshed instead of the graph.
            docMain.RefreshStatsAndFlowDurationOutputs()
        End Sub

        Public Sub RecalculateOverlapDates(ByVal bValidContinuousMeasuredData As Boolean)

            ' The intersection takes the later start and the earlier end. For example, simulated
            ' days 10 to 100 and measured days 30 to 80 give 30 to 80. On a tie, the measured date
            ' is taken.
            If bValidContinuousMeasuredData Then
                'Find latest start date and earliest end date
                If docMain.resultsSimulatedFlow.dateStart > docMain.resultsMeasuredFlow.dateStart Then
                    OutputOptions.sDataPeriod.dtStart = docMain.resultsSimulatedFlow.dateStart
                Else
                    OutputOptions.sDataPeriod.dtStart = docMain.resultsMeasuredFlow.dateStart
                End If
                ' If the ranges do not overlap, the start ends up after the end; bNoDataOverlap is
                ' not set here.
                If docMain.resultsSimulatedFlow.dateEnd < docMain.resultsMeasuredFlow.dateEnd Then
                    OutputOptions.sDataPeriod.dtEnd = docMain.resultsSimulatedFlow.dateEnd
                Else
                    OutputOptions.sDataPeriod.dtEnd = docMain.resultsMeasuredFlow.dateEnd
                End If
            Else
                'If not valid continuous measured data then the overlap_date period is the same as the stream sim data period.
                OutputOptions.sDataPeriod.dtStart = docMain.resultsSimulatedFlow.dateStart
                OutputOptions.sDataPeriod.dtEnd = docMain.resultsSimulatedFlow.dateEnd
            End If
        End Sub

        ''' <summary>
        ''' Plain option fields with no logic, shared by reference with the dialogs that receive it.
        ''' </summary>
        Public Class clsOutputOptions
            Public Units As Utils.eUnits
            Public Traces As sTraces
            Public UnitsText As New clsUnitsText
            Public strFlowUnits As String
            ''' <summary>
            ''' Set by SetUnitConversionFactors; only the simulated factor includes the model area.
            ''' </summary>
            Public dblSimUnitsConversionFactor As Double
            Public dblMeasUnitsConversionFactor As Double
            Public sDataPeriod As DataPeriod
            Public bSwitchTraceColours As Boolean

            Public Structure sTraces
                Public bRainfall As Boolean
                Public bSoilMoisture As Boolean
                Public bSurfacePondage As Boolean
                Public bPondageEvap As Boolean
                Public bGWStorage As Boolean
                Public bSurfaceRunoff As Boolean
                Public bGWPercolation As Boolean
                Public bSoilEvap As Boolean
                Public bInterceptionLoss As Boolean
                Public bGWFlow As Boolean
                Public bAttenuatedSurfaceRunoff As Boolean
                Public bFinalStreamFlow As Boolean
            End Structure

            Public Structure DataPeriod
                Public bOverlapDataOnly As Boolean
                Public bNoDataOverlap As Boolean
                ' Set to True when there is no overlap of measured and simulated data, 
                ' no statistics are calculated; instead the simulated data is output before and after the overlap period
                Public dtStart As Date
                Public dtEnd As Date
            End Structure

            Public Class clsUnitsText
                ''' <summary>
                ''' Indexed by the integer value of eUnits, so the entries must stay in enum order.
                ''' </summary>
                Public strUnits() As String = {"l/s", "l/day", "m³/s", "m³/day", "ML/day"}

            End Class
        End Class

    End Class

End Namespace
