Imports System.IO

Imports SMWBM.Common
Imports SMWBM_GUI.NorleNor.docSMWBMOutput

Namespace NorleNor

Public Class SMWBMResults

    Dim nrmUtils As New nrmUtilsClass

    Public strRunName As String

    Public strLogFileName As String

    Public dateStart As Date
    Public dateEnd As Date

    Public Stats As StatsData
    Public FRE3 As New FRE3Data
    Public MALF As New MALFData
    ''' <summary>
    ''' Indices 0 to 999 form the flow-duration curve: 0 is the minimum, 500 the median and 999 the
    ''' maximum.
    ''' </summary>
    Public arrFlowDurationData(1000) As Single

    ''' <summary>
    ''' arrTimeSeriesData, arrTimeSeriesDates and arrTimeSeriesDT are filled together, one entry per
    ''' record. DT is the step length in days.
    ''' </summary>
    Public arrTimeSeriesData As New ArrayList
    Public arrTimeSeriesDates As New ArrayList
    Public arrTimeSeriesDT As New ArrayList
    Public arrTimeSeriesDailyData As New ArrayList

    Public arrPointData As New ArrayList

    Public arrTimeSeriesSMC As New ArrayList
    Public arrIrrigationDailyData As New ArrayList
    Public arrTimeSeriesSMCZenvirix As New ArrayList

    Public WB As WaterBalance

    Structure StatsData
        Public sngCatchArea As Single
        Public sngMaxFlow As Single
        Public sngMedianFlow As Single
        Public sngMinFlow As Single
        Public sngQ5 As Single
        Public sngMean As Single
        Public sngStdDev As Single
    End Structure

    Structure WaterBalance
        Public sngTotSurfRunoff As Single
        Public sngPercentWaterBalance As Single
        Public sngTotGWFlow As Single
        Public sngTotSoilEvap As Single
        Public sngTotInterception As Single
        Public sngTotRain As Single
        Public sngSoilMoistureStorage As Single
        Public sngGWStorage As Single
        Public sngPondStorage As Single
        Public sngTotPondEvap As Single
    End Structure

    Structure DataPoint
        Public dt As Date
        Public value As Single
    End Structure

    Function ProcessContinuousResults(ByRef strResultFile As String, ByVal nFlowColumn As Integer, ByRef objRunParams As RunParams, ByVal area As Single) As Boolean
        'if nFlowColumn = -1 then assume is SMWBM output.csv file else simple time-series of values in single flow column
        Dim bOutcome As Boolean
        ' Earlier results are cleared even if this read then fails.
        Initialise(objRunParams, area)
        If nFlowColumn = -1 Then
            bOutcome = readSMWBMCSV(strResultFile)
        Else
            bOutcome = readNormalCSV(strResultFile, nFlowColumn)
        End If
        Return bOutcome
    End Function

    Sub ProcessDiscreteResults(ByRef strResultFile As String, ByVal nFlowColumn As Integer, ByRef objRunParams As RunParams, ByVal area As Single)
        'simple time-series of values in single flow column
        Trace.Assert(nFlowColumn > -1)
        Initialise(objRunParams, area)
        readDiscretePointCSV(strResultFile, nFlowColumn)
    End Sub


    ''' <summary>
    ''' Stats values of -1 mark values not yet calculated. WB.sngTotRain starts at -1 and is
    ''' replaced by the first data row of a full model file.
    ''' </summary>
    Sub Initialise(ByRef objRunParams As RunParams, area As Single)

        Stats.sngMean = -1.0!
        Stats.sngCatchArea = area
        Stats.sngMaxFlow = -1.0!
        Stats.sngMedianFlow = -1.0!
        Stats.sngMinFlow = -1.0!
        Stats.sngQ5 = -1.0!
        Stats.sngMean = -1.0!
        Stats.sngStdDev = -1.0!

        'Make sure WB vars are zero'd prior to TotalData analysis
        WB.sngTotSurfRunoff = 0.0
        WB.sngTotGWFlow = 0.0
        WB.sngTotSoilEvap = 0.0
        WB.sngTotInterception = 0.0
        WB.sngTotRain = -1.0
        WB.sngPercentWaterBalance = 0.0
        WB.sngSoilMoistureStorage = 0.0
        WB.sngGWStorage = 0.0
        WB.sngPondStorage = 0.0
        WB.sngTotPondEvap = 0.0

        strRunName = ""
        strLogFileName = objRunParams.strLogFile
        dateStart = Nothing
        dateEnd = Nothing

        FRE3.Clear()
        MALF.Clear()
        Array.Clear(arrFlowDurationData, 0, arrFlowDurationData.Length)
        arrTimeSeriesData.Clear()
        arrTimeSeriesDates.Clear()
        arrTimeSeriesDT.Clear()
        arrTimeSeriesDailyData.Clear()
        arrPointData.Clear()
        arrIrrigationDailyData.Clear()
        arrTimeSeriesSMC.Clear()
        arrTimeSeriesSMCZenvirix.Clear()

    End Sub

    ''' <summary>
    ''' Title line, then one row per day. With exactly 4 columns only date and flow are read.
    ''' Otherwise flow is nInfiltrationToGW plus nGWFlow and the water balance is totalled. On any
    ''' error a message is shown and False is returned.
    ''' </summary>
    Function readSMWBMCSV(ByRef strFile As String) As Boolean
        Dim nColumnCount As Integer
        Dim strErrMsg As String
        Dim bShowErrNumber As Boolean

        Dim objFile As Integer = FileSystem.FreeFile()

        Dim strData As String
        Dim arrData() As String = Nothing
        Dim sngTotalFlowInCMStep, sngFlowInCMStep, sngSoilMoist As Single
        Dim strMethod As String
        Dim i As Integer
        Dim nDate As Integer
        Dim nFlow As Integer
        Dim nPondedFlow As Integer
        Dim nRainData As Integer
        Dim nNewSoilMoist As Integer
        Dim nNewPondStorage As Integer
        Dim nPondEvapData As Integer
        Dim nNewGWStorage As Integer
        Dim nSurfaceRunoff As Integer
        Dim nGWFlow As Integer
        Dim nInfiltrationToGW As Integer
        Dim nInfiltrationToSoilData As Integer
        Dim nSoilEvap As Integer
        Dim nInterception As Integer
        Dim nIrrigationData As Integer
        Dim nNewIrrigationStorage As Integer
        Dim nShift As Integer
        Dim nPondShift As Integer

        On Error GoTo ProcessError

        FileOpen(objFile, strFile, OpenMode.Input)

        'jump over first line (title)
        strData = FileSystem.LineInput(objFile)

        strData = FileSystem.LineInput(objFile)

        arrData = strData.Split(",")

        dateStart = arrData(0)

        ' Rain and storages are not read in this layout, so WB.sngTotRain stays at -1.
        If arrData.GetLength(0) = 4 Then
            'try Source data file (*.smd) layout
            nDate = 0
            nFlow = 1

            sngFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nFlow))

            arrTimeSeriesData.Add(sngFlowInCMStep)
            arrTimeSeriesDates.Add(CDate(arrData(nDate)))

            arrTimeSeriesDT.Add(1)

            While Not FileSystem.EOF(objFile)

                strData = FileSystem.LineInput(objFile)

                ' A blank line or one starting with a comma ends the data; later lines are not
                ' read.
                If (strData = "" Or strData.StartsWith(",")) Then Exit While

                arrData = strData.Split(",")

                sngFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nFlow))

                arrTimeSeriesData.Add(sngFlowInCMStep)

                arrTimeSeriesDates.Add(CDate(arrData(nDate)))

                arrTimeSeriesDT.Add(1)


            End While

            dateEnd = CDate(arrData(0))
            WB.sngSoilMoistureStorage = 0.0
            WB.sngPondStorage = 0.0
            WB.sngGWStorage = 0.0
            WB.sngPercentWaterBalance = 0.0
        Else
            'cast all the values in suitable variables
            Dim nZenvirixOffset As Integer = 0

            ' 15 or more columns carry pond data, shifting later columns by 2. 16 or more also put
            ' irrigation at column 3, shifting from column 3 on by 2. Example: with both, nGWFlow
            ' is column 15 and nNewIrrigationStorage is column 16.
            If arrData.GetLength(0) >= 15 Then
                nPondShift = 2
                If arrData.GetLength(0) >= 16 Then
                    nIrrigationData = 3
                    nZenvirixOffset = 2
                End If
            Else
                nPondShift = 0
            End If

            nDate = 0
            nRainData = 1

            nNewSoilMoist = 3 + nZenvirixOffset
            nSoilEvap = 4 + nZenvirixOffset
            nNewPondStorage = 5 + nZenvirixOffset
            nPondEvapData = 6 + nZenvirixOffset
            nInterception = 6 + nPondShift + nZenvirixOffset
            nInfiltrationToSoilData = 7 + nPondShift + nZenvirixOffset
            nNewGWStorage = 8 + nPondShift + nZenvirixOffset
            nSurfaceRunoff = 9 + nPondShift + nZenvirixOffset
            nInfiltrationToGW = 10 + nPondShift + nZenvirixOffset
            nGWFlow = 11 + nPondShift + nZenvirixOffset
            nNewIrrigationStorage = 12 + nPondShift + nZenvirixOffset

            'cast 1st line data
            sngTotalFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nInfiltrationToGW))
            sngFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nGWFlow))
            sngSoilMoist = nrmUtils.TrimAndRemoveQuotes(arrData(nNewSoilMoist))

            arrTimeSeriesData.Add(sngTotalFlowInCMStep + sngFlowInCMStep)
            arrTimeSeriesDates.Add(CDate(arrData(nDate)))
            arrTimeSeriesDT.Add(1)

            ' With irrigation, arrTimeSeriesSMC takes the nNewIrrigationStorage column and
            ' arrTimeSeriesSMCZenvirix takes nNewSoilMoist. Without it, arrTimeSeriesSMC takes
            ' nNewSoilMoist.
            If nZenvirixOffset <> 0 Then
                arrIrrigationDailyData.Add(CSng(nrmUtils.TrimAndRemoveQuotes(arrData(nIrrigationData))))
                arrTimeSeriesSMC.Add(CSng(nrmUtils.TrimAndRemoveQuotes(arrData(nNewIrrigationStorage))))
                arrTimeSeriesSMCZenvirix.Add(sngSoilMoist)
            Else
                arrTimeSeriesSMC.Add(sngSoilMoist)
            End If

            ' The first row assigns rather than adds, replacing the -1 rain. Storages hold their
            ' opening value until after the loop.
            WB.sngTotRain = nrmUtils.TrimAndRemoveQuotes(arrData(nRainData))
            WB.sngSoilMoistureStorage = nrmUtils.TrimAndRemoveQuotes(arrData(nNewSoilMoist))
            WB.sngPondStorage = nrmUtils.TrimAndRemoveQuotes(arrData(nNewPondStorage))
            WB.sngTotPondEvap = nrmUtils.TrimAndRemoveQuotes(arrData(nPondEvapData))
            WB.sngGWStorage = nrmUtils.TrimAndRemoveQuotes(arrData(nNewGWStorage))
            WB.sngTotSurfRunoff = nrmUtils.TrimAndRemoveQuotes(arrData(nSurfaceRunoff))
            WB.sngTotGWFlow = nrmUtils.TrimAndRemoveQuotes(arrData(nInfiltrationToGW))
            WB.sngTotSoilEvap = nrmUtils.TrimAndRemoveQuotes(arrData(nSoilEvap))
            WB.sngTotInterception = nrmUtils.TrimAndRemoveQuotes(arrData(nInterception))

            While Not FileSystem.EOF(objFile)

                strData = FileSystem.LineInput(objFile)

                If (strData = "" Or strData.StartsWith(",")) Then Exit While

                arrData = strData.Split(",")
                sngTotalFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nInfiltrationToGW))
                sngFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nGWFlow))
                sngSoilMoist = nrmUtils.TrimAndRemoveQuotes(arrData(nNewSoilMoist))

                arrTimeSeriesData.Add(sngTotalFlowInCMStep + sngFlowInCMStep)

                arrTimeSeriesDates.Add(CDate(arrData(nDate)))

                arrTimeSeriesDT.Add(1)

                If nZenvirixOffset <> 0 Then
                    arrIrrigationDailyData.Add(CSng(nrmUtils.TrimAndRemoveQuotes(arrData(nIrrigationData))))
                    arrTimeSeriesSMC.Add(CSng(nrmUtils.TrimAndRemoveQuotes(arrData(nNewIrrigationStorage))))
                    arrTimeSeriesSMCZenvirix.Add(sngSoilMoist)
                Else
                    arrTimeSeriesSMC.Add(sngSoilMoist)
                End If

                WB.sngTotRain += nrmUtils.TrimAndRemoveQuotes(arrData(nRainData))
                WB.sngTotPondEvap += nrmUtils.TrimAndRemoveQuotes(arrData(nPondEvapData))
                WB.sngTotSurfRunoff += nrmUtils.TrimAndRemoveQuotes(arrData(nSurfaceRunoff))
                WB.sngTotGWFlow += sngTotalFlowInCMStep
                WB.sngTotSoilEvap += nrmUtils.TrimAndRemoveQuotes(arrData(nSoilEvap))
                WB.sngTotInterception += nrmUtils.TrimAndRemoveQuotes(arrData(nInterception))

            End While
            ' arrData still holds the last data row, because the ending line is never split.
            dateEnd = CDate(arrData(0))

            'Note that as pond storage is irrelavent anyway, and has a negligable affect on the GW regime, in the case of
            'a non-pond plantation disregard pond storage.
            WB.sngSoilMoistureStorage = nrmUtils.TrimAndRemoveQuotes(arrData(nNewSoilMoist)) - WB.sngSoilMoistureStorage
            ' Storages become the change from the first row to the last.
            WB.sngPondStorage = nrmUtils.TrimAndRemoveQuotes(arrData(nNewPondStorage)) - WB.sngPondStorage
            WB.sngGWStorage = nrmUtils.TrimAndRemoveQuotes(arrData(nNewGWStorage)) - WB.sngGWStorage

            ' Without pond columns, nPondEvapData and nInterception both point at column 6, so the
            ' pond values read are not pond data and are zeroed.
            If nPondShift = 0 Then
                WB.sngPondStorage = 0.0
                WB.sngTotPondEvap = 0.0
            End If

            ' Outputs plus storage changes as a percentage of rain. Example: 950 against 1000 of
            ' rain gives 95. Zero rain gives a non-finite Single rather than an error.
            WB.sngPercentWaterBalance = (WB.sngSoilMoistureStorage + WB.sngGWStorage + WB.sngPondStorage _
                                         + WB.sngTotSurfRunoff + WB.sngTotGWFlow + WB.sngTotInterception _
                                         + WB.sngTotPondEvap + WB.sngTotSoilEvap) * 100 / WB.sngTotRain
        End If

        FileClose(objFile)

        strMethod = "readSMWBMCSV.Full record"
        ' Reached only on success. After an error the lists keep the rows read so far and no daily
        ' series is built.
        ConvertTimeSeriesDataToLumpedDailyData(strMethod)

        Return True

ProcessError:
        bShowErrNumber = True

        Select Case Err.Number
            Case 62 'Input past end of file
                strErrMsg = "The results data file may be corrupt or empty.  Re-run the SMWBM Irrigation model before attempting to re-create the output results."
                ' Only this case leaves the error number and description out of the message; False
                ' is still returned.
                bShowErrNumber = False
            Case 75 'File in use
                strErrMsg = "Close the file in use and retry."
            Case Else 'Unexpected error
                strErrMsg = "This error was unexpected, so unless there is an obvious solution, you are advised to restart the application" & strErrMsg
        End Select

        If bShowErrNumber Then strErrMsg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbNewLine & vbNewLine & strErrMsg

        MsgBox(strErrMsg, MsgBoxStyle.OkOnly, "Error")
        FileClose(objFile)

        Return False

    End Function

    ''' <summary>
    ''' The step length of each row is its gap in days from the previous row; the first row takes 1.
    ''' </summary>
    Function readNormalCSV(ByRef strFile As String, ByVal nFlowColumn As Integer) As Boolean
        Dim strData As String
        Dim strMsg As String

        Dim objFile As Integer = FileSystem.FreeFile()

        Dim sngTotalFlowInCMStep As Single
        Dim arrData() As String = Nothing
        Dim dateTemp As Date
        Dim dateLastDate As Date
        Dim strMethod As String
        Dim i As Long

        On Error GoTo ProcessError

        FileOpen(objFile, strFile, OpenMode.Input)

        'jump over first line (title)
        strData = FileSystem.LineInput(objFile)

        strData = FileSystem.LineInput(objFile)

        arrData = strData.Split(",")

        dateStart = arrData(0)

        sngTotalFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nFlowColumn))
        arrTimeSeriesData.Add(sngTotalFlowInCMStep)

        dateTemp = CDate(arrData(0))
        arrTimeSeriesDates.Add(dateTemp)

        arrTimeSeriesDT.Add(1)
        dateLastDate = dateTemp

        i = 0L

        While Not FileSystem.EOF(objFile)

            strData = FileSystem.LineInput(objFile)

            If (strData = "" Or strData.StartsWith(",")) Then Exit While

            arrData = strData.Split(",")

            sngTotalFlowInCMStep = nrmUtils.TrimAndRemoveQuotes(arrData(nFlowColumn))
            arrTimeSeriesData.Add(sngTotalFlowInCMStep)

            dateTemp = CDate(arrData(0))
            arrTimeSeriesDates.Add(dateTemp)

            ' Example: rows 6 hours apart give 0.25.
            arrTimeSeriesDT.Add(dateTemp.Subtract(dateLastDate).TotalDays)
            dateLastDate = dateTemp

            i += 1L

        End While

        dateEnd = CDate(arrData(0))

        FileClose(objFile)

        strMethod = "readNormalCSV"
        ConvertTimeSeriesDataToLumpedDailyData(strMethod)

        Return True

