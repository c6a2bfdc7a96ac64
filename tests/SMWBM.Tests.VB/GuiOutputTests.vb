Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports SMWBM.Common
Imports SMWBM_GUI.NorleNor
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports Xunit

''' <summary>
''' Results, output options, the graph window, printing, the windows, help and exit, driven through
''' the handlers of the menus, toolbar and buttons of a MainWindow that is made but not shown.
''' </summary>
Public Class GuiOutputTests

    ''' <summary>
    ''' NonPublic is included so the designer's Friend controls and private fields can be reached,
    ''' and Instance only, so Shared members are never found through these flags.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>A control or field of a form, by name (the designer's controls are Friend).</summary>
    Private Shared Function Member(ByVal obj As Object, ByVal strName As String) As Object
        ' A property with the name wins over a field with the same name; a name that is neither
        ' makes GetField return Nothing, so the GetValue call throws and the test fails at once.
        Dim objProp As PropertyInfo = obj.GetType().GetProperty(strName, Flags)
        If objProp IsNot Nothing Then Return objProp.GetValue(obj)
        Return obj.GetType().GetField(strName, Flags).GetValue(obj)
    End Function

    ''' <summary>Raises an event of a control or menu the way Windows Forms does, through its On... method.</summary>
    Private Shared Sub Raise(ByVal obj As Object, ByVal strMethod As String, ByVal e As EventArgs)
        ' The value is boxed into a one-element argument array, so the On... method named must
        ' take exactly one EventArgs-compatible parameter.
        obj.GetType().GetMethod(strMethod, Flags).Invoke(obj, {e})
    End Sub

    Private Shared Function GraphWindow(ByVal doc As docSMWBMMain) As frmTimeSeriesGraph
        ' The cast throws if the document ever registers another form type under TimeSeries, which
        ' makes a mismatch show up as a failed test.
        Return CType(doc.docOutput.GetForm(docSMWBMMain.FormType.TimeSeries), frmTimeSeriesGraph)
    End Function

    ''' <summary>The chart that fills the graph window.</summary>
    Private Shared Function GraphChart(ByVal frmGraph As frmTimeSeriesGraph) As TChart
        Return CType(Member(frmGraph, "TChartTS"), TChart)
    End Function

    ''' <summary>An item of the menu that a right-click on the graph's chart opens.</summary>
    Private Shared Function ChartMenuItem(ByVal frmGraph As frmTimeSeriesGraph, ByVal strText As String) As MenuItem
        ' Single throws unless exactly one item has this text, so the text must include any '&'
        ' mnemonic, as in "&Plot Data".
        Return GraphChart(frmGraph).ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = strText)
    End Function

    ''' <summary>How many pixels of the given colour the chart paints.</summary>
    Private Shared Function Pixels(ByVal objChart As TChart, ByVal colLine As Color) As Integer
        ' The function's own name is the counter, starting at 0. Only exact ARGB matches count, so
        ' blended edge pixels are missed and callers test against a margin rather than a precise
        ' count.
        Using bmp As New Bitmap(objChart.Width, objChart.Height)
            ' Drawing to a bitmap also lays out the chart, which is why some tests call this and
            ' discard the count just to give the axes their pixel positions.
            objChart.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1
                    If bmp.GetPixel(x, y).ToArgb() = colLine.ToArgb() Then Pixels += 1
                Next
            Next
        End Using
    End Function

    ''' <summary>
    ''' Fills the input window as a project does (the data files by their full paths), names the project
    ''' p1.wbmi in strDir, and writes the results of the irrigation model run on the same values there.
    ''' </summary>
    Private Shared Function SetUpProjectWithResults(ByVal doc As docSMWBMMain, ByVal strDir As String) As SMWBM_IM_InputParams
        ' Area 10 here is what later makes the unit factor scale by 10. RainFile and EvapFile are
        ' left empty because the text boxes are filled with full paths below.
        Dim objIn As New SMWBM_InputParams With {.AreaUnits = 10, .POW = 2, .SL = 20, .ST = 150, .FT = 2, .AI = 0.5,
            .Zmin = 10, .Zmax = 200, .PI = 1.5, .R = 0.5, .DIV = 0.5, .TL = 1, .GL = 5, .AA = 0.1, .BB = 0.2, .RainFile = "", .EvapFile = ""}
        ' The irrigation values are strings, as the window holds them; PAW, AD, CD and WP are read
        ' back later to compute the level lines.
        Dim objIM As New SMWBM_IM_InputParams With {.PAW = "100", .AD = "60", .CD = "50", .WP = "20", .PAR = "20", .AppD = "4",
            .RT = "5", .irrStart = "Oct", .irrEnd = "Mar", .Kc = "1", .EFF = "0.8", .KcType = "FIX"}
        ' The two overloads fill the soil-moisture fields and the irrigation fields; both are
        ' needed before the project looks complete.
        doc.frmInput.SetFormValues(objIn)
        doc.frmInput.SetFormValues(objIM)
        CType(Member(doc.frmInput, "txtboxRainFile"), TextBox).Text = Path.Combine(strDir, "rain.csv")
        CType(Member(doc.frmInput, "txtboxEvapFile"), TextBox).Text = Path.Combine(strDir, "evap.csv")
        ' The results file name is derived from this project name, giving p1_Zenvirix_Out.csv in
        ' the same folder.
        doc.strProjFileName = Path.Combine(strDir, "p1.wbmi")

        ' The same soil and irrigation values as the window's, run by the irrigation model.
        Dim objModel As SMWBM_IM.clsSMWBM_IM = ModelTests.NewIrrigationModel(strDir, New Date(2004, 12, 31))
        ' Every callback passed answers True, so the run is not stopped by any prompt; a False
        ' result fails here instead of later when the output is read.
        Assert.True(objModel.Process(Nothing, Function(a, b) True, Function(s) True, Function(s) True, False, -1, False))
        ' The irrigation values are returned so a caller can recompute the deficit and
        ' wilting-point levels from them.
        Return objIM
    End Function

    ''' <summary>A MainWindow whose project has a run's results, read by Output > Create Output.</summary>
    Private Shared Function MainWindowWithResults(ByVal strDir As String) As MainWindow
        ' The window is never shown; its handlers still run because PerformClick raises Click
        ' directly. The caller owns the window and must dispose it.
        Dim frmMain As New MainWindow
        SetUpProjectWithResults(GuiTests.GetDocument(frmMain), strDir)
        CType(Member(frmMain, "MenuOutputCreateOutput"), MenuItem).PerformClick()
        Return frmMain
    End Function

    <Fact>
    Public Sub CreateOutputFillsTheTimeSeriesGraphFromTheRunsResultsAndResetOutputEmptiesIt()
        ' Every data-backed test gets its folder this way, and the project and its results are
        ' written into it.
        Dim strDir As String = ModelTests.DataFolder()
        ' ModalAnswers is opened before the window and disposed after it, so the dialogs raised
        ' while the window is built or closed are still answered.
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                Dim objIM As SMWBM_IM_InputParams = SetUpProjectWithResults(doc, strDir)
                ' Create Output reads the results file written by the run above into the graph
                ' window's series.
                CType(Member(frmMain, "MenuOutputCreateOutput"), MenuItem).PerformClick()

                Dim frmGraph As frmTimeSeriesGraph = GraphWindow(doc)
                Dim objNatural As FastLine = CType(Member(frmGraph, "TSFastLineSimulated"), FastLine)
                Dim objIrrigated As FastLine = CType(Member(frmGraph, "TSFastLineSimulatedZenvirix"), FastLine)
                Dim objIrrigation As Series = CType(Member(frmGraph, "TSVolumeDailyIrrigation"), Series)
                ' Date, ..., irrigation (3), ..., SMC irrigated (5), ..., GW flow (14), att. runoff (15), SMC natural (16).
                Dim arrRows()() As String = File.ReadAllLines(Path.Combine(strDir, "p1_Zenvirix_Out.csv")).Skip(1).Select(Function(s) s.Split(","c)).ToArray()
                ' The value is parsed as Single and widened, matching the precision the graph
                ' holds; the comparisons below are to 4 decimal places.
                Dim fnValue As Func(Of Integer, Integer, Double) = Function(i, nCol) Single.Parse(arrRows(i)(nCol), CultureInfo.InvariantCulture)
                ' Each series has one point per results row, none dropped or added.
                Assert.Equal(arrRows.Length, objNatural.YValues.Count)
                Assert.Equal(arrRows.Length, objIrrigated.YValues.Count)
                Assert.Equal(arrRows.Length, objIrrigation.YValues.Count)
                For i As Integer = 0 To arrRows.Length - 1
                    ' X values are OLE Automation dates, so the file's dd/MM/yyyy text is
                    ' converted the same way before comparing.
                    Assert.Equal(Date.ParseExact(arrRows(i)(0), "dd/MM/yyyy", CultureInfo.InvariantCulture).ToOADate(), objNatural.XValues(i))
                    Assert.Equal(fnValue(i, 16), objNatural.YValues(i), 4)
                    Assert.Equal(fnValue(i, 5), objIrrigated.YValues(i), 4)
                    Assert.Equal(fnValue(i, 3), objIrrigation.YValues(i), 4)
                Next
                ' The deficit and wilting-point levels, in mm above the soil's capacity less PAW, span the run.
                Dim sngBase As Single = CSng(CType(Member(doc.frmInput, "txtboxST2"), TextBox).Text) - CSng(objIM.PAW)
                For Each objLevel In {New With {.strSeries = "TSFastLineAllowableDeficit", .strPercent = objIM.AD},
                                      New With {.strSeries = "TSFastLineCriticalDeficit", .strPercent = objIM.CD},
                                      New With {.strSeries = "TSFastLineWiltingPoint", .strPercent = objIM.WP}}
                    Dim objLine As Series = CType(Member(frmGraph, objLevel.strSeries), Series)
                    ' Each level line has just two points, at the first and last dates of the
                    ' natural soil-moisture series.
                    Assert.Equal({objNatural.XValues(0), objNatural.XValues(arrRows.Length - 1)}, {objLine.XValues(0), objLine.XValues(1)})
                    Dim dblLevel As Double = sngBase + CSng(objLevel.strPercent) / 100 * CSng(objIM.PAW)
                    Assert.Equal({dblLevel, dblLevel}, {objLine.YValues(0), objLine.YValues(1)})
                Next
                ' The period's flow statistics: the daily flow is GW flow plus attenuated runoff, from the first whole day.
                Dim arrFlow = Enumerable.Range(1, arrRows.Length - 1).Select(Function(i) CSng(fnValue(i, 14) + fnValue(i, 15))).ToList()
                ' CSng above matches the Single statistics, so max and min agree to 4 decimal
                ' places.
                Assert.Equal(arrFlow.Max(), doc.resultsSimulatedFlow.Stats.sngMaxFlow, 4)
                Assert.Equal(arrFlow.Min(), doc.resultsSimulatedFlow.Stats.sngMinFlow, 4)
                ' The graph draws both soil-moisture lines.
                Dim objChart As TChart = GraphChart(frmGraph)
                ' More than 200 matching pixels shows the line is really drawn, not just loaded
                ' with data, with room for edge pixels that blend.
                Assert.True(Pixels(objChart, objNatural.LinePen.Color) > 200)
                Assert.True(Pixels(objChart, objIrrigated.LinePen.Color) > 200)

                ' The run window's Reset Output empties the graph.
                ModalAnswers.Click(doc.frmRun.btnResetOutput)
                ' Counts are never negative, so a zero sum proves all three series are empty.
                Assert.Equal(0, objNatural.YValues.Count + objIrrigated.YValues.Count + objIrrigation.YValues.Count)
                ' No pixels of the line's colour remain once the chart is redrawn empty.
                Assert.Equal(0, Pixels(objChart, objNatural.LinePen.Color))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreateOutputWithoutAResultsFileGivesItsMessage()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                ' No results file exists beside this project name, which is the case the message
                ' covers.
                doc.strProjFileName = Path.Combine(strDir, "none.wbmi")
                ' Messages raised while the window was built are cleared, so only Create Output's
                ' message is compared.
                objAnswers.Messages.Clear()
                ModalAnswers.Click(doc.frmRun.btnCreateOutput)
                ' Exactly one message, with this exact text, is expected.
                Assert.Equal({"No raw output file could be found. Re-run the SMWBM model before attempting to re-create the output results."}, objAnswers.Messages)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreateOutputFromAResultsFileWithoutDataGivesItsMessageAndLeavesTheGraphEmpty()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                SetUpProjectWithResults(doc, strDir)
                Dim strResults As String = Path.Combine(strDir, "p1_Zenvirix_Out.csv")
                ' Only the header line is kept, so the file exists but holds no data rows.
                File.WriteAllLines(strResults, File.ReadAllLines(strResults).Take(1))
                objAnswers.Messages.Clear()
                CType(Member(frmMain, "MenuOutputCreateOutput"), MenuItem).PerformClick()
                ' One message, and no statistics or graph from a read that failed.
                Assert.Single(objAnswers.Messages)
                Assert.Equal(0, CType(Member(GraphWindow(doc), "TSFastLineSimulated"), Series).YValues.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OutputOptionsAreKeptInTheRegistryAndReadBackAtTheNextStart()
        Dim strDir As String = ModelTests.DataFolder()
        ' Declared outside the first window so it outlives it; the assertions below show the
        ' document updates this same object in place.
        Dim objKept As docSMWBMOutput.clsOutputOptions
        Dim colNatural As Color
        Using objAnswers As New ModalAnswers
            Using frmMain As MainWindow = MainWindowWithResults(strDir)
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                Dim frmGraph As frmTimeSeriesGraph = GraphWindow(doc)
                objKept = doc.docOutput.OutputOptions

                ' Output > Set Units, choosing the next unit.
                Dim nUnits As Integer = (CInt(objKept.Units) + 1) Mod 5
                ' The action is queued before the click and runs on the dialog once it is shown
                ' modally.
                objAnswers.DialogActions.Enqueue(Sub(frm)
                                                     CType(Member(frm, "cmboUnits"), ComboBox).SelectedIndex = nUnits
                                                     CType(Member(frm, "btnOK"), Button).PerformClick()
                                                 End Sub)
                CType(Member(frmMain, "MenuOutputSetUnits"), MenuItem).PerformClick()
                Assert.Equal(nUnits, CInt(objKept.Units))
                ' The document's unit text is looked up by the same index in the option's unit
                ' table.
                Assert.Equal(objKept.UnitsText.strUnits(nUnits), doc.docOutput.GetUnitsString())
                ' The simulated factor turns ML/day over the model's area (10) into the chosen unit.
                Dim arrPerMLPerDay() As Double = {1000000.0 / 86400, 1000000.0, 1000.0 / 86400, 1000.0, 1.0}
                ' For unit 0 the factor is 1000000 / 86400, about 11.574, times area 10, about
                ' 115.74.
                Assert.Equal(arrPerMLPerDay(nUnits) * doc.GetModelArea(), doc.docOutput.GetSimUnitConversionFactor(), 6)

                ' Plot Data from the graph's menu opens on the traces chosen; Surface Runoff is turned over.
                Dim bRunoff As Boolean = objKept.Traces.bSurfaceRunoff, bShown As Boolean = Not bRunoff
                objAnswers.DialogActions.Enqueue(Sub(frm)
                                                     Dim chkRunoff As CheckBox = CType(Member(frm, "chkSurfaceRunoff"), CheckBox)
                                                     bShown = chkRunoff.Checked
                                                     chkRunoff.Checked = Not bShown
                                                     CType(Member(frm, "btnOK"), Button).PerformClick()
                                                 End Sub)
                ChartMenuItem(frmGraph, "&Plot Data").PerformClick()
                Assert.Equal(bRunoff, bShown)
                Assert.Equal(Not bRunoff, objKept.Traces.bSurfaceRunoff)

                ' Output > Overlap Data Only: the menu shows the option as it opens, and a click turns it over.
                Dim bOverlap As Boolean = objKept.sDataPeriod.bOverlapDataOnly
                Dim mnuOverlap As MenuItem = CType(Member(frmMain, "MenuOutputOverlapDataOnly"), MenuItem)
                ' The menu's check marks are refreshed on popup, so the popup is raised before
                ' reading Checked.
                Raise(Member(frmMain, "MenuOutput"), "OnPopup", EventArgs.Empty)
                Assert.Equal(bOverlap, mnuOverlap.Checked)
                mnuOverlap.PerformClick()
                Assert.Equal(Not bOverlap, objKept.sDataPeriod.bOverlapDataOnly)
                Assert.Equal(Not bOverlap, mnuOverlap.Checked)

                ' Switch Trace Colours from the graph's menu swaps the soil-moisture line's colour.
                Dim bSwitch As Boolean = objKept.bSwitchTraceColours
                Dim objNatural As FastLine = CType(Member(frmGraph, "TSFastLineSimulated"), FastLine)
                Dim colBefore As Color = objNatural.LinePen.Color
                ' The chart's menu is popped up first, as a right-click would, before its item is
                ' clicked.
                Raise(GraphChart(frmGraph).ContextMenu, "OnPopup", EventArgs.Empty)
                ChartMenuItem(frmGraph, "Switch Trace Colours").PerformClick()
                Assert.Equal(Not bSwitch, objKept.bSwitchTraceColours)
                Assert.NotEqual(colBefore, objNatural.LinePen.Color)
                ' The colour after the switch is kept to compare with what the next window reads
                ' back.
                colNatural = objNatural.LinePen.Color
            End Using

            ' A fresh window builds its options from the registry, so each value compared here
            ' must have been saved by the first window.
            Using frmMain As New MainWindow
                Dim objRead As docSMWBMOutput.clsOutputOptions = GuiTests.GetDocument(frmMain).docOutput.OutputOptions
                Assert.Equal(objKept.Units, objRead.Units)
                Assert.Equal(objKept.strFlowUnits, objRead.strFlowUnits)
                Assert.Equal(objKept.Traces, objRead.Traces)
                Assert.Equal(objKept.sDataPeriod.bOverlapDataOnly, objRead.sDataPeriod.bOverlapDataOnly)
                Assert.Equal(objKept.bSwitchTraceColours, objRead.bSwitchTraceColours)
                ' The saved switch setting must also reach the graph line's colour, not only the
                ' option.
                Assert.Equal(colNatural, CType(Member(GraphWindow(GuiTests.GetDocument(frmMain)), "TSFastLineSimulated"), FastLine).LinePen.Color)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MouseWheelZoomsTheGraphTowardThePointerAndTheContextMenuThatFollowsAScrollShowsNothing()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As MainWindow = MainWindowWithResults(strDir)
                Dim frmGraph As frmTimeSeriesGraph = GraphWindow(GuiTests.GetDocument(frmMain))
                Dim objChart As TChart = GraphChart(frmGraph)
                ' The count is discarded; the drawing gives the axes the pixel positions the wheel
                ' handler reads.
                Pixels(objChart, Color.Empty) ' drawn once, so the axes have their places
                Dim objBottom As Axis = objChart.Axes.Bottom
                Dim dblMin As Double = objBottom.Minimum, dblMax As Double = objBottom.Maximum

                ' One notch forward, three quarters along the time axis.
                Dim nX As Integer = objBottom.IStartPos + objBottom.IAxisSize * 3 \ 4
                ' A delta of 120 is one wheel notch; positive zooms in.
                Raise(objChart, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, nX, objChart.Height \ 2, 120))
                ' Zooming in narrows the axis range.
                Assert.True(objBottom.Maximum - objBottom.Minimum < dblMax - dblMin)
                ' The centre moves right because the pointer is right of centre, so the zoom goes
                ' toward the pointer.
                Assert.True((objBottom.Minimum + objBottom.Maximum) / 2 > (dblMin + dblMax) / 2)

                ' The zoom scrolled the axes, so the next context menu shows no items; the one after shows them all.
                Dim mnuContext As ContextMenu = objChart.ContextMenu
                ' The first popup after a scroll hides every item, so a right-drag scroll does not
                ' also open the menu.
                Raise(mnuContext, "OnPopup", EventArgs.Empty)
                Assert.DoesNotContain(mnuContext.MenuItems.Cast(Of MenuItem)(), Function(m) m.Visible)
                ' The second popup shows every item again, so only one menu is hidden.
                Raise(mnuContext, "OnPopup", EventArgs.Empty)
                Assert.All(mnuContext.MenuItems.Cast(Of MenuItem)(), Sub(m) Assert.True(m.Visible))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ZoomingOutLeavesNoValueAxisBelowZeroOnceTheGraphIsDrawn()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As MainWindow = MainWindowWithResults(strDir)
                Dim objChart As TChart = GraphChart(GraphWindow(GuiTests.GetDocument(frmMain)))
                Pixels(objChart, Color.Empty) ' drawn once, so the axes have their places
                Dim objLeft As Axis = objChart.Axes.Left
                ' -240 is two notches back, with the pointer halfway up the left axis, which zooms
                ' out.
                Raise(objChart, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, objChart.Width \ 2, objLeft.IStartPos + objLeft.IAxisSize \ 2, -240))
                ' Right after the zoom both value axes reach below zero; the clamp comes with the
                ' next drawing.
                Assert.True(objLeft.Minimum < 0 And objChart.Axes.Right.Minimum < 0)
                ' Redrawing brings both minima back to exactly zero.
                Pixels(objChart, Color.Empty)
                Assert.Equal(0.0, objLeft.Minimum)
                Assert.Equal(0.0, objChart.Axes.Right.Minimum)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ResizingTheGraphWindowResizesItsChartAlike()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim frmGraph As frmTimeSeriesGraph = GraphWindow(GuiTests.GetDocument(frmMain))
                Dim objChart As TChart = GraphChart(frmGraph)
                Dim szChart As Size = objChart.Size
                ' The chart grows by the same width and height as the window, so it follows every
                ' resize.
                frmGraph.Size += New Size(100, 50)
                Assert.Equal(szChart + New Size(100, 50), objChart.Size)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GraphMenuCopiesTheGraphToTheClipboardAndPreviewsItsPrintout()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As MainWindow = MainWindowWithResults(strDir)
                Dim frmGraph As frmTimeSeriesGraph = GraphWindow(GuiTests.GetDocument(frmMain))
                ' The clipboard is cleared first so ContainsImage proves the copy put an image
                ' there.
                Clipboard.Clear()
                CType(Member(frmGraph, "MenuEditCopy"), MenuItem).PerformClick()
                Assert.True(Clipboard.ContainsImage())

                Dim dlgPreview As PrintPreviewDialog = Nothing
                objAnswers.DialogActions.Enqueue(Sub(frm)
                                                     dlgPreview = TryCast(frm, PrintPreviewDialog)
                                                     ' Closing the preview ends its modal loop so
                                                     ' PerformClick returns.
                                                     frm.Close()
                                                 End Sub)
                CType(Member(frmGraph, "MenuFilePrintPreview"), MenuItem).PerformClick()
                ' The preview must have been the dialog opened and must carry a print document.
                Assert.NotNull(dlgPreview)
                Assert.NotNull(dlgPreview.Document)

                ' The main window's Print, Preview and Copy wait for a graph window to be active.
                frmMain.UpdateEnableTeeChartButtons()
                For Each strItem As String In {"MenuItemPrint", "MenuItemPreview", "MenuEditCopy"}
                    Assert.False(CType(Member(frmMain, strItem), MenuItem).Enabled)
                Next
                Assert.False(CType(Member(frmMain, "PrintButton"), ToolBarButton).Enabled)
                Assert.False(CType(Member(frmMain, "PreviewButton"), ToolBarButton).Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WindowMenuCascadesTheWindowsAndRestoresTheirDefaultPlaces()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                Dim frmGraph As Form = GraphWindow(doc)
                CType(Member(frmMain, "MenuWinRestore"), MenuItem).PerformClick()
                ' Restore gives fixed default places: the main window, the input window at the top
                ' left, the run window below it and the graph window at the right.
                Assert.Equal(New Rectangle(0, 0, 1172, 1036), frmMain.Bounds)
                Assert.Equal(New Point(0, 0), doc.frmInput.Location)
                Assert.Equal(New Point(0, 340), doc.frmRun.Location)
                Assert.Equal(New Rectangle(600, 0, 552, 339), frmGraph.Bounds)

                CType(Member(frmMain, "MenuItemCascade"), MenuItem).PerformClick()
                Dim arrPlaces = frmMain.MdiChildren.Select(Function(f) f.Location).ToList()
                ' Cascade gives the three child windows three different places.
                Assert.Equal(3, arrPlaces.Distinct().Count())
                ' Each child is offset equally across and down, so its X equals its Y.
                Assert.All(arrPlaces, Sub(p) Assert.Equal(p.X, p.Y))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WindowPlacesAreKeptInTheRegistryAndRestoredAtTheNextStart()
        Dim rectGraph As Rectangle, ptInput As Point, ptMain As Point
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                ' Each place is moved by an odd offset so it differs from the default places a new
                ' window would otherwise take.
                frmMain.Location += New Size(7, 9)
                doc.frmInput.Location += New Size(11, 13)
                GraphWindow(doc).Bounds = New Rectangle(GraphWindow(doc).Location + New Size(17, 19), GraphWindow(doc).Size + New Size(23, 29))
                ptMain = frmMain.Location
                ptInput = doc.frmInput.Location
                rectGraph = GraphWindow(doc).Bounds
            End Using
            ' The second window must read back exactly what the first saved when it was disposed.
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                Assert.Equal(ptMain, frmMain.Location)
                Assert.Equal(ptInput, doc.frmInput.Location)
                Assert.Equal(rectGraph, GraphWindow(doc).Bounds)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ViewMenuHidesAndShowsTheToolbarAndStatusBarAndTheWindowsAreaFollows()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                ' The MDI client fills whatever space the bars leave, so its height shows the
                ' bars' effect.
                Dim ctlClient As MdiClient = frmMain.Controls.OfType(Of MdiClient).Single()
                Dim nHeight As Integer = ctlClient.Height
                For Each objBar In {New With {.strMenu = "MenuItemToolbar", .strBar = "toolbarNormal"},
                                    New With {.strMenu = "MenuItemStatusbar", .strBar = "statusBar1"}}
                    Dim mnuView As MenuItem = CType(Member(frmMain, objBar.strMenu), MenuItem)
                    Dim nBar As Integer = CType(Member(frmMain, objBar.strBar), Control).Height
                    mnuView.PerformClick()
                    Assert.False(mnuView.Checked)
                    ' Hiding a bar grows the client by just that bar's height.
                    Assert.Equal(nHeight + nBar, ctlClient.Height)
                    mnuView.PerformClick()
                    Assert.True(mnuView.Checked)
                    ' Showing it again brings back the first height, so the toggle is reversible.
                    Assert.Equal(nHeight, ctlClient.Height)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarOpenButtonResetsTheOutputEvenWhenTheDialogIsCancelled()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As MainWindow = MainWindowWithResults(strDir)
                Dim objNatural As Series = CType(Member(GraphWindow(GuiTests.GetDocument(frmMain)), "TSFastLineSimulated"), Series)
                Assert.NotEqual(0, objNatural.YValues.Count)
                ' The toolbar reports clicks through OnButtonClick with the button in the event
                ' args, not through the button itself.
                Raise(Member(frmMain, "toolbarNormal"), "OnButtonClick", New ToolBarButtonClickEventArgs(CType(Member(frmMain, "OpenButton"), ToolBarButton)))
                ' The output is emptied even though no project was opened.
                Assert.Equal(0, objNatural.YValues.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub HelpTopicsReportTheMissingHelpFileAndAboutShowsTheVersions()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                objAnswers.Messages.Clear()
                For Each strItem As String In {"MenuHelpContents", "MenuHelpIndex", "MenuHelpSearch"}
                    CType(Member(frmMain, strItem), MenuItem).PerformClick()
                Next
                ' Each of the three help items gives one message.
                Assert.Equal(3, objAnswers.Messages.Count)
                Assert.All(objAnswers.Messages, Sub(s) Assert.Contains("The help file cannot be found", s))

                CType(Member(frmMain, "MenuItemAbout"), MenuItem).PerformClick()
                ' Index 3 is the fourth message, the one About gives after the three help
                ' messages.
                Dim strAbout As String = objAnswers.Messages(3)
                Dim strExe As String = GetType(MainWindow).Assembly.Location
                Assert.StartsWith(frmMain.strAbout, strAbout)
                ' The program's version and its file's last write time appear together, joined by
                ' ", ".
                Assert.Contains(GetType(MainWindow).Assembly.GetName().Version.ToString() & ", " & File.GetLastWriteTime(strExe).ToString(), strAbout)
                Assert.Contains(New SMWBM.clsSMWBM().GetVersion(), strAbout)
                Assert.Contains(New SMWBM_IM.clsSMWBM_IM().GetVersion(), strAbout)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExitAsksOnceToSaveTheChangedProjectAndEndsTheProgram()
        Dim strDir As String = ModelTests.DataFolder()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
                SetUpProjectWithResults(doc, strDir)
                ' An empty project file differs from the window's values, so Exit finds the
                ' project changed and asks to save.
                File.WriteAllText(doc.strProjFileName, "")
                objAnswers.Messages.Clear()
                ' Answering Yes makes the exit write the project over the empty file.
                objAnswers.MessageAnswers.Enqueue(DialogResult.Yes)
                CType(Member(frmMain, "MenuFileExit"), MenuItem).PerformClick()
                ' Application.Exit closes the main window, whose Closing comes back to the exit.
                frmMain.GetType().GetMethod("ClosingMainAppHandler", Flags).Invoke(frmMain, {frmMain, New System.ComponentModel.CancelEventArgs()})

                ' Only one question, even though the exit comes back through the window's Closing.
                Assert.Equal({"Project setting has been changed. Do you want to save the project file?"}, objAnswers.Messages)
                Dim arrSaved() As String = File.ReadAllLines(doc.strProjFileName)
                ' The saved file keeps each value on the line after its key, so IndexOf(key) + 1
                ' gives the value.
                Assert.Equal(Path.Combine(strDir, "rain.csv"), arrSaved(Array.IndexOf(arrSaved, "RainFile") + 1))
                Assert.Equal("100", arrSaved(Array.IndexOf(arrSaved, "PlantAvailableWater") + 1))

                ' The program's end closes the graph window, which its close box only hides.
                Dim eClosing As New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)
                ' With ApplicationExitCall as the reason, the graph window's close must not be
                ' cancelled.
                Raise(GraphWindow(doc), "OnFormClosing", eClosing)
                Assert.False(eClosing.Cancel)

                ' The program's message loop ends: the quit the exit posted ends a loop at once.
                Dim bTimedOut As Boolean = False
                ' The Forms timer ticks only from the running loop, so after 10 seconds it ends
                ' the loop and flags a timeout.
                Dim objLoop As New ApplicationContext
                Using tmrGuard As New Timer With {.Interval = 10000}
                    AddHandler tmrGuard.Tick, Sub()
                                                  bTimedOut = True
                                                  objLoop.ExitThread()
                                              End Sub
                    tmrGuard.Start()
                    ' Application.Run returns at once if the exit posted a quit; otherwise only
                    ' the guard ends it.
                    Application.Run(objLoop)
                End Using
                Assert.False(bTimedOut)
            End Using
        End Using
    End Sub

End Class
