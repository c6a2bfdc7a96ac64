Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports SMWBM_GUI
Imports SMWBM_GUI.NorleNor
Imports Xunit

''' <summary>
''' Projects, input data files, input parameters and the model runs of the GUI, behind the licence
''' check: the main window is made but never shown, and its document and forms are driven through
''' the methods that the menus, toolbar and buttons call.
''' </summary>
Public Class GuiProjectTests

    ''' <summary>A new folder with the daily data and the project p1.wbmi that smwbm_im_cmd wrote.</summary>
    Private Shared Function ProjectFolder() As String
        ' File.Copy without an overwrite flag throws if p1.wbmi is already in the folder, so the
        ' folder must not hold one yet. The source is the data folder beside the running test
        ' assembly, and the copy is what gets opened and saved, so that data file itself is left
        ' unchanged.
        Dim strDir As String = ModelTests.DataFolder()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "p1.wbmi"), Path.Combine(strDir, "p1.wbmi"))
        Return strDir
    End Function

    <Fact>
    Public Sub ProjectOpensIntoTheWindowsAndSavesAsAFileThatOpensTheSame()
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            ' Messages are cleared on return, so the Assert.Empty at the end counts only messages
            ' raised by the steps below.
            Dim doc As docSMWBMMain = OpenProject(objAnswers, frmMain)
            ' Taken from the loaded project so that p2.wbmi is written into the same new folder as
            ' its p1.wbmi.
            Dim strDir As String = Path.GetDirectoryName(doc.strProjFileName)
            Assert.EndsWith(" - p1.wbmi", frmMain.Text)
            Assert.Equal("10", doc.frmInput.txtboxArea.Text)
            Assert.Equal("150", doc.frmInput.txtboxST.Text)
            Assert.Equal("100", doc.frmInput.txtboxPAW.Text)
            Assert.Equal("Oct", doc.frmInput.cbIrrStartMonth.Text)
            Assert.Equal("rain.csv", doc.frmInput.txtboxRainFile.Text)
            ' Only the date part is compared, so any time of day the picker holds does not matter.
            Assert.Equal(New Date(2004, 12, 31), doc.frmRun.dtpEndDate.Value.Date)

            ' File > Save As, after a change in the input window.
            doc.frmInput.txtboxPAW.Text = "90"
            ' With True as its first argument SaveProj asks for a file name, and the queued
            ' strSaved answers that dialog. With False, as at the later calls, it writes to the
            ' current project file.
            Dim strSaved As String = Path.Combine(strDir, "p2.wbmi")
            objAnswers.FileNames.Enqueue(strSaved)
            doc.SaveProj(True, False)
            Assert.EndsWith(" - p2.wbmi", frmMain.Text)
            Dim arrSaved() As String = File.ReadAllLines(strSaved)
            Assert.Equal("90", arrSaved(Array.IndexOf(arrSaved, "PlantAvailableWater") + 1))

            ' File > Close takes the defaults; File > Open of the saved file brings its values back.
            doc.CloseProj()
            Assert.EndsWith(" - New Project", frmMain.Text)
            Assert.Equal("0", doc.frmInput.txtboxArea.Text)
            ' Area comes back as 10 as well as PAW as 90, which shows Save As wrote every value
            ' and not only the changed one.
            doc.ProjLoad(strSaved)
            Assert.Equal("10", doc.frmInput.txtboxArea.Text)
            Assert.Equal("90", doc.frmInput.txtboxPAW.Text)

            ' Reload discards what the window holds now; Save writes only what changed.
            doc.frmInput.txtboxPAW.Text = "80"
            ' ProjReload reads the current file again, so the unsaved 80 gives way to the 90 on
            ' disk.
            doc.ProjReload()
            Assert.Equal("90", doc.frmInput.txtboxPAW.Text)
            ' Write times are compared in UTC. An unchanged time after SaveProj(False, False)
            ' shows that nothing was written, because the reload left nothing changed.
            Dim dtWritten As Date = File.GetLastWriteTimeUtc(strSaved)
            doc.SaveProj(False, False)
            Assert.Equal(dtWritten, File.GetLastWriteTimeUtc(strSaved))
            Assert.Empty(objAnswers.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RainfallButtonChecksTheFileRewritesItAndPutsItIntoTheInputWindow()
        Dim strDir As String = ModelTests.DataFolder()
        Dim strRain As String = Path.Combine(strDir, "myrain.csv")
        ' Jan to Mar 2000 with the 15th of January missing, semicolon separated; the line after the
        ' gap has more fields than the error window has columns.
        File.WriteAllLines(strRain, Enumerable.Range(0, 91).Where(Function(d) d <> 14).Select(Function(d) New Date(2000, 1, 1).AddDays(d).ToString("yyyy-MM-dd") & ";" & (d Mod 7) & If(d = 15, String.Concat(Enumerable.Repeat(";0", 17)), "")))
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
            Dim strPreviewDate As String = Nothing, strVerified As String = Nothing
            Dim arrErrorLines As New List(Of String)
            Dim nSpacerHeight As Integer
            ' The open-file dialog takes its answers from this queue in order, and the two dialog
            ' actions below run for the two forms that open in turn.
            objAnswers.FileNames.Enqueue(strRain)
            ' The preview and verification texts are read after choosing the semicolon, because
            ' with the default delimiter the whole line fails as a date.
            objAnswers.DialogActions.Enqueue(Sub(frm)
                                                 Dim dlg As OpenDataFileDlg = CType(frm, OpenDataFileDlg)
                                                 dlg.rdoSemiColon.Checked = True
                                                 strPreviewDate = dlg.txtboxDateSample.Text
                                                 strVerified = dlg.txtboxDateVerficiation.Text
                                                 dlg.btnOk.PerformClick()
                                             End Sub)
            objAnswers.DialogActions.Enqueue(Sub(frm)
                                                 ' The lines either side of the gap, then a thin spacer row.
                                                 Dim dg As DataGrid = CType(frm.Controls.Find("dgridWholeFile", True)(0), DataGrid)
                                                 For nRow As Integer = 0 To 1
                                                     ' By the expected values, column 0 is the line
                                                     ' number counted from 1 (14 January is the 14th line
                                                     ' and 16 January the 15th), column 1 is the date,
                                                     ' and the last column is the error text, which is
                                                     ' empty for the line before the gap.
                                                     arrErrorLines.Add(dg(nRow, 0) & " " & dg(nRow, 1) & " " & dg(nRow, dg.TableStyles(0).GridColumnStyles.Count - 1))
                                                 Next
                                                 nSpacerHeight = dg.GetCellBounds(2, 0).Height
                                                 ' Setting DialogResult closes the error window as
                                                 ' Cancel.
                                                 frm.DialogResult = DialogResult.Cancel
                                             End Sub)
            ' The queued Yes is the answer to the question that the click raises. With it the file
            ' is rewritten and a backup is made, as the asserts after the click check.
            objAnswers.MessageAnswers.Enqueue(DialogResult.Yes)
            ' Cleared so that Messages.Last() below can only come from this click.
            objAnswers.Messages.Clear()

            ModalAnswers.Click(doc.frmInput.cmdRainFile)

            Assert.Equal("01/01/2000", strPreviewDate)
            Assert.Equal("Success", strVerified)
            Assert.Equal({"14 2000-01-14 ", "15 2000-01-16 Jump in dates"}, arrErrorLines)
            Assert.Equal(5, nSpacerHeight)
            Assert.StartsWith("To guarantee the correct formatting for this rainfall file", objAnswers.Messages.Last())
            ' Rewritten as dd/MM/yyyy dates and values; the original kept as a backup.
            Assert.Equal("31/03/2000,6", File.ReadAllLines(strRain).Last())
            ' The backup keeps all 90 original semicolon lines under the name with _bak before the
            ' extension.
            Assert.Equal(90, File.ReadAllLines(Path.Combine(strDir, "myrain_bak.csv")).Length)
            Assert.Equal("myrain.csv", doc.frmInput.txtboxRainFile.Text)
            ' The project folder is shown with a trailing separator.
            Assert.Equal(strDir & Path.DirectorySeparatorChar, doc.frmInput.txtboxProjFolder.Text)

            ' Chosen again, the rewritten file is read with the layout of its rewrite.
            objAnswers.FileNames.Enqueue(strRain)
            objAnswers.DialogActions.Enqueue(Sub(frm)
                                                 ' No delimiter is chosen this time, yet both the
                                                 ' date and the data pass. The rewrite has
                                                 ' comma-separated dd/MM/yyyy lines, which the dialog
                                                 ' reads without changes.
                                                 strVerified = CType(frm, OpenDataFileDlg).txtboxDateVerficiation.Text & " " & CType(frm, OpenDataFileDlg).txtboxDataVerficiation.Text
                                                 frm.DialogResult = DialogResult.Cancel
                                             End Sub)
            ModalAnswers.Click(doc.frmInput.cmdRainFile)
            Assert.Equal("Success Success", strVerified)
        End Using
    End Sub

    <Fact>
    Public Sub DataFileDialogReadsTheFileAsItsDelimiterAndStartLineSayAndAllowsOkOnlyForADateAndValue()
        Dim strFile As String = Path.Combine(ModelTests.DataFolder(), "semi.csv")
        File.WriteAllLines(strFile, {"Date;Rain", "2000-01-01;1.5", "2000-01-02;0"})
        Using objAnswers As New ModalAnswers
            ' The dialog is built but never shown. Its controls update as properties change, so no
            ' dialog action is needed.
            Dim dlg As New OpenDataFileDlg(New clsDataFile(strFile, clsDataFile.FileDataType.Rain))
            Assert.True(dlg.bInitialisedOK)
            Assert.Equal("Fail", dlg.txtboxDateVerficiation.Text)
            Assert.False(dlg.btnOk.Enabled)

            dlg.rdoSemiColon.Checked = True
            Assert.Equal("Date", dlg.txtboxDateSample.Text)
            dlg.nudStartLine.Value = 2
            Assert.Equal({"01/01/2000", "Success", "1.5", "Success"}, {dlg.txtboxDateSample.Text, dlg.txtboxDateVerficiation.Text, dlg.txtboxDataSample.Text, dlg.txtboxDataVerficiation.Text})
            Assert.True(dlg.btnOk.Enabled)

            ' Data columns count from 1 here, since column 2 held 1.5. Column 3 does not exist in
            ' a two-field line, so verification fails and OK turns off.
            dlg.nudData.Value = 3
            Assert.Equal("Fail", dlg.txtboxDataVerficiation.Text)
            Assert.False(dlg.btnOk.Enabled)
            Assert.Empty(objAnswers.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectFilesMissingShortOrOlderGiveTheirMessagesAndDefaults()
        Dim strDir As String = ProjectFolder()
        Dim arrLines() As String = File.ReadAllLines(Path.Combine(strDir, "p1.wbmi"))
        ' The first 40 lines, which are too few for the loader.
        File.WriteAllLines(Path.Combine(strDir, "short.wbmi"), arrLines.Take(40))
        ' An irrigation module of an earlier version wrote no efficiency factor.
        File.WriteAllLines(Path.Combine(strDir, "older.wbmi"), arrLines.Take(Array.IndexOf(arrLines, "EfficiencyFactor")))
        ' Earlier versions wrote no groundwater lines AA and BB, or no irrigation module.
        Dim nAA As Integer = Array.IndexOf(arrLines, "AA")
        ' Drops four lines from AA on, that is the keyword and value lines of AA and of BB.
        File.WriteAllLines(Path.Combine(strDir, "nogw.wbmi"), arrLines.Take(nAA).Concat(arrLines.Skip(nAA + 4)))
        ' Cut at the irrigation module header, so that header and everything after it are missing.
        File.WriteAllLines(Path.Combine(strDir, "noim.wbmi"), arrLines.Take(Array.IndexOf(arrLines, "IRRIGATION MODULE DATA:")))
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim doc As docSMWBMMain = OpenProject(objAnswers, frmMain)
            ' A failed load leaves a new project with defaults rather than the p1 that was open
            ' before.
            doc.ProjLoad(Path.Combine(strDir, "none.wbmi"))
            Assert.StartsWith("Error, the following project file cannot be found:", objAnswers.Messages.Last())
            Assert.EndsWith(" - New Project", frmMain.Text)
            Assert.Equal("0", doc.frmInput.txtboxArea.Text)

            doc.ProjLoad(Path.Combine(strDir, "short.wbmi"))
            Assert.StartsWith("Error: this project file does not contain enough data.", objAnswers.Messages.Last())
            Assert.EndsWith(" - New Project", frmMain.Text)

            ' Cleared so that the Assert.Empty below judges the older file alone.
            objAnswers.Messages.Clear()
            doc.ProjLoad(Path.Combine(strDir, "older.wbmi"))
            Assert.Empty(objAnswers.Messages)
            Assert.EndsWith(" - older.wbmi", frmMain.Text)
            Assert.Equal("20", doc.frmInput.txtboxWP.Text)
            ' With no EfficiencyFactor line, the field takes "1.0" while the values before it,
            ' such as WP 20, are still read.
            Assert.Equal("1.0", doc.frmInput.txtboxEfficiencyFactor.Text)

            For Each strOld As String In {"nogw.wbmi", "noim.wbmi"}
                doc.ProjLoad(Path.Combine(strDir, strOld))
                Assert.Empty(objAnswers.Messages)
                Assert.EndsWith(" - " & strOld, frmMain.Text)
                ' The end date still loads, so run settings are read even where lines before them
                ' are missing. Messages stay empty from the earlier clear, so every pass checks
                ' that no message was added.
                Assert.Equal(New Date(2004, 12, 31), doc.frmRun.dtpEndDate.Value.Date)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub InputParametersAreCheckedColouredAndGiveTheValuesThatFollowFromThem()
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim frm As frmSMWBMInput = OpenProject(objAnswers, frmMain).frmInput
            ' ST 150, PAW 100: wilting point 20%, critical 50% and allowable 60% deficits in mm.
            Assert.Equal({"70", "100", "110"}, {frm.txtboxWPmm.Text, frm.txtboxCDmm.Text, frm.txtboxADmm.Text})
            Dim bar As Steema.TeeChart.Styles.Series = frm.TChartSMC(0)
            ' The stacked segments add up to ST, 150. They are 50 = ST − PAW, 20 for the wilting
            ' point, 30 up to the critical deficit, 10 up to the allowable deficit, and 40 left to
            ' saturation.
            Assert.Equal({0.0, 50, 20, 30, 10, 40}, Enumerable.Range(0, bar.YValues.Count).Select(Function(n) bar.YValues(n)))
            ' The right axis names the wilting point, the two deficits and saturation at their levels.
            Dim arrLabels = frm.TChartSMC.Axes.Right.Labels.Items
            Assert.Equal({0.0, 70, 100, 110, 150}, arrLabels.Select(Function(l) l.Value))
            Assert.Equal("100% - Saturation", arrLabels.Last().Text)

            ModalAnswers.Enter(frm.txtboxPAW, "80")
            Assert.Equal({"86", "110", "118"}, {frm.txtboxWPmm.Text, frm.txtboxCDmm.Text, frm.txtboxADmm.Text})
            ' The second segment follows PAW: 150 − 80 = 70.
            Assert.Equal(70.0, bar.YValues(1))
            ModalAnswers.Enter(frm.txtboxArea, "20")
            ' Only the area changed, so the new value follows from the area alone.
            Assert.Equal("40000", frm.txtboxQOBS.Text)
            Assert.Empty(objAnswers.Messages)

            ' Out of range values are put right, with a message.
            ModalAnswers.Enter(frm.txtboxR, "3")
            Assert.Equal("1", frm.txtboxR.Text)
            ' Enter runs the box's check, which caps R at 1 and says so in a message.
            Assert.Contains("R value changed from 3 to 1", objAnswers.Messages.Last())
            ModalAnswers.Enter(frm.txtboxCD, "70")
            ' The critical deficit is set to 59, one below the allowable deficit of 60.
            Assert.Equal("59", frm.txtboxCD.Text)
            Assert.EndsWith("Minimum/Critical Deficit value must be less than Allowable Deficit value", objAnswers.Messages.Last())

            ' A wilting point above the critical deficit is marked, and the bar chart shows it is invalid.
            frm.txtboxWP.Text = "65"
            Assert.False(frm.SanityCheckBarChartParams(False))
            ' Colours are compared with ToArgb, because Color equality also compares whether a
            ' colour is named, and Color.White would not equal an unnamed colour with the same
            ' value.
            Assert.Equal(Color.FromArgb(255, 212, 212).ToArgb(), frm.txtboxWP.BackColor.ToArgb())
            Assert.Equal(Color.White.ToArgb(), frm.txtboxPAW.BackColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub MonthlyKcIsChosenByItsButtonAndStoredByTheMonthlyWindow()
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim doc As docSMWBMMain = OpenProject(objAnswers, frmMain)
            doc.frmInput.rbMonthlyKc.Checked = True
            ' The monthly choice turns off the single Kc box and turns on the button for the
            ' monthly window.
            Assert.False(doc.frmInput.txtboxKc.Enabled)
            Assert.True(doc.frmInput.btnMonthlyKc.Enabled)
            objAnswers.DialogActions.Enqueue(Sub(frm)
                                                 Dim dgv As DataGridView = CType(frm, frmKcMonthly).dgvKcMonthly
                                                 For nMonth As Integer = 0 To 11
                                                     ' Month n gets 0.5 + n / 10, so January has 0.5 and
                                                     ' December (n = 11) has 1.6, and each is stored as
                                                     ' text.
                                                     dgv.Rows(nMonth).Cells("Kc").Value = CStr(0.5 + nMonth / 10)
                                                 Next
                                                 CType(frm, frmKcMonthly).btApply.PerformClick()
                                             End Sub)
            ModalAnswers.Click(doc.frmInput.btnMonthlyKc)
            Assert.Equal("1.6", doc.objSWMWBM_IM_InputParams.KcMonthly(11))

            ' With False, the project is saved back to its current file, the copy of p1.wbmi.
            doc.SaveProj(False, False)
            Dim arrSaved() As String = File.ReadAllLines(doc.strProjFileName)
            Assert.Equal("MONTHLY", arrSaved(Array.IndexOf(arrSaved, "CropCoefficientType") + 1))
            ' The first value after the CropCoefficientMonthly keyword is January's 0.5.
            Assert.Equal("0.5", arrSaved(Array.IndexOf(arrSaved, "CropCoefficientMonthly") + 1))
        End Using
    End Sub

    ''' <summary>The document of a main window with the project in a new folder open, and no message left.</summary>
    Private Shared Function OpenProject(ByVal objAnswers As ModalAnswers, ByVal frmMain As MainWindow) As docSMWBMMain
        Dim doc As docSMWBMMain = GuiTests.GetDocument(frmMain)
        ' Each call loads from a new folder, so the output files written by one test never meet
        ' another test's files.
        doc.ProjLoad(Path.Combine(ProjectFolder(), "p1.wbmi"))
        objAnswers.Messages.Clear()
        Return doc
    End Function

    <Fact>
    Public Sub SMWBMRunWritesTheResultsAndReportsOnTheRunWindow()
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim doc As docSMWBMMain = OpenProject(objAnswers, frmMain)
            ' The output name is the project path without its extension plus _Out.csv.
            Dim strOut As String = Path.ChangeExtension(doc.strProjFileName, Nothing) & "_Out.csv"
            doc.RunSMWBMInNewThread()
            ' The run is on another thread, so WaitFor polls the condition. It waits for both the
            ' status and a message, which come separately.
            Assert.True(ModalAnswers.WaitFor(Function() doc.frmRun.lblStatus.Text = "SMWBM Run Complete." AndAlso objAnswers.Messages.Count > 0))
            ' One header line and 1827 daily lines, the five years to 31 December 2004 with their
            ' two leap days.
            Assert.Equal(1 + 1827, File.ReadAllLines(strOut).Length)
            Assert.Equal(100, doc.frmRun.ProgressBar.Value)
            Assert.Contains("SMWBM run finished successfully", doc.frmRun.txtProgress.Text)
            ' The run then makes the output from the irrigation results, which this run has not written.
            Assert.Equal({"No raw output file could be found. Re-run the SMWBM model before attempting to re-create the output results."}, objAnswers.Messages)

            ' Without its rainfall file no run starts.
            File.Delete(strOut)
            doc.frmInput.txtboxRainFile.Text = "none.csv"
            doc.RunSMWBMInNewThread()
            ' The missing file is caught before any thread starts, so the message is there at once
            ' without WaitFor.
            Assert.StartsWith("The rainfall file none.csv does not exist.", objAnswers.Messages.Last())
            Assert.False(File.Exists(strOut))
        End Using
    End Sub

    <Fact>
    Public Sub IrrigationRunReportsItsAmountsAndItsButtonCancelsWhileItRuns()
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim doc As docSMWBMMain = OpenProject(objAnswers, frmMain)
            Dim strBase As String = Path.ChangeExtension(doc.strProjFileName, Nothing)
            doc.frmInput.txtboxEfficiencyFactor.Text = "0.8"
            Dim btnRun As Button = doc.frmRun.btnRunSMWBM_IM
            ' While the run is going, the button reads Cancel, so the same button stops it.
            ModalAnswers.Click(btnRun)
            Assert.Equal("Cancel", btnRun.Text)
            Assert.True(ModalAnswers.WaitFor(Function() btnRun.Text = "Run" AndAlso doc.frmRun.lblStatus.Text.StartsWith("1 in 10")))
            ' Status lines may end in CRLF or LF.
            Dim arrStatus() As String = doc.frmRun.lblStatus.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            ' The eighth space-separated word of the first status line is the amount.
            Dim sngAmount As Single = CSng(arrStatus(0).Split(" "c)(7))
            Assert.Equal("Irrigation Efficiency Factor = 0.8", arrStatus(1))
            ' The second amount is the first divided by the efficiency, to 2 decimals. For
            ' example, 40 / 0.8 = 50.
            Assert.Equal(sngAmount / 0.8!, CSng(arrStatus(2).Split(" "c)(4)), 2)
            Assert.True(sngAmount > 0)
            Assert.Equal(1 + 1827, File.ReadAllLines(strBase & "_Zenvirix_Out.csv").Length)
            Assert.Equal(2 + 5, File.ReadAllLines(strBase & "_IM_Monthly_Out.csv").Length)

            ' Clicked again while the ten-year run is under way, the button cancels it.
            doc.frmRun.dtpEndDate.Value = New Date(2009, 12, 31)
            ModalAnswers.Click(btnRun)
            ' Progress strictly between 0 and 100 means the run has started and not finished.
            Assert.True(ModalAnswers.WaitFor(Function() doc.frmRun.ProgressBar.Value > 0 AndAlso doc.frmRun.ProgressBar.Value < 100))
            ModalAnswers.Click(btnRun)
            Assert.True(ModalAnswers.WaitFor(Function() btnRun.Text = "Run"))
            Assert.Equal("SMWBM IM Run Cancelled.", doc.frmRun.lblStatus.Text)
            ' Fewer lines than one header plus 3653 days (2000 to 2009) show that the run stopped
            ' early.
            Assert.True(File.ReadAllLines(strBase & "_Zenvirix_Out.csv").Length < 1 + 3653)
        End Using
    End Sub

    <Fact>
    Public Sub ParOptimisationPutsTheRateFoundIntoTheInputWindowAndRejectsAnInvertedRange()
        Using objAnswers As New ModalAnswers, frmMain As New MainWindow
            Dim doc As docSMWBMMain = OpenProject(objAnswers, frmMain)
            doc.frmRun.dtpEndDate.Value = New Date(2009, 12, 31)
            doc.frmRun.txtboxParStart.Text = "0.5"
            doc.frmRun.txtboxParEnd.Text = "40"
            doc.frmRun.txtboxTolerance.Text = "30"
            ModalAnswers.Click(doc.frmRun.btnRunSMWBM_IM_OPT)
            Assert.True(ModalAnswers.WaitFor(Function() doc.frmRun.btnRunSMWBM_IM_OPT.Text = "Optimization", 120))
            Assert.StartsWith("Optimisation of PAR value was successful.", doc.frmRun.lblStatus.Text)
            ' The table of every rate tried; the first with no more than 30% of the days below wilting point is taken.
            Dim arrTable() As String = File.ReadAllLines(Path.ChangeExtension(doc.strProjFileName, Nothing) & "_Zenvirix_Opt.csv")
            ' The last line of the table holds the allowed count of days as its second
            ' space-separated word.
            Dim nAllowed As Integer = CInt(arrTable.Last().Split(" "c)(1))
            ' Rows run from after the header to the first blank line. Field 1 is the rate and
            ' field 2 the count of days below wilting point, and the rate taken is from the first
            ' row within the allowed count.
            Dim strFirst As String = arrTable.Skip(1).TakeWhile(Function(l) l <> "").Select(Function(l) l.Split(","c)).First(Function(r) CInt(r(2)) <= nAllowed)(1)
            ' CSng and ToString put the table text into the form the input box shows.
            Assert.Equal(CSng(strFirst).ToString(), doc.frmInput.txtboxPAR.Text)
            Assert.Contains("Optimised PAR is " & doc.frmInput.txtboxPAR.Text & " mm/day", doc.frmRun.lblStatus.Text)

            doc.frmRun.txtboxParStart.Text = "40"
            doc.frmRun.txtboxParEnd.Text = "0.5"
            ' Cleared so that the exact list of messages below holds only this attempt's message.
            objAnswers.Messages.Clear()
            ModalAnswers.Click(doc.frmRun.btnRunSMWBM_IM_OPT)
            ' The wait covers both the button label coming back and the message, which arrive
            ' separately.
            Assert.True(ModalAnswers.WaitFor(Function() doc.frmRun.btnRunSMWBM_IM_OPT.Text = "Optimization" AndAlso objAnswers.Messages.Count > 0))
            Assert.Equal({"Unexpected SMWBM_IM optimization Error: Check your PAR ranges, end value should larger than start value."}, objAnswers.Messages)
            Assert.Equal("Oprimization parameters error!!", doc.frmRun.lblStatus.Text)
        End Using
    End Sub

End Class