ProcessError:
        Select Case Err.Number
            Case 75 'File in use
                strMsg = "Close the file in use and retry."
            Case Else 'Unexpected error
                strMsg = "This error was unexpected, so unless there is an obvious solution, you are advised to restart the application" & strMsg
        End Select

        strMsg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCr & strMsg
        MsgBox(strMsg, MsgBoxStyle.OkOnly, "Error")

        FileClose(objFile)

        Return False

    End Function

    ''' <summary>
    ''' Turns each record into an amount (value × step length in days) and totals it per calendar
    ''' day. A step that crosses midnight is split between the two days.
    ''' </summary>
    Private Sub ConvertTimeSeriesDataToLumpedDailyData(ByVal strSender As String)
        ' Rounds dateStart up to the next midnight and leaves an exact midnight unchanged.
        ' Example: 5 March 06:00 gives 6 March 00:00. A start up to about 86 seconds past midnight
        ' stays on that day.
        Dim dateModelStart As Date = dateStart.AddDays(0.999).Date
        Dim i As Integer
        Dim sngTotalDailyValue As Single = 0.0
        Dim sngValueDT As Single = 0.0

        For i = 0 To arrTimeSeriesDates.Count - 1
            If (CDate(arrTimeSeriesDates(i)).Subtract(dateModelStart).TotalDays < 0) Then
                'not to next day yet
                sngTotalDailyValue += CSng(arrTimeSeriesData(i)) * CSng(arrTimeSeriesDT(i))
            Else
                ' This is the part of the step that falls before the boundary. Example: a record
                ' with DT 1 stamped 06:00 past the boundary is 0.25 days over, so 0.75 × value
                ' closes the day and 0.25 × value opens the next. A record stamped exactly on the
                ' boundary goes wholly to the day it closes.
                sngValueDT = CSng(arrTimeSeriesDT(i)) - CDate(arrTimeSeriesDates(i)).Subtract(dateModelStart).TotalDays
                sngTotalDailyValue += CSng(arrTimeSeriesData(i)) * sngValueDT
                arrTimeSeriesDailyData.Add(sngTotalDailyValue)

                dateModelStart = dateModelStart.AddDays(1)
                sngTotalDailyValue = CSng(arrTimeSeriesData(i)) * (CSng(arrTimeSeriesDT(i)) - sngValueDT)
            End If
        Next i

        'assume first day is 1st full day
        If (arrTimeSeriesDailyData.Count > 0) Then
            ' The first total covers time up to the rounded start, so after this removal index 0
            ' is the first full day.
            arrTimeSeriesDailyData.RemoveAt(0)
        End If

    End Sub

    ''' <summary>
    ''' Points are kept as read, with no daily lumping. Every line after the title is data.
    ''' </summary>
    Function readDiscretePointCSV(ByRef strFile As String, ByVal nFlowColumn As Integer) As Boolean
        Dim strData As String
        Dim strMsg As String

        Dim objFile As Integer = FileSystem.FreeFile()

        Dim sngTotalFlowInCMStep As Single
        Dim arrData() As String = Nothing

        Dim newDataPoint As New DataPoint

        On Error GoTo ProcessError

        FileOpen(objFile, strFile, OpenMode.Input)

        'jump over first line (title)
        strData = FileSystem.LineInput(objFile)

        While Not FileSystem.EOF(objFile)

            strData = FileSystem.LineInput(objFile)

            If (strData = "" Or strData.StartsWith(",")) Then Exit While

            arrData = strData.Split(",")

            newDataPoint.dt = CDate(arrData(0))
            newDataPoint.value = nrmUtils.TrimAndRemoveQuotes(arrData(nFlowColumn))
            ' DataPoint is a structure, so Add stores a boxed copy and reusing newDataPoint leaves
            ' earlier entries unchanged.
            arrPointData.Add(newDataPoint)

        End While

        ' A file with no data rows fails here and returns False through the error handler.
        dateStart = CType(arrPointData(0), DataPoint).dt
        ' newDataPoint still holds the last row read.
        dateEnd = newDataPoint.dt

        FileClose(objFile)

        Return True

ProcessError:
        Select Case Err.Number
            Case 13 ' Type Mismatch
                strMsg = "In the Measured Flow File, check that all the dates are in a standard date format (not a single value) and flow values are all numerals."
            Case 75 'File in use
                strMsg = "Close the file in use and retry."
            Case Else 'Unexpected error
                strMsg = "This error was unexpected, so unless there is an obvious solution, you are advised to restart the application" & strMsg
        End Select

        strMsg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbNewLine & vbNewLine & strMsg

        MsgBox(strMsg, MsgBoxStyle.OkOnly, "Error")
        FileClose(objFile)

        Return False

    End Function

    ''' <summary>
    ''' sDataPeriod.bNoDataOverlap is written here and read by CalcStats.
    ''' </summary>
    Function GetStatsAndFlowDuration(ByRef objRunParams As RunParams, ByVal bSimulatedData As Boolean, ByRef sDataPeriod As clsOutputOptions.DataPeriod) As String
        Dim arrSortedTimeSeriesData As New ArrayList
        Dim nDataCount As Integer

        'need to make a copy because can't sort if the original has an 'arrList' data type (although can cast to arrays of any single-value supported data type e.g. integer)
        arrSortedTimeSeriesData = arrTimeSeriesDailyData.Clone

        If sDataPeriod.bOverlapDataOnly Then
            ' A start after the end means no overlap. Only simulated data shows the message and
            ' sets bNoDataOverlap, and the whole record is then used.
            If sDataPeriod.dtStart > sDataPeriod.dtEnd Then
                If bSimulatedData Then
                    MsgBox("The measured/simulated data do not overlap, so the option to base the flow-duration curves and stats on the overlap data only has been ignored.", vbExclamation, "No Overlap Data")
                    sDataPeriod.bNoDataOverlap = True
                End If
            Else
                Dim nOffsetFromStart As Integer
                Dim nTotalDays As Integer
                Dim tsOffsetFromStart As TimeSpan
                Dim dtOffsetFromStart As Date

                'get offset from start of dataset
                If (sDataPeriod.dtStart > dateStart) Then
                    dtOffsetFromStart = sDataPeriod.dtStart.AddDays(0.999)
                    dtOffsetFromStart = dtOffsetFromStart.Date
                    tsOffsetFromStart = dtOffsetFromStart.Subtract(dateStart.AddDays(0.999).Date)
                Else
                    dtOffsetFromStart = dateStart.AddDays(0.999)
                    dtOffsetFromStart = dtOffsetFromStart.Date
                    tsOffsetFromStart = dtOffsetFromStart.Subtract(sDataPeriod.dtStart.AddDays(0.999).Date)
                End If

                ' Minus one matches the daily list, whose first total was dropped. Example: day
                ' starts 9 days apart drop 8 leading values.
                nOffsetFromStart = tsOffsetFromStart.Days - 1
                If nOffsetFromStart < 0 Then nOffsetFromStart = 0

                'get total number of days
                tsOffsetFromStart = sDataPeriod.dtEnd.Subtract(sDataPeriod.dtStart)
                ' Inclusive count. Example: 1 January to 31 December 2001 gives 365.
                nTotalDays = tsOffsetFromStart.Days + 1

                'remove array beginning leading up to overlap datastart date
                arrSortedTimeSeriesData.RemoveRange(0, nOffsetFromStart)

                'remove end leading up to overlap dataend date
                nTotalDays = System.Math.Min(nTotalDays, arrSortedTimeSeriesData.Count)
                ' nTotalDays was clamped to the list length, so this call stays in range and
                ' removes nothing when the overlap reaches the end.
                arrSortedTimeSeriesData.RemoveRange(nTotalDays, arrSortedTimeSeriesData.Count - nTotalDays)

                sDataPeriod.bNoDataOverlap = False
            End If
        End If

        ' Sorts the copy; arrTimeSeriesDailyData keeps date order.
        arrSortedTimeSeriesData.Sort()
        CalcFlowDurationValues(arrSortedTimeSeriesData)

        ' Capacity equals Count here only because CalcFlowDurationValues trimmed the list.
        nDataCount = arrSortedTimeSeriesData.Capacity
        Stats.sngMaxFlow = arrSortedTimeSeriesData(nDataCount - 1)
        ' Index 500 of the 0 to 999 curve is the median. FRE3 counts days above three times it.
        ' Example: a median of 2.0 gives a threshold of 6.0.
        Stats.sngMedianFlow = arrFlowDurationData(500)
        Stats.sngMinFlow = arrSortedTimeSeriesData(0)

        FRE3.sngThreshold = Stats.sngMedianFlow * 3.0!

        Return CalcStats(arrSortedTimeSeriesData, objRunParams.bCalcStats, sDataPeriod)

    End Function

    ''' <summary>
    ''' Fills the 1000-point curve from ascending data. Point i sits at position i × n / 999 in the
    ''' list and is interpolated between neighbours.
    ''' </summary>
    Sub CalcFlowDurationValues(ByRef arrSortedTimeSeriesData As ArrayList)
        Dim i As Integer
        Dim sngPos As Single
        Dim nFloor As Integer
        Dim sngRemainder As Single
        Dim sngUpperFlow, sngLowerFlow, sngStep As Single
        Dim nDataCount As Integer

        'resize to eliminate null 'items'
        arrSortedTimeSeriesData.TrimToSize()

        'find size of time-series data
        nDataCount = arrSortedTimeSeriesData.Capacity

        ' Example: n = 1998 gives a step of 2, so point 1 sits at position 2.0. A position of 1.5
        ' would give the value halfway between entries 1 and 2.
        sngStep = (nDataCount / 999.0)
        arrFlowDurationData(0) = arrSortedTimeSeriesData(0)
        arrFlowDurationData(999) = arrSortedTimeSeriesData(nDataCount - 1)

        For i = 1 To 998
            ' Keeps nFloor + 1 inside the list. With fewer than 1000 values, the points that sit
            ' past the last pair of values take the largest value.
            If i * sngStep < (nDataCount - 1) Then
                'within flow-duration graph so use proportion of two adjacent values if N/A.
                sngPos = i * sngStep
                nFloor = Math.Floor(sngPos)
                sngRemainder = sngPos - nFloor
                sngUpperFlow = arrSortedTimeSeriesData(nFloor + 1)
                sngLowerFlow = arrSortedTimeSeriesData(nFloor)
                arrFlowDurationData(i) = sngLowerFlow + ((sngUpperFlow - sngLowerFlow) * sngRemainder)
            Else
                arrFlowDurationData(i) = arrSortedTimeSeriesData(nDataCount - 1)
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Derives MALF and FRE3 over water years from 1 July to 30 June, then Q5, mean and standard
    ''' deviation. Returns an empty string unless the record is too short.
    ''' </summary>
    Function CalcStats(ByRef arrSortedTimeSeriesData As ArrayList, ByVal bCalcStats As Boolean, ByRef sDataPeriod As clsOutputOptions.DataPeriod) As String
        Dim i, nDaysBefore1July, nDaysAfter30June As Integer
        Dim nTSoffset As Integer
        Dim strErrMsg As String = ""
        Dim sngPartialSum, sngMinFlow, sngKeyFlow As Single
        Dim bFoundFloodStart, bMALFPartYear As Boolean
        Dim nFloodCount, nMinFlowDayOfYear As Integer
        Dim dateStatsStart, dateStatsEnd, dateFirstYearStart, dateLastYearEnd As Date

        ' The overlap period replaces the full record only when overlap was requested and
        ' GetStatsAndFlowDuration found one.
        If sDataPeriod.bOverlapDataOnly And Not sDataPeriod.bNoDataOverlap Then
            dateStatsStart = sDataPeriod.dtStart
            dateStatsEnd = sDataPeriod.dtEnd
        Else
            dateStatsStart = dateStart
            dateStatsEnd = dateEnd
        End If

        ' With bCalcStats off, MALF, FRE3, Q5, mean and standard deviation stay as Initialise left
        ' them.
        If Not bCalcStats Then Return strErrMsg

        ' Needs at least two calendar years from start to end. Example: a start of 1 March 2000
        ' needs an end on or after 1 March 2002.
        If dateStatsEnd < dateStatsStart.AddYears(2) Then
            'record is not long enough to calculate statistics
            strErrMsg = "STATS NOT CALCULATED!" & vbNewLine & _
            "This results file does not cover a long enough period of flow data.  " & _
            "This model requires a minimum of 2 years of data to calculate the complex flow statistics (although 10+ years of data is recommended)."
            Return strErrMsg
        End If

        'calculate statistics

        'determine first and final full year calculated statistics e.g. postDate 01/01/2002 will mean 1st full year is exclusively 1st July to 30th June 2002-3.
        If dateStatsStart.Month > 6 Then
            dateFirstYearStart = New Date(dateStatsStart.Year + 1, 7, 1)
        Else
            dateFirstYearStart = New Date(dateStatsStart.Year, 7, 1)
        End If
        MALF.dtStart = dateFirstYearStart
        FRE3.dtStart = dateFirstYearStart
        ' Example: data ending 15 May 2005 makes the last full water year end on 30 June 2004.
        If dateStatsEnd.Month < 7 Then
            dateLastYearEnd = New Date(dateStatsEnd.Year - 1, 6, 30)
        Else
            dateLastYearEnd = New Date(dateStatsEnd.Year, 6, 30)
        End If
        MALF.dtEnd = dateLastYearEnd
        FRE3.dtEnd = dateLastYearEnd

        'Need enough data prior to first whole year to calculate 1st 7day minimum
        'post first whole year will not need extending as in the case of less data all the rest is covered.
        nDaysBefore1July = MALF.dtStart.Subtract(dateStart).Days

        ' Fewer than 4 days before 1 July leaves no room for the window's 4 leading entries, so
        ' entries are inserted at the front. Example: 1 day before 1 July inserts 3. nTSoffset is
        ' still zero here, so the padding is twice entry 0.
        If nDaysBefore1July < 4 Then
            'need extra leading pre-whole year start data to how min. 7-day average
            sngKeyFlow = arrTimeSeriesData(nTSoffset)
            For i = (nDaysBefore1July + 1) To 4
                arrTimeSeriesData.Insert(0, sngKeyFlow * 2.0!)
            Next i
        End If

        'need enough data beyond last whole year to find one last "F" and latest occur "M7      note 3 follows 4"
        nDaysAfter30June = dateStatsEnd.Subtract(MALF.dtEnd).Days
        ' Fewer than 3 days after 30 June leaves no room for the window's 3 trailing entries, so
        ' entries are appended. They are taken from entry 0, which may already be a padding value.
        If nDaysAfter30June < 3 Then
            'need extra post-whole year end data to calc min. 3-day average
            sngKeyFlow = arrTimeSeriesData(nTSoffset)
            For i = (nDaysAfter30June + 1) To 3
                arrTimeSeriesData.Insert(arrTimeSeriesData.Count, sngKeyFlow * 2.0!)
            Next i
        End If

        ' Either way nTSoffset is the index of 1 July of the first water year. With padding, nDays
        ' present plus (4 - nDays) inserted gives 4.
        If nDaysBefore1July < 4 Then
            nTSoffset = 4
        Else
            nTSoffset = nDaysBefore1July
        End If

        'move through 7 day blocks  (i.e. whilst 5th day of 7 day block is less than ts date of first of year y + i = 4 year
        'need to extract min of '2 to the left of year y' until '3 days from year y + total number of years'
        sngPartialSum = 0.0
        ' Seeds a 7-entry window over nTSoffset-4 to nTSoffset+2. The first step in the year loop
        ' slides it to nTSoffset-3 to nTSoffset+3, so each day's sum is centred on that day.
        ' Example: nTSoffset 10 seeds entries 6 to 12, and day 1 then uses 7 to 13.
        For i = nTSoffset - 4 To nTSoffset + 2
            sngPartialSum += arrTimeSeriesData(i)
        Next i


        Dim j As Integer
        Dim tsYearLength As TimeSpan
        j = 0
        Do While dateFirstYearStart.AddYears(j) < dateLastYearEnd
            'continue to extract min of '2 to the left of year y' until '3 days from year y + total number of years'
            sngMinFlow = Single.MaxValue
            'flag whether FRE3 event is currently occuring.
            bFoundFloodStart = False
            ' bFoundFloodStart resets at the start of each year, so flow still above threshold on
            ' 1 July counts as a new event in the new year.
            nFloodCount = 0
            ' Length of water year j: 366 when it contains 29 February, otherwise 365.
            tsYearLength = MALF.dtStart.AddYears(j + 1).Subtract(MALF.dtStart.AddYears(j))

            For i = 1 To tsYearLength.Days

                'calc min
                sngPartialSum += arrTimeSeriesData(nTSoffset + 3) - arrTimeSeriesData(nTSoffset - 4)

                If sngPartialSum < sngMinFlow Then
                    sngMinFlow = sngPartialSum
                    ' nMinFlowDayOfYear is the 1-based day of water year of the lowest window. It feeds
                    ' the earliest and latest occurrence range used by the partial-year tests.
                    nMinFlowDayOfYear = i
                End If

                'count number of times flow > 3 * median flow
                If arrTimeSeriesData(nTSoffset) > FRE3.sngThreshold Then
                    '1st day above threshold
                    If Not bFoundFloodStart Then
                        'is first day of event so add year and flag start of event
                        nFloodCount += 1
                        bFoundFloodStart = True
                        ' Keeps the latest day of year on which any event started.
                        If i > FRE3.nLatestFloodOfYear Then
                            FRE3.nLatestFloodOfYear = i
                        End If
                    End If
                Else
                    'end of event
                    If bFoundFloodStart Then
                        ' i - 1 is the last day above threshold of the event just ended. The
                        ' earliest such day across years is kept.
                        If (i - 1) < FRE3.nEarliestFloodOfYear Then
                            FRE3.nEarliestFloodOfYear = (i - 1)
                        End If
                        bFoundFloodStart = False
                    End If
                End If

                ' One entry per day. After the year loop nTSoffset points at 1 July after the last
                ' full year, where the trailing pass starts.
                nTSoffset += 1
            Next i

            'Add min Q si store in MALFList within model
            MALF.arrMALFList.Insert(j, sngMinFlow / 7.0!)
            FRE3.arrFRE3List.Insert(j, nFloodCount)

            If nMinFlowDayOfYear < MALF.nEarliestOccurenceOfYear Then MALF.nEarliestOccurenceOfYear = nMinFlowDayOfYear
            If nMinFlowDayOfYear > MALF.nLatestOccurenceOfYear Then MALF.nLatestOccurenceOfYear = nMinFlowDayOfYear

            j += 1
        Loop

        MALF.nYearsOfData = j
        FRE3.nYearsOfData = j

        'check whether input data ends extra short of ending in 1 day short of extra 7 days
        Dim sngPrelimPartialSum As Single = sngPartialSum
        Dim bFRE3PartYear As Boolean
        Dim nPartYearOffset As Integer
        bMALFPartYear = False
        bFRE3PartYear = False

        tsYearLength = dateFirstYearStart.Subtract(dateFirstYearStart.AddYears(-1))
        ' The leading partial year is added for MALF when the days it lacks at the start of its
        ' water year are no more than the earliest day of year on which a full-year minimum fell.
        ' Example: a 365-day year with 200 days present lacks 165, so an earliest minimum on day
        ' 170 qualifies it.
        If (tsYearLength.Days - nDaysBefore1July) <= MALF.nEarliestOccurenceOfYear Then
            'can still fit a year that is not 1st full year
            bMALFPartYear = True

            MALF.nYearsOfData += 1
            'MALF search for extra incomplete years beyond first complete year
            MALF.dtStart = dateStatsStart
            sngMinFlow = Single.MaxValue
            sngPartialSum = 0.0
            For i = 0 To 6
                sngPartialSum += arrTimeSeriesData(i)
            Next i
        End If

        'determine if can at least fit 2 complete years of data past current last full year i.e. include 3-day minimum for one
        'of the preceeding years.
        If (tsYearLength.Days - nDaysBefore1July + 4) <= FRE3.nEarliestFloodOfYear Then
            'can still fit a year that is not 1st full year
            bFRE3PartYear = True

            FRE3.nYearsOfData += 1
            FRE3.dtStart = dateStatsStart.AddDays(4)
            bFoundFloodStart = False
            nFloodCount = 0
        End If

        ' Converts an index in the leading part to its day of water year. Example: 365 - 200 =
        ' 165, so index 4 is day 169.
        nPartYearOffset = tsYearLength.Days - nDaysBefore1July

        '*************************************************************************************************

        'drop lowest, count events, for first complete year if possible and need (non-whole) year
        If (bMALFPartYear Or bFRE3PartYear) Then
            ' Starting at 4 keeps i - 4 inside the list. The loop runs up to the day before 1 July
            ' of the first full year.
            For i = 4 To nDaysBefore1July - 1
                'for first year with full years only

                'calc min
                sngPartialSum += arrTimeSeriesData(i + 3) - arrTimeSeriesData(i - 4)

                'calc earliest low flow occurence
                If sngPartialSum < sngMinFlow Then
                    sngMinFlow = sngPartialSum
                    nMinFlowDayOfYear = i + nPartYearOffset
                    If i + nPartYearOffset > MALF.nLatestOccurenceOfYear Then
                        MALF.nLatestOccurenceOfYear = i + nPartYearOffset
                    End If
                End If

                'count number of times flow > 3 * median flow
                If arrTimeSeriesData(i) > FRE3.sngThreshold Then
                    '1st day above threshold
                    If Not bFoundFloodStart Then
                        'is first day of event so add year and flag start of event
                        nFloodCount += 1
                        bFoundFloodStart = True
                        If i + nPartYearOffset > FRE3.nLatestFloodOfYear Then
                            FRE3.nLatestFloodOfYear = i + nPartYearOffset
                        End If
                    End If
                Else
                    'end of event
                    If bFoundFloodStart Then
                        bFoundFloodStart = False
                    End If
                End If
            Next i

            If bMALFPartYear Then
                'incomplete first year; earliest low flow year
                MALF.arrMALFList.Insert(0, sngMinFlow / 7.0!)
                If (nMinFlowDayOfYear > MALF.nLatestOccurenceOfYear) Then MALF.nLatestOccurenceOfYear = nMinFlowDayOfYear
            End If
            If bFRE3PartYear Then
                'incomplete first F; earliest F year
                FRE3.arrFRE3List.Insert(0, nFloodCount)
            End If
        End If

        bMALFPartYear = False
        bFRE3PartYear = False

        tsYearLength = dateLastYearEnd.AddYears(1).Subtract(dateLastYearEnd)
        ' The trailing partial year is added for MALF when the days recorded after 30 June reach
        ' the latest day of year on which a minimum fell. Example: data to 15 November gives 138
        ' days, so a latest minimum on day 120 qualifies it.
        If nDaysAfter30June >= MALF.nLatestOccurenceOfYear Then
            'can still fit another year that will count in the calculations i.e. can include next year of data 30 June - 1 July
            'so if don't have a complete last year of data select the last complete year of data
            bMALFPartYear = True
            'MALF pre-whole year survey
            MALF.nYearsOfData += 1

            MALF.dtEnd = dateStatsEnd
            sngMinFlow = Single.MaxValue
            ' Restores the window as it stood after the last full year, so the trailing pass
            ' continues from nTSoffset without reseeding.
            sngPartialSum = sngPrelimPartialSum
        End If

        'determine if can at least fit 2 complete years of data past current last full year i.e. include 3-day min for previous
        'year not beyond the last full year!
        If (nDaysAfter30June - 3) > FRE3.nLatestFloodOfYear Then
            'can still fit a year that is not 1st full year
            bFRE3PartYear = True

            FRE3.nYearsOfData += 1
            FRE3.dtEnd = dateStatsEnd.AddDays(-3)
            bFoundFloodStart = False
            nFloodCount = 0
        End If

        '*************************************************************************************************
        'drop lowest, count events, post first year (whole year) season for Q5, MALF and F5 if can

        If bMALFPartYear Or bFRE3PartYear Then

            For i = nTSoffset To nTSoffset + nDaysAfter30June - 4
                sngPartialSum += arrTimeSeriesData(i + 3) - arrTimeSeriesData(i - 4)

                'calc earliest low flow occurence
                If sngPartialSum < sngMinFlow Then
                    sngMinFlow = sngPartialSum
                End If

                'count number of times flow > 3 * median flow
                If arrTimeSeriesData(i) > FRE3.sngThreshold Then
                    '1st day above threshold
                    If Not bFoundFloodStart Then
                        'is first day of event so add year and flag start of event
                        nFloodCount += 1
                        bFoundFloodStart = True
                    End If
                Else
                    'end of event
                    If bFoundFloodStart Then
                        bFoundFloodStart = False
                    End If
                End If
            Next i

            If bMALFPartYear Then MALF.arrMALFList.Add(sngMinFlow / 7)
            If bFRE3PartYear Then FRE3.arrFRE3List.Add(nFloodCount)

        End If

        '*************************************************************************************************


        'reset time-series persists data to proper start and finish dates for Q5 and BSF calc.
        'can remove start data added
        If (nDaysBefore1July < 4) Then
            For i = nDaysBefore1July + 1 To 4
                arrTimeSeriesData.RemoveAt(0)
            Next i
        End If

        'can remove end data added
        If nDaysAfter30June < 3 Then
            For i = nDaysAfter30June + 1 To 3
                arrTimeSeriesData.RemoveAt(arrTimeSeriesData.Count - 1)
            Next i
        End If

        ' Runs after every yearly list, partial years included, is complete.
        MALF.CalcMALF()

        FRE3.CalcFRE3()

        Stats.sngQ5 = MALF.CalcQ5()

        CalcStdDev()

        Return strErrMsg

    End Function

    ''' <summary>
    ''' Population mean and standard deviation (dividing by N) over every entry of
    ''' arrTimeSeriesData, regardless of overlap. Example: 1, 2 and 3 give a mean of 2 and a
    ''' standard deviation of about 0.816.
    ''' </summary>
    Private Sub CalcStdDev()
        Dim sngFlow, sngS1 As Single
        Dim sngVariance As Single

        sngS1 = 0
        'calc mean
        For Each sngFlow In arrTimeSeriesData
            sngS1 += sngFlow
        Next
        Stats.sngMean = sngS1 / (arrTimeSeriesData.Count)

        'calc variance
        sngS1 = 0
        For Each sngFlow In arrTimeSeriesData
            sngS1 += (sngFlow - Stats.sngMean) ^ 2
        Next
        sngVariance = sngS1 / (arrTimeSeriesData.Count)
        Stats.sngStdDev = Math.Sqrt(sngVariance)

    End Sub


End Class

End Namespace
