' Plots one results document's simulated soil moisture, optional irrigation and threshold lines,
' and optional measured data on a TeeChart chart inside an MDI child form. The owning document
' calls UpdateGraph with simulated results and either measured results or Nothing. UpdateGraph
' refills the simulated series, then fills or hides the measured series, sets the left-axis
' caption and repaints once. Mouse-wheel zooming scales the chart about its centre and then
' scrolls each axis toward the cursor. Printing and clipboard export briefly turn off the legend
' checkboxes. A close by the user only hides the form.
Imports Steema.TeeChart

Namespace NorleNor
Public Class frmTimeSeriesGraph
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set once in the constructor; GetDocument returns it, and the unit factors, menu actions and
    ''' trace-colour flag are all reached through it.
    ''' </summary>
    Dim ResultsDoc As docSMWBMOutput ' Define a document object for this form

    Dim MainWin As MainWindow ' define a reference to the Main window of the application

    ''' <summary>
    ''' Public so callers can tell whether the Load event has run; only frmTimeSeriesGraph_Load sets
    ''' it.
    ''' </summary>
    Public bInitialised As Boolean = False
    ''' <summary>
    ''' Set by the chart's Scroll event and cleared by the next context-menu popup, which shows no
    ''' items when it finds the flag set.
    ''' </summary>
    Dim bScrolled As Boolean = False

    ''' <summary>
    ''' Makes the form an MDI child of Parent and points the help provider at the application-wide
    ''' help path.
    ''' </summary>
    Public Sub New(ByVal Doc As docSMWBMOutput, ByVal Parent As MainWindow)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        MdiParent = Parent
        ResultsDoc = Doc ' Set a reference to the document that owns the form
        HelpProvider1.HelpNamespace = MainWindow.strHelpPath
    End Sub

    Private Sub MouseDownHandler(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown

    End Sub

    Private Sub MouseMoveHandler(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove

    End Sub

    Private Sub MouseUpHandler(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp


    End Sub

    ''' <summary>
    ''' Runs before every draw, so a zoom or scroll that pushes the left or right axis minimum below
    ''' zero is clamped back to 0; only the minimum changes, so the visible range shrinks, e.g.
    ''' -3..40 becomes 0..40.
    ''' </summary>
    Private Sub TChartTS_CheckZoomLimits(ByVal Sender As Object, ByVal g As Steema.TeeChart.Drawing.Graphics3D) Handles TChartTS.BeforeDraw
        ' Paint event, check for zoom limits.

        If TChartTS.Axes.Left.Minimum < 0 Then TChartTS.Axes.Left.Minimum = 0
        If TChartTS.Axes.Right.Minimum < 0 Then TChartTS.Axes.Right.Minimum = 0

    End Sub

    Private Sub TChartTS_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TChartTS.Scroll
        ' to docount for mousewheel and return cursor to normal
        bScrolled = True
        ' ContextMenu_Popup puts the cursor back to Default.
        TChartTS.Cursor = Cursors.Hand
    End Sub


    ''' <summary>
    ''' Zooms toward the cursor on both axes: ZoomPercent scales about the chart centre, then each
    ''' axis is scrolled by a share of its range that depends on how far the cursor sits from that
    ''' axis's middle.
    ''' </summary>
    Private Sub TChartTS_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChartTS.MouseWheel
        Dim nDelta As Integer
        Dim nAxisSize As Integer
        Dim nAxisPos As Integer
        Dim nMiddleOfAxis As Integer
        Dim nMouseClick As Integer
        Dim nDistFromMid As Integer
        Dim dPercDistFromMid As Double
        Dim nRange As Integer

        ' One standard notch of 120 gives 10 and -120 gives -10; the result is rounded into an
        ' Integer, so a delta of magnitude 6 or less becomes 0.
        nDelta = e.Delta * 10 / 120

        ' A zero step would call ZoomPercent(100) and scroll by nothing, so it returns early.
        If nDelta = 0 Then Exit Sub

        ' Zoom toward mouseclick, both bottom axis and left axis independantly.
        ' ZoomPercent zooms around the middle. This is why we scroll.

        ' Get sizes and positions of the axis.
        nAxisSize = TChartTS.Axes.Bottom.IAxisSize
        ' Pixel positions: with IStartPos 50 and IAxisSize 400 the middle is 250, and a mouse X of
        ' 350 gives a distance of 100 and a fraction of 0.25.
        nAxisPos = TChartTS.Axes.Bottom.IStartPos
        nMiddleOfAxis = nAxisPos + nAxisSize / 2

        ' Find out how far away from the middle the mouseclick is.
        nMouseClick = e.X
        ' The fraction lies between -0.5 and 0.5 while the cursor is over the axis and goes beyond
        ' that outside it.
        nDistFromMid = nMouseClick - nMiddleOfAxis
        ' find how many percent away from the middle.
        dPercDistFromMid = nDistFromMid / nAxisSize

        ' Find out how far the axis will travel. 
        nRange = CInt(TChartTS.Axes.Bottom.Maximum - TChartTS.Axes.Bottom.Minimum)

        ' Repeat for Left Axis
        Dim nAxisSizeL As Integer
        Dim nAxisPosL As Integer
        Dim nMiddleOfAxisL As Integer

        Dim nMouseClickL As Integer
        Dim nDistFromMidL As Integer
        Dim dPercDistFromMidL As Double

        Dim nRangeL As Integer

        nAxisSizeL = TChartTS.Axes.Left.IAxisSize
        nAxisPosL = TChartTS.Axes.Left.IStartPos
        ' Same pixel arithmetic as the bottom axis, using the vertical axis position and e.Y.
        nMiddleOfAxisL = nAxisPosL + nAxisSizeL / 2


        nMouseClickL = e.Y
        nDistFromMidL = nMouseClickL - nMiddleOfAxisL
        dPercDistFromMidL = nDistFromMidL / nAxisSizeL
        ' Screen Y grows downward while the left axis values grow upward, so the sign is flipped
        ' to scroll toward the cursor.
        dPercDistFromMidL = -dPercDistFromMidL

        ' CInt rounds the value range to whole units, so a range under 0.5 becomes 0 and that axis
        ' is not scrolled.
        nRangeL = CInt(TChartTS.Axes.Left.Maximum - TChartTS.Axes.Left.Minimum)
        ' The right axis has no position math of its own; it reuses the left axis fraction.
        Dim nRangeR As Integer = CInt(TChartTS.Axes.Right.Maximum - TChartTS.Axes.Right.Minimum)


        ' Zoom
        TChartTS.AutoRepaint = False


        ' One forward notch passes 110 to ZoomPercent and one backward notch passes 90; zPercent
        ' is 0.1 or -0.1.
        Dim zPercent As Double
        ' Do the zooming
        zPercent = nDelta / 100

        ' Scroll to where ever we need to go. ZPercent is only here because
        ' of the axes interals number range
        TChartTS.Zoom.ZoomPercent(100 + nDelta)
        ' Scroll offset in axis units, e.g. fraction 0.25, range 1000 and zPercent 0.1 give 0.25 *
        ' 1000 * 0.1 * 2 = 50.
        TChartTS.Axes.Bottom.Scroll(dPercDistFromMid * nRange * zPercent * 2, True)
        TChartTS.Axes.Left.Scroll(dPercDistFromMidL * nRangeL * zPercent * 2, True)
        ' The right axis is moved by the left axis's offset over its own range.
        TChartTS.Axes.Right.Scroll(dPercDistFromMidL * nRangeR * zPercent * 2, True)

        ' Repainting stays off until the zoom and all three scrolls are done, so the chart is
        ' drawn once, and the BeforeDraw clamp applies to the final axis limits.
        TChartTS.AutoRepaint = True
        TChartTS.Refresh()
    End Sub

    Private Sub ClosedHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Public Function GetDocument() As docSMWBMOutput
        Return ResultsDoc
    End Function

    ''' <summary>
    ''' The measured line and the point fill take MeasuredLineColour, but the points' line pen and
    ''' outline stay blue whatever colours are passed.
    ''' </summary>
    Public Sub SetTraceColours(ByVal SimulatedLineColour As System.Drawing.Color, _
                               ByVal SimulatedZenvirixLineColour As System.Drawing.Color, _
                               ByVal MeasuredLineColour As Color)
        TSFastLineMeasured.LinePen.Color = MeasuredLineColour
        TSPointsMeasured.LinePen.Color = Color.Blue
        TSPointsMeasured.Pointer.Brush.Color = MeasuredLineColour
        TSPointsMeasured.Pointer.Pen.Color = Color.Blue
        TSFastLineSimulated.LinePen.Color = SimulatedLineColour
        TSFastLineSimulatedZenvirix.LinePen.Color = SimulatedZenvirixLineColour
    End Sub

    Private Sub frmTimeSeriesGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bInitialised = True
    End Sub

    ''' <summary>
    ''' Clears the six simulated-side series and refills them from the results, indexing every list
    ''' by the position in arrTimeSeriesData; the irrigation series, the three threshold lines and
    ''' the second SMC series are filled only when daily irrigation data exists.
    ''' </summary>
    Private Sub AddSimulatedValues(ByRef resultsSimulatedFlow As SMWBMResults)
        Dim fUnitConversionFac As Single
        Dim dCurrentDate As Date

        Dim N As Integer

        dCurrentDate = resultsSimulatedFlow.dateStart

        fUnitConversionFac = ResultsDoc.GetSimUnitConversionFactor()
        TSFastLineSimulated.Clear()
        TSVolumeDailyIrrigation.Clear()
        TSFastLineAllowableDeficit.Clear()
        TSFastLineCriticalDeficit.Clear()
        TSFastLineWiltingPoint.Clear()
        TSFastLineSimulatedZenvirix.Clear()

        CType(resultsSimulatedFlow.arrTimeSeriesSMC.Clone, ArrayList).Sort()
        CType(resultsSimulatedFlow.arrTimeSeriesSMCZenvirix.Clone, ArrayList).Sort()
        ' The allowable and critical deficit boxes must hold numeric text, or the conversion
        ' throws; an empty wilting-point box gives 0 instead.
        Dim AD As Single = CType(ResultsDoc.docMain.frmInput.txtboxADmm.Text, Single)
        Dim CD As Single = CType(ResultsDoc.docMain.frmInput.txtboxCDmm.Text, Single)
        Dim WP As Single
        If ResultsDoc.docMain.frmInput.txtboxWPmm.Text <> "" Then
            WP = CType(ResultsDoc.docMain.frmInput.txtboxWPmm.Text, Single)
        Else : WP = 0
        End If

        ' The loop is bounded by arrTimeSeriesData. The date, SMC, SMCZenvirix and daily irrigation
        ' lists must each hold at least that many items.
        For N = 0 To resultsSimulatedFlow.arrTimeSeriesData.Count - 1 Step 1
            TSFastLineSimulated.Add(resultsSimulatedFlow.arrTimeSeriesDates(N), resultsSimulatedFlow.arrTimeSeriesSMC(N))
            ' All five irrigation-related series depend on this count, and the legend settings
            ' after the loop follow the same test.
            If resultsSimulatedFlow.arrIrrigationDailyData.Count > 0 Then
                ' Each threshold series gets only the first and last dates, so it draws as a flat
                ' line across the whole run, e.g. N = 0 and N = 364 for 365 days; a single-day run
                ' adds just one point.
                If N = 0 Or N = (resultsSimulatedFlow.arrTimeSeriesData.Count - 1) Then
                    TSFastLineAllowableDeficit.Add(resultsSimulatedFlow.arrTimeSeriesDates(N), AD)
                    TSFastLineCriticalDeficit.Add(resultsSimulatedFlow.arrTimeSeriesDates(N), CD)
                    TSFastLineWiltingPoint.Add(resultsSimulatedFlow.arrTimeSeriesDates(N), WP)
                End If
                TSFastLineSimulatedZenvirix.Add(resultsSimulatedFlow.arrTimeSeriesDates(N), resultsSimulatedFlow.arrTimeSeriesSMCZenvirix(N))
                TSVolumeDailyIrrigation.Add(resultsSimulatedFlow.arrTimeSeriesDates(N), resultsSimulatedFlow.arrIrrigationDailyData(N))
            End If
        Next

        If resultsSimulatedFlow.arrIrrigationDailyData.Count = 0 Then
            TSVolumeDailyIrrigation.ShowInLegend = False
            TSFastLineAllowableDeficit.ShowInLegend = False
            TSFastLineCriticalDeficit.ShowInLegend = False
            TSFastLineWiltingPoint.ShowInLegend = False
            TSFastLineSimulatedZenvirix.ShowInLegend = False
        Else
            TSVolumeDailyIrrigation.ShowInLegend = True
            TSFastLineAllowableDeficit.ShowInLegend = True
            TSFastLineCriticalDeficit.ShowInLegend = True
            TSFastLineWiltingPoint.ShowInLegend = True
            TSFastLineSimulatedZenvirix.ShowInLegend = True
        End If
    End Sub

    ''' <summary>
    ''' Measured data is drawn either as a line from arrTimeSeriesData with its dates or, when
    ''' arrPointData has items, as points built from DataPoint dt and value; the other series is
    ''' hidden from the legend, and each value is multiplied by the document's measured unit factor.
    ''' </summary>
    Private Sub AddMeasuredValues(ByRef resultsMeasuredFlow As SMWBMResults)
        Dim iMeasuredFlow As Integer
        Dim strDate1, strDate2 As String
        Dim fUnitConversionFac As Double
        fUnitConversionFac = ResultsDoc.GetMeasUnitConversionFactor
        TSFastLineMeasured.Clear()
        TSPointsMeasured.Clear()
        ' Legend checkboxes are shown only while measured data is on the chart;
        ' RemoveMeasuredValues turns them off again.
        TChartTS.Legend.CheckBoxes = True
        ' In .NET custom date formats the "/" becomes the current culture's date separator.
        strDate1 = resultsMeasuredFlow.dateStart.ToString("dd/MM/yy")
        strDate2 = resultsMeasuredFlow.dateEnd.ToString("dd/MM/yy")
        If resultsMeasuredFlow.arrPointData.Count = 0 Then
            TSFastLineMeasured.Title = "Measured Flow (" + strDate1 + " - " + strDate2 + ")    "
            TSFastLineMeasured.ShowInLegend = True
            TSPointsMeasured.ShowInLegend = False
            For iMeasuredFlow = 0 To resultsMeasuredFlow.arrTimeSeriesData.Count - 1 Step 1
                TSFastLineMeasured.Add(resultsMeasuredFlow.arrTimeSeriesDates(iMeasuredFlow), resultsMeasuredFlow.arrTimeSeriesData(iMeasuredFlow) * fUnitConversionFac)
            Next
        Else
            TSPointsMeasured.Title = "Measured Flow (" + strDate1 + " - " + strDate2 + ")    "
            TSFastLineMeasured.ShowInLegend = False
            TSPointsMeasured.ShowInLegend = True
            Dim dp As New SMWBMResults.DataPoint
            For iMeasuredFlow = 0 To resultsMeasuredFlow.arrPointData.Count - 1 Step 1
                dp = CType(resultsMeasuredFlow.arrPointData(iMeasuredFlow), SMWBMResults.DataPoint)
                TSPointsMeasured.Add(dp.dt, dp.value * fUnitConversionFac)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Used when UpdateGraph gets no measured results, undoing everything AddMeasuredValues sets.
    ''' </summary>
    Private Sub RemoveMeasuredValues()
        TSFastLineMeasured.Clear()
        TSPointsMeasured.Clear()
        TChartTS.Legend.CheckBoxes = False
        TSFastLineMeasured.ShowInLegend = False
        TSPointsMeasured.ShowInLegend = False
    End Sub

    ''' <summary>
    ''' The simulated results must not be Nothing, since AddSimulatedValues reads them directly; the
    ''' measured results may be Nothing. Automatic repainting is off during the update, so the chart
    ''' redraws only once, at the end.
    ''' </summary>
    Public Sub UpdateGraph(ByRef resultsSimulatedFlow As SMWBMResults, ByRef resultsMeasuredFlow As SMWBMResults)
        TChartTS.AutoRepaint = False
        AddSimulatedValues(resultsSimulatedFlow)
        If (Not resultsMeasuredFlow Is Nothing) Then
            AddMeasuredValues(resultsMeasuredFlow)
        Else
            RemoveMeasuredValues()
        End If
        UpdateUnits()
        TChartTS.AutoRepaint = True
        TChartTS.Refresh()
    End Sub

    ''' <summary>
    ''' Empties all eight series but leaves legend flags and repaint settings alone.
    ''' </summary>
    Public Sub ResetGraph()
        TSFastLineMeasured.Clear()
        TSFastLineSimulated.Clear()
        TSFastLineSimulatedZenvirix.Clear()
        TSPointsMeasured.Clear()
        TSVolumeDailyIrrigation.Clear()
        TSFastLineAllowableDeficit.Clear()
        TSFastLineCriticalDeficit.Clear()
        TSFastLineWiltingPoint.Clear()
    End Sub

    ''' <summary>
    ''' The legend checkbox setting is saved, turned off for the printout or preview, and then
    ''' restored, so the printed chart has no checkboxes.
    ''' </summary>
    Public Sub PrintGraph(ByVal bPreview As Boolean)
        Dim bLegendCheck As Boolean
        bLegendCheck = TChartTS.Legend.CheckBoxes
        TChartTS.Legend.CheckBoxes = False
        If bPreview Then
            TChartTS.Printer.Preview()
        Else
            TChartTS.Printer.Print()
        End If
        TChartTS.Legend.CheckBoxes = bLegendCheck
    End Sub

    ''' <summary>
    ''' Same save-and-restore of the legend checkboxes as PrintGraph, around a JPEG copy to the
    ''' clipboard.
    ''' </summary>
    Public Sub CopyToClipboard()
        Dim bLegendCheck As Boolean
        bLegendCheck = TChartTS.Legend.CheckBoxes
        TChartTS.Legend.CheckBoxes = False
        TChartTS.Export.Image.JPEG.CopyToClipboard()
        TChartTS.Legend.CheckBoxes = bLegendCheck
    End Sub

#Region "Event handlers"
    Private Sub MenuEditCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCopy.Click
        CopyToClipboard()
    End Sub

    Private Sub MenuFilePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFilePrint.Click
        PrintGraph(False)
    End Sub

    Private Sub MenuFilePrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFilePrintPreview.Click
        PrintGraph(True)
    End Sub

    Private Sub MenuOutputPlotData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOutputPlotData.Click
        ResultsDoc.PlotData()
    End Sub

    Private Sub MenuOutputSetUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOutputSetUnits.Click
        ResultsDoc.SetUnits()
    End Sub

    Private Sub MenuSwitchTraceColours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSwitchTraceColours.Click
        ' Passes the item's Checked state, which ContextMenu_Popup sets from the document's
        ' bSwitchTraceColours each time the menu opens.
        ResultsDoc.SetSwitchTraceColoursFlag(MenuSwitchTraceColours.Checked)
    End Sub

    Private Sub MenuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpContents.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.Topic)
    End Sub

    ''' <summary>
    ''' When a scroll came first, every item is hidden and the flag cleared, so only the next popup
    ''' is affected; otherwise all items are shown.
    ''' </summary>
    Private Sub ContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        If bScrolled Then
            For Each elem As MenuItem In ContextMenu1.MenuItems
                elem.Visible = False
            Next
            bScrolled = False
        Else
            For Each elem As MenuItem In ContextMenu1.MenuItems
                elem.Visible = True
            Next
        End If
        MenuSwitchTraceColours.Checked = ResultsDoc.OutputOptions.bSwitchTraceColours
        TChartTS.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' The chart is kept 8 pixels narrower and 32 pixels shorter than the form, e.g. an 808 x 632
    ''' form gives an 800 x 600 chart.
    ''' </summary>
    Private Sub frmTimeSeriesGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim NewChartSize As System.Drawing.Size
        NewChartSize = Me.Size
        NewChartSize.Width -= 8
        NewChartSize.Height -= 32
        TChartTS.Size = NewChartSize
    End Sub

#End Region

    ''' <summary>
    ''' Steps back through the chart's zoom history, including wheel zooms.
    ''' </summary>
    Public Sub UndoZoom()
        Me.TChartTS.Zoom.Undo()
    End Sub

    ''' <summary>
    ''' The caption is fixed in millimetres; both Caption and Lines are set to the same single line.
    ''' </summary>
    Public Sub UpdateUnits()
        TChartTS.Axes.Left.Title.Caption = "Soil Moisture Content (mm)"
        TChartTS.Axes.Left.Title.Lines = New String() {"Soil Moisture Content (mm)"}
    End Sub

    Private Sub frmTimeSeriesGraph_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Don't close the window, just hide it if the red "x" in the corner is clicked; the main
        ' window closing or the program ending closes it.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ' Hiding and cancelling keeps this form object, and its document reference, so it can be
        ' shown again later.
        Me.Hide()
        e.Cancel = True
    End Sub

End Class
End Namespace
