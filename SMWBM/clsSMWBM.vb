Option Explicit On
Imports SMWBM.Common.RainAndEvapFileCheck
Imports SMWBM.Common
Imports SMWBM.Common.Callbacks
Imports System.Reflection

''' <summary>
''' Soil moisture water balance model that writes rainfall-runoff results, one run per call to
''' Process.
''' </summary>
Public Class clsSMWBM

    ''' <summary>
    ''' nLastHour is the index of the step that ends the day, and arrsngRain holds up to 24 hourly
    ''' rain amounts.
    ''' </summary>
    Private Structure DisaggRainStruct
        Public nLastHour As Integer
        Public arrsngRain As Single()
    End Structure

#Region "--- User Parameters"

    Private asm As Object = Assembly.GetExecutingAssembly()
    Dim fi As Object = New IO.FileInfo(asm.Location)
    ''' <summary>
    ''' Set once per instance, when the object is built.
    ''' </summary>
    Private strSMWBM_DLL_Ver As String = AssemblyVersion()
    Private strProjectFileName As String
    Private strEvapFileName As String
    Private RainFileInfo As RainFileStruct
    Private dttmStart As Date
    Private dttmEnd As Date
    Private tsFullInterval As TimeSpan
    ''' <summary>
    ''' Seventeen parameter slots, 0..16, set through the default indexer.
    ''' </summary>
    Private arrSMWBMPara(16) As Single


#End Region


#Region "--- Prog. Bar Updating Vars"

    Dim tsProgressInterval As TimeSpan
    Dim dttmNextProgressDate As Date
    Dim sngPercentProgress As Single

#End Region


    'Monthly variables
    Dim nCurMonth As Integer

    'Common model parameters
    Dim DT As Single

    'Error message variables
    Dim MsgDesc As String
    Dim Msg As String

    Private bCancelRun As Boolean = False

    ''' <summary>
    ''' One hour as a fraction of a day (1/24). Model rates are per day, so an hourly step uses DT =
    ''' 1/24.
    ''' </summary>
    Private HourAsFractionOfDay As Single = 0.041666667!

    Dim lblStatus As String   'The label displaying SWBM running message

    'Ave evaporation variables
    Dim PE(11) As Single
    Dim PEMax As Single


    Dim ECoef As Single         'Evap Coef= A in Xrec = X + A (Crop Coeff * Evapotranspiration) Note: if evap in correct units then A=1

    ' SWBM EVAP VARIABLES
    Dim B(11) As Single        'Constant in eqn for Cn = V - W.N     
    Dim C(11) As Single        'Constant in eqn for Cn = V - W.N   


    Dim AA As String
    Dim BB As String


    'Basic data for model run
    Dim EvAct As Single       'Actual evaporation in timestep (mm/8 hours)
    Dim EvPot As Single       'Potential evaporation in timestep (mm/8 hours)
    Dim PndEvT As Single      'Total pondage evaporation
    Dim PndStor As Single     'Current pondage storage index
    Dim TSurfI As Single      'Current total surface inflow (mm/8 hr)
    Dim RatioZminZmax As Single


    'Soil moisture accounting variables
    Dim S1 As Single          'Soil moisture store at start of timestep
    Dim S2 As Single          'Soil moisture store at end of timestep
    Dim SEvT As Single        'Total evaporation
    Dim Q1 As Single          'Discharge from soil store
    Dim A As Single           'Base flow recession coefficient
    Dim Perc As Single        'Groundwater percolation
    Dim GW As Single          'Groundwater attenuation constant (d)
    Dim GWS As Single         'Ground water storage (mm)
    Dim GFmm As Single        'Ground water flow in mm
    Dim C1 As Single          'Calibration constant for surface flow attenuation
    Dim C2 As Single          'Calibration constant for surface flow attenuation
    Dim DPI_M As Single       'Total interception loss
    Dim O2 As Single          'Outflow from the carcass at the end of time-step (mm/timestep)
    Dim O2cumec As Single     'outputting in units of: cumec
    Dim AREA As Single        'Size of area modelled to convert total values to averages where necessary
    Dim POW As Single         'Exponent in soil moisture storage eq'n
    Dim SL As Single          'Lower limit of soil moisture store
    Dim ST As Single          'Upper limit of soil moisture store
    Dim FT As Single          'Flow through soil when soil store full(mm/timestep)
    Dim AI As Single          'Impervious area fraction
    Dim ZminN As Single       'Minimum possible fraction of linked area cont. surf. infl.
    Dim ZmaxN As Single       'Maximum possible fraction of linked area cont. surf. infl.
    Dim PI As Single          'Interception (mm)
    Dim R As Single           'Dimension. potential evap ratio
    Dim DIV As Single         'Direct to surface flow
    Dim TL As Single          'Surface flow attenuation lag calibration parameter
    Dim GL As Single          'Ground water flow attenuation lag calibration parameter
    Dim QOBS As Single        'Observed flow at time 0 (cumecs)

    Dim sngGWCoeff As Single


    'Interception variables
    Dim PIS As Single         'Interception store at start of timestep

    'Surface runoff routing variables
    Dim I2 As Single          'Inflow to the carcass at end of timestep

    Dim DEBUG_dblLast, DEBUG_dblNow, DEBUG_dblInterval As Double

    Public Sub New()
        MyBase.New()
    End Sub

    '***************************************************************************
    '***************************************************************************
    '
    '           METHODS, FUNCTIONS, PROCEDURES AND SUBROUTINES
    '
    '***************************************************************************
    '***************************************************************************

    Public Function AssemblyVersion() As String

        ' A ClickOnce install reports its deployment version, and any other install reports the
        ' assembly version.
        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
            With System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion
                Return String.Format("{0}.{1}.{2}.{3}", .Major, .Minor, .Build, .Revision)
            End With
        Else
            Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        End If

    End Function


    Public WriteOnly Property ProjectFileName() As String
        Set(ByVal Value As String)
            strProjectFileName = Value
        End Set
    End Property

    Public WriteOnly Property EvapFileName() As String
        Set(ByVal Value As String)
            strEvapFileName = Value
        End Set
    End Property

    Public WriteOnly Property RainFileName() As String
        Set(ByVal Value As String)
            RainFileInfo.strFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Index must be 0..16. Each slot is read into a model parameter only when GetParameters runs.
    ''' </summary>
    Default Public WriteOnly Property Parameters(ByVal index As Integer) As Single
        Set(ByVal Value As Single)
            arrSMWBMPara(index) = Value
        End Set
    End Property

    Public WriteOnly Property StartDateTime() As Date
        Set(ByVal Value As Date)
            dttmStart = Value
        End Set
    End Property

    Public WriteOnly Property EndDateTime() As Date
        Set(ByVal Value As Date)
            dttmEnd = Value
        End Set
    End Property

    Public Function Process(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByVal UpdateTaskBar As UpdateTaskBarFunc, ByVal UpdateProgressInfo As UpdateProgressInfoFunc, ByVal bConvertDailyToHourlyData As Boolean, ByVal sngOutputExtensionFactor As Single,
                        ByVal bOutputStreamflowOnly As Boolean) As Boolean

        Dim swOutputFile As IO.StreamWriter

        Dim rainEvent As LineOfRainData
        Dim bFilesOK As Boolean

        Dim rainData As New DataFileStruct
        With rainData
            .bConstantRainInterval = True
            .bDisaggregateRain = False
            .bFileOK = RainFileInfo.bFileOK
            .nFileNo = RainFileInfo.nFileNo
            .strFileName = RainFileInfo.strFileName
            .tsMinTimeStep = RainFileInfo.tsMinTimeStep
        End With

        Dim aveEvapData As New DataFileStruct
        With aveEvapData
            .bConstantRainInterval = True
            .bDisaggregateRain = False
            .bFileOK = False
            .nFileNo = 2010
            .strFileName = strEvapFileName
            .tsMinTimeStep = RainFileInfo.tsMinTimeStep
        End With

        bCancelRun = False

        'Length of full run
        tsFullInterval = dttmEnd.Subtract(dttmStart)


        UpdateProgressInfo.Invoke("")


        UpdateTaskBar.Invoke("Checking  rainfall and evaporation files")

        ' Files are checked before the output file is created, so a failed check leaves no new
        ' output file.
        bFilesOK = ValidateRainfallAndEvaporationFiles(rainData, aveEvapData, UpdateProgressBar, UpdateProgressInfo, tsFullInterval, dttmStart, dttmEnd)

        If bFilesOK = False Then
            UpdateTaskBar.Invoke("File checks failed!")
            Return False
        End If

        ' CreateOutputFile returns Nothing when the file cannot be opened, for example when it is
        ' held open elsewhere.
        swOutputFile = CreateOutputFile(Parent, UpdateProgressInfo, bOutputStreamflowOnly)

        If swOutputFile Is Nothing Then
            UpdateTaskBar.Invoke("SMWBM Run Failed!")
            Return False
        End If

        ' GetParameters must run before InitParameters, which derives its start values from the
        ' fields it fills.
        GetParameters()
        InitParameters()


        ' Progress advances 1% for each hundredth of the run. Example: a 200-day run steps the bar
        ' every 2 days.
        tsProgressInterval = New TimeSpan(CLng(tsFullInterval.Ticks / 100.0))
        dttmNextProgressDate = dttmStart.Add(tsProgressInterval)
        sngPercentProgress = 0.0

        UpdateTaskBar.Invoke("Running model...")
        UpdateProgressInfo.Invoke("STARTING SMWBM RUN.")
        UpdateProgressBar.Invoke(0.0!, 100.0!)

        ' The rain interval is fixed to constant daily here, before the branch below is chosen.
        RainFileInfo.bConstantRainInterval = True
        RainFileInfo.tsMinTimeStep = New TimeSpan(24, 0, 0)

        Dim bRunOK As Boolean

        If RainFileInfo.bConstantRainInterval Then

            'constant daily time-step rain data stored, so if necessary need to use old code
            If RainFileInfo.tsMinTimeStep.TotalHours = 24.0 Then

                If bConvertDailyToHourlyData Then

                    'Scenario 2: Output time-step is less than hourly (so converts a daily to 15min-interval data) and time-step of rainfall data is longer than model time-step
                    UpdateProgressInfo.Invoke("Running SMWBM with scenario 2.")

                    bRunOK = RunCase2(Parent, UpdateProgressBar, RainFileInfo, rainEvent, swOutputFile, bOutputStreamflowOnly, rainData, aveEvapData)


                Else

                    'Scenario 1: Firstly just possible options will be hourly model time-step; this runs model with arbitrary time-step (min = 24 hours) with no disaggregation of rainfall
                    UpdateProgressInfo.Invoke("Running SMWBM with scenario 1.")
                    bRunOK = RunCase1(Parent, UpdateProgressBar, swOutputFile, bOutputStreamflowOnly, rainData, aveEvapData)

                End If

            Else

                'Scenario 3: Output time-step is longer than input time-step
                'i.e. model time-step is longer than rainfall time-step - this runs model with daily time-step with no disaggregation of daily rainfall
                UpdateProgressInfo.Invoke("Running SMWBM with scenario 3.")
                bRunOK = RunCase3(Parent, UpdateProgressBar, RainFileInfo, rainEvent, swOutputFile, bOutputStreamflowOnly)


            End If

            'NOT daily data
        ElseIf RainFileInfo.tsMinTimeStep.TotalHours = 24.0 Then

            If bConvertDailyToHourlyData = False Then

                'Scenario 4: Output time-step is hourly and time-step of rainfall data is longer than model time-step
                UpdateProgressInfo.Invoke("Running SMWBM with scenario 4.")
                bRunOK = RunCase4(Parent, UpdateProgressBar, RainFileInfo, rainEvent, swOutputFile, bOutputStreamflowOnly)

            Else

                'Scenario 5: Output time-step is less than hourly and time-step of rainfall data is longer than model time-step
                UpdateProgressInfo.Invoke("Running SMWBM with scenario 5.")
                bRunOK = RunCase5(Parent, UpdateProgressBar, RainFileInfo, rainEvent, swOutputFile, bOutputStreamflowOnly)


            End If

        Else


            'NOT constant daily time-step rain data stored

            If sngOutputExtensionFactor = -1.0 Then
                UpdateProgressInfo.Invoke("Running SMWBM with scenario 6.")
                bRunOK = RunCase6(Parent, UpdateProgressBar, RainFileInfo, rainEvent, swOutputFile, bOutputStreamflowOnly)
            Else
                ' Scenario 7: Output time-step is extended exponentially by a factor of n where n = the factor specified e.g. if nExtFactor = 2 then the following output time-steps in order would be: 30mins, 1hr, 2hrs...
                MsgBox("The extending output time-step model run has yet to be implemented properly - for further info, please speak to Alex Morgan")
                bCancelRun = True
            End If

        End If


        ' A cancel wins over the run result, so a cancelled run always returns False.
        If bCancelRun Then
            UpdateTaskBar.Invoke("SMWBM Run Cancelled.")
            UpdateProgressBar.Invoke(0, 100)
            UpdateProgressInfo.Invoke("SMWBM run cancelled")
            bRunOK = False
        ElseIf bRunOK Then
            UpdateTaskBar.Invoke("SMWBM Run Complete.")
            UpdateProgressBar.Invoke(100, 100)
            UpdateProgressInfo.Invoke("SMWBM run finished successfully")
        Else
            UpdateTaskBar.Invoke("SMWBM Run Failed!")
            UpdateProgressInfo.Invoke("SMWBM run failed")
        End If


        'Closes the input file and output file
        FileClose(RainFileInfo.nFileNo)
        ' Both files are closed on every path that reaches here, including cancel and failure.
        swOutputFile.Close() 'Output file already named earlier

        Return bRunOK

    End Function

    Public Sub CancelRun()
        bCancelRun = True
    End Sub

    Private Function RunCase1(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean,
                               ByRef rainData As DataFileStruct, ByRef evapData As DataFileStruct) As Boolean

        Dim disaggRainData As New DisaggRainStruct
        Dim rainEvent As LineOfRainData

        Dim rainValue As Double
        Dim rainDate As Date
        Dim evapValue As Double
        Dim evapDate As Date

        With disaggRainData
            .arrsngRain = New Single(23) {}
        End With

        Dim bEndDateReached As Boolean = False


        Dim nCurHour As Integer

        Using readRain As New IO.FileStream(rainData.strFileName, IO.FileMode.Open, IO.FileAccess.Read)
            Using rainReader As New IO.StreamReader(readRain)

                Using readEvap As New IO.FileStream(evapData.strFileName, IO.FileMode.Open, IO.FileAccess.Read)
                    Using evapReader As New IO.StreamReader(readEvap)

                        rainReader.BaseStream.Seek(rainData.startPosition, IO.SeekOrigin.Begin)
                        evapReader.BaseStream.Seek(evapData.startPosition, IO.SeekOrigin.Begin)

                        ' Rain and evaporation are read a line at a time in step, from the
                        ' positions found by the file check. A day's evaporation is the line at
                        ' the same position as its rain.
                        While rainReader.EndOfStream = False And bEndDateReached = False And bCancelRun = False

                            ' Only the per-step totals are cleared. Stores (S1, GWS, PIS, PndStor,
                            ' Q1, O2, I2) carry over between steps.
                            ResetParams()

                            'read lines
                            DataPreprocessor.parseRow(rainReader.ReadLine(), rainDate, rainValue)
                            DataPreprocessor.parseRow(evapReader.ReadLine(), evapDate, evapValue)
                            rainEvent.sngRain = CSng(rainValue)
                            rainEvent.dttmDate = rainDate

                            'get disagg values
                            DisaggregateRainDay(disaggRainData, rainEvent.sngRain)

                            ' Month index 0..11 matches the PE, B and C arrays.
                            nCurMonth = rainEvent.dttmDate.Month - 1
                            ' DT must be reset every day because the last step of the previous day
                            ' changed it.
                            DT = HourAsFractionOfDay


                            'run code for each time-step of the days rain
                            For nCurHour = 0 To disaggRainData.nLastHour

                                ' On the last step DT takes up the rest of the day, so the steps
                                ' always add up to one day. Example: nLastHour 11 gives eleven
                                ' steps of 1/24 and then 13/24. A dry day (nLastHour 0) gives one
                                ' step with DT = 1.
                                If nCurHour = disaggRainData.nLastHour Then

                                    'adjust DT to deal with the last time-step (including current rainfall) so that the interval always
                                    'covers the full 24 hours period (so 11 hours with no rain = 2/3 (DT) day, so last time-step would be 1/3 day)
                                    DT = CSng((24.0 - nCurHour) / 24.0)

                                End If

                                RunMainModelTimeStepExtEvap(disaggRainData.arrsngRain(nCurHour), DT, nCurMonth, evapValue, evapData.maxValue)

                            Next

                            ' Groundwater and routing run once per day with DT = 1 after the
                            ' sub-daily soil steps, so O2 and GFmm are daily depths.
                            RunGWStorageAndSWAttenuationCalcs(1) 'DT is just 1 here as old code only for one day time-steps, so computations relative to daily timestep = 1

                            ' Depth over the catchment to cumecs: 1 mm over 1 km² is 1000 m³,
                            ' spread over 86400 s. Example: 2 mm over 50 km² gives 100000 m³,
                            ' about 1.157 cumec.
                            If bOutputStreamflowOnly Then

                                'No conversion required, QmmH is in mm/h
                                O2cumec = ((GFmm + O2) * AREA * 1000) / 24 / 3600
                                swOutputFile.WriteLine("{0},{1},{2}", rainEvent.dttmDate.ToString("dd/MM/yy"), (GFmm + O2), Format(O2cumec, "0.000"))

                            Else

                                'MUST output in this order for other software to read results properly
                                swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13}",
                                                       rainEvent.dttmDate.ToString("dd/MM/yyyy"), rainEvent.sngRain, evapValue,
                                                       S1, SEvT, PndStor, PndEvT, PIS, DPI_M, Perc, GWS, TSurfI, GFmm, O2)

                            End If


                            'Checks if the next inputted date is greater than the progress date
                            If rainEvent.dttmDate >= dttmNextProgressDate Then
                                ProcessProgressBar(Parent, UpdateProgressBar, rainEvent.dttmDate, dttmEnd, bEndDateReached)
                            End If


                        End While 'While reading from input file

                    End Using
                End Using
            End Using
        End Using

        DEBUG_OutputTimeInterval("Model complete")

        Return True 'all OK so return true
    End Function

    Private Function RunCase2(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean,
                              ByRef rainData As DataFileStruct, ByRef evapData As DataFileStruct) As Boolean

        Dim disaggRain As New DisaggRainStruct

        Dim rainValue As Double
        Dim rainDate As Date
        Dim evapValue As Double
        Dim evapDate As Date

        With disaggRain
            .arrsngRain = New Single(23) {}
        End With

        Dim bEndDateReached As Boolean = False

        Dim timeStepNum As Integer 'used to represent the specific day and hour based time-step

        ' O2 starts as a daily depth (QOBS), so it is cut to an hourly depth before hourly routing
        ' begins.
        O2 *= HourAsFractionOfDay

        Using readRain As New IO.FileStream(rainData.strFileName, IO.FileMode.Open, IO.FileAccess.Read)
            Using rainReader As New IO.StreamReader(readRain)

                Using readEvap As New IO.FileStream(evapData.strFileName, IO.FileMode.Open, IO.FileAccess.Read)
                    Using evapReader As New IO.StreamReader(readEvap)

                        rainReader.BaseStream.Seek(rainData.startPosition, IO.SeekOrigin.Begin)
                        evapReader.BaseStream.Seek(evapData.startPosition, IO.SeekOrigin.Begin)

                        While rainReader.EndOfStream = False And bEndDateReached = False And bCancelRun = False

                            ResetParams()

                            'read lines
                            DataPreprocessor.parseRow(rainReader.ReadLine(), rainDate, rainValue)
                            DataPreprocessor.parseRow(evapReader.ReadLine(), evapDate, evapValue)
                            RainEvent.sngRain = CSng(rainValue)
                            RainEvent.dttmDate = rainDate

                            'get disagg values
                            DisaggregateRainDay(disaggRain, RainEvent.sngRain)

                            nCurMonth = RainEvent.dttmDate.Month - 1
                            DT = HourAsFractionOfDay

                            'run code for each time-step of the days rain
                            For timeStepNum = 0 To 23 'running this to get daily average (in units: mm/day)

                                ' Resetting inside the hour loop makes every written row hold one
                                ' hour's totals rather than the day's.
                                ResetParams()

                                RunMainModelTimeStepExtEvap(disaggRain.arrsngRain(timeStepNum), DT, nCurMonth, evapValue, evapData.maxValue)
                                ' Routing runs every hour with DT = 1/24, unlike RunCase1, which
                                ' routes once per day.
                                RunGWStorageAndSWAttenuationCalcs(DT)

                                ' (24 * DT) is the step length in hours, so an hourly depth is
                                ' divided by 3600 s. Example: 0.1 mm over 50 km² gives 5000 m³ per
                                ' 3600 s, about 1.389 cumec.
                                If bOutputStreamflowOnly Then
                                    'Multiply by 1000 to convert Q (streamflow) from m to mm and divide by 1000 to convert mm back to m
                                    'They cancel each other out so working out answer of above equation instead of multiplying by 1
                                    'No conversion needed, since AREA is in km^2 and water level is in mm
                                    'So AREA * 1000 << this converts area in km to m, then conversion from m to mm
                                    'So now all variables have the same units: streamflow in terms of seconds (cumecs)
                                    O2cumec = ((GFmm + O2) * AREA * 1000) / (24 * DT) / 3600
                                    ' The row time is the end of the hour: hour 0 is stamped 01:00
                                    ' and hour 23 is stamped 00:00 of the next day.
                                    swOutputFile.WriteLine("{0},{1},{2}", RainEvent.dttmDate.AddDays(timeStepNum * HourAsFractionOfDay + DT).ToString("dd/MM/yy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                                Else
                                    'MUST output in this order for other software to read results properly
                                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13}",
                                        RainEvent.dttmDate.AddDays(timeStepNum * HourAsFractionOfDay + DT).ToString("dd/MM/yy HH:mm"), disaggRain.arrsngRain(timeStepNum), evapValue,
                                           S1, SEvT, PndStor, PndEvT, PIS, DPI_M, Perc, GWS, TSurfI, GFmm, O2)
                                End If

                            Next 'Disaggregated rain 

                            If RainEvent.dttmDate >= dttmNextProgressDate Then
                                ProcessProgressBar(Parent, UpdateProgressBar, RainEvent.dttmDate, dttmEnd, bEndDateReached)
                            End If

                        End While 'While reading from input file

                        DEBUG_OutputTimeInterval("Model complete")

                    End Using
                End Using
            End Using
        End Using

        Return True 'all OK so return true
    End Function


    Private Function RunCase3(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean) As Boolean

        Dim bDataEndReached As Boolean = False
        Dim bEndDateReached As Boolean = False

        DT = CSng(RainEvent.tsTimeStep.TotalDays)

        Do While bDataEndReached = False And bEndDateReached = False And bCancelRun = False

            ResetParams()

            nCurMonth = RainEvent.dttmDate.Month - 1

            RunMainModelTimeStep(RainEvent.sngRain, DT, nCurMonth)

            RunGWStorageAndSWAttenuationCalcs(DT)

            If bOutputStreamflowOnly Then
                'No conversion required, QmmH is in mm/h
                O2cumec = ((GFmm + O2) * AREA * 1000) / 24 / 3600
                swOutputFile.WriteLine("{0},{1},{2}", RainEvent.dttmDate.ToString("dd/MM/yy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
            Else
                'MUST output in this order for other software to read results properly
                swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}",
                       RainEvent.dttmDate.ToString("dd/MM/yy HH:mm"), RainEvent.sngRain, S1, PndStor, PndEvT, GWS, TSurfI, Perc, SEvT, DPI_M, GFmm, O2)
            End If

            ' The next rain record is read only after the current one has been written, so the
            ' first step uses the record already in RainEvent.
            If Not IsEndOfRainFile(RainFileInfo.nFileNo, bDataEndReached, bEndDateReached) Then

                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)

                If RainEvent.dttmDate >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, RainEvent.dttmDate, dttmEnd, bEndDateReached)
                End If
            End If

        Loop

        DEBUG_OutputTimeInterval("All months processed")

        Return True 'all OK so return true
    End Function

    Private Function RunCase4(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean) As Boolean

        Dim dttmNext As Date = dttmStart

        Dim disaggRain As New DisaggRainStruct

        With disaggRain
            .arrsngRain = New Single(23) {}
        End With

        Dim timeStepNum As Integer

        Dim bEndDateReached As Boolean = False
        Dim bDataEndReached As Boolean = False
        Dim sngRainToDisagg As Single

        Do While bDataEndReached = False And bEndDateReached = False And bCancelRun = False

            ' Days from dttmNext up to the next rain record are modelled one by one. Days with no
            ' record get zero rain, so a sparse daily file still gives a continuous daily output.
            Do While dttmNext <= RainEvent.dttmDate And bEndDateReached = False

                ResetParams()

                If dttmNext = RainEvent.dttmDate Then
                    sngRainToDisagg = RainEvent.sngRain
                Else
                    sngRainToDisagg = 0.0
                End If

                DisaggregateRainDay(disaggRain, sngRainToDisagg)

                nCurMonth = dttmNext.Month - 1
                DT = HourAsFractionOfDay

                For timeStepNum = 0 To disaggRain.nLastHour

                    If timeStepNum = disaggRain.nLastHour Then
                        'Last time-step of the day currently being processed, so adjust DT to suit  
                        DT = CSng((24.0 - timeStepNum) / 24.0)
                    End If

                    RunMainModelTimeStep(disaggRain.arrsngRain(timeStepNum), DT, nCurMonth)

                Next

                RunGWStorageAndSWAttenuationCalcs(1) 'DT is just 1 here as dealing with a model run as though it were daily - solutions, DT is equal to 1 day basically

                If bOutputStreamflowOnly Then
                    'No conversion required, QmmH is in mm/h
                    O2cumec = ((GFmm + O2) * AREA * 1000) / 24 / 3600
                    swOutputFile.WriteLine("{0},{1},{2}", dttmNext.ToString("dd/MM/yy"), (GFmm + O2), Format(O2cumec, "0.000"))
                Else
                    'MUST output in this order for other software to read results properly
                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}",
                        dttmNext.ToString("dd/MM/yy"), sngRainToDisagg, S1, PndStor, PndEvT, GWS, TSurfI, Perc, SEvT, DPI_M, GFmm, O2)
                End If


                'Checks if the next inputted date is greater than the progress date
                If dttmNext >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmNext, dttmEnd, bEndDateReached)
                End If

                dttmNext = dttmNext.AddDays(1)

            Loop

            ' The next pass starts on the day after the record just used, which stops a day from
            ' being run twice.
            dttmNext = RainEvent.dttmDate.AddDays(1)

            If Not IsEndOfRainFile(RainFileInfo.nFileNo, bDataEndReached, bEndDateReached) Then
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)
            End If

        Loop

        DEBUG_OutputTimeInterval("Model complete")

        Return True 'all OK so return true

    End Function

    Private Function RunCase5(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean) As Boolean

        Dim dttmNext As Date = dttmStart

        Dim disaggRain As New DisaggRainStruct

        With disaggRain
            .arrsngRain = New Single(23) {}
        End With


        Dim timeStepNum As Integer
        Dim bEndDateReached As Boolean = False
        Dim bDataEndReached As Boolean = False

        ' O2 starts as a daily depth and is cut to an hourly depth before hourly routing.
        O2 *= HourAsFractionOfDay

        Do While bDataEndReached = False And bEndDateReached = False And bCancelRun = False

            ' Same day-filling rule as RunCase4, but each day is run and written as 24 hourly
            ' steps.
            Do While dttmNext <= RainEvent.dttmDate And bEndDateReached = False

                If dttmNext = RainEvent.dttmDate Then
                    DisaggregateRainDay(disaggRain, RainEvent.sngRain)
                Else
                    DisaggregateRainDay(disaggRain, 0.0)
                End If


                nCurMonth = dttmNext.Month - 1
                DT = HourAsFractionOfDay

                'run code for each time-step of the days rain
                For timeStepNum = 0 To 23

                    ResetParams()

                    RunMainModelTimeStep(disaggRain.arrsngRain(timeStepNum), DT, nCurMonth)

                    RunGWStorageAndSWAttenuationCalcs(DT)

                    If bOutputStreamflowOnly Then
                        'Multiply by 1000 to convert Q (streamflow) from m to mm and divide by 1000 to convert mm back to m
                        'They cancel each other out so working out answer of above equation instead of multiplying by 1
                        'No conversion needed, since AREA is in km^2 and water level is in mm
                        'So AREA * 1000 << this converts area in km to m, then conversion from m to mm
                        'So now all variables have the the same units: streamflow in terms of seconds (cumecs)
                        O2cumec = ((GFmm + O2) * AREA * 1000) / (DT * 24) / 3600
                        swOutputFile.WriteLine("{0},{1},{2}", dttmNext.AddDays(timeStepNum * HourAsFractionOfDay + DT).ToString("dd/MM/yy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                    Else
                        'MUST output in this order for other software to read results properly
                        swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}",
                              dttmNext.AddDays(timeStepNum * HourAsFractionOfDay + DT).ToString("dd/MM/yy HH:mm"), disaggRain.arrsngRain(timeStepNum), S1, PndStor, PndEvT, GWS, TSurfI, Perc, SEvT, DPI_M, GFmm, O2)
                    End If

                Next 'Disaggregated rain

                'Checks if the next inputted date is greater than the progress date
                If dttmNext >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmNext, dttmEnd, bEndDateReached)
                End If

                dttmNext = dttmNext.AddDays(1)

            Loop

            dttmNext = RainEvent.dttmDate.AddDays(1)

            'CHECK if end of files reached, if not read another line
            If EOF(RainFileInfo.nFileNo) Then
                'Code for when data reaches end of strSMWBM_Input file
                If bEndDateReached = False Then
                    bDataEndReached = True
                End If
            Else
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)
            End If


        Loop

        DEBUG_OutputTimeInterval("Model complete")

        Return True 'all OK so return true
    End Function


    Private Function RunCase6(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean) As Boolean

        ' Output steps begin one rain interval after the start, and steps with no matching rain
        ' record get zero rain.
        Dim dttmNext As Date = dttmStart.Add(RainEvent.tsTimeStep)

        Dim bEndDateReached As Boolean = False
        Dim bDataEndReached As Boolean = False

        DT = CSng(RainEvent.tsTimeStep.TotalDays)
        ' O2 is scaled from a daily depth to a depth per rain interval.
        O2 *= DT

        Do While bDataEndReached = False And bEndDateReached = False And bCancelRun = False

            Do While dttmNext <= RainEvent.dttmDate And bEndDateReached = False

                ResetParams()

                nCurMonth = dttmNext.Month - 1

                If dttmNext = RainEvent.dttmDate Then
                    RunMainModelTimeStep(RainEvent.sngRain, DT, nCurMonth)
                Else
                    RunMainModelTimeStep(0, DT, nCurMonth)
                End If

                RunGWStorageAndSWAttenuationCalcs(DT)

                If bOutputStreamflowOnly Then
                    'No conversion needed, since AREA is in km^2 and water level is in mm
                    'So AREA * 1000 << this converts area in km to m, then conversion from m to mm
                    'So now all variables have the the same units: streamflow in terms of seconds (cumecs)
                    O2cumec = ((GFmm + O2) * AREA * 1000) / (DT * 24) / 3600
                    swOutputFile.WriteLine("{0},{1},{2}", dttmNext.ToString("dd/MM/yy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                Else
                    'MUST output in this order for other software to read results properly
                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}",
                                    dttmNext.ToString("dd/MM/yy HH:mm"), RainEvent.sngRain, S1, PndStor, PndEvT, GWS, TSurfI, Perc, SEvT, DPI_M, GFmm, O2)
                End If


                'Checks if the next inputted date is greater than the progress date
                If dttmNext >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmNext, dttmEnd, bEndDateReached)
                End If

                dttmNext = dttmNext.Add(RainEvent.tsTimeStep)

            Loop

            'CHECK if end of files reached, if not read another line
            If EOF(RainFileInfo.nFileNo) Then
                'Code for when data reaches end of strSMWBM_Input file
                If bEndDateReached = False Then
                    bDataEndReached = True
                End If
            Else
                ' The next step is set from the date of the record just used, before the next
                ' record is read in.
                dttmNext = RainEvent.dttmDate.Add(RainEvent.tsTimeStep)
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)
            End If

        Loop

        DEBUG_OutputTimeInterval("Model complete")

        Return True 'all OK so return true
    End Function


    Private Function RunCase7(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, ByRef swOutputFile As IO.StreamWriter, ByVal bOutputStreamflowOnly As Boolean, ByVal sngOutputExtensionFactor As Single) As Boolean
        Dim dttmNext As Date = dttmStart.Add(RainEvent.tsTimeStep)

        Dim bEndDateReached As Boolean = False
        Dim bDataEndReached As Boolean = False

        Dim sngOutputExtFactorTemp As Single

        While bDataEndReached = False And bEndDateReached = False And bCancelRun = False

            DT = CSng(RainEvent.tsTimeStep.TotalDays)
            sngOutputExtFactorTemp = sngOutputExtensionFactor


            While dttmNext <= RainEvent.dttmDate And bEndDateReached = False

                ResetParams()
                nCurMonth = dttmNext.Month - 1


                RunMainModelTimeStep(RainEvent.sngRain, DT, nCurMonth)


                RunGWStorageAndSWAttenuationCalcs(DT)


                If bOutputStreamflowOnly Then
                    'No conversion needed, since AREA is in km^2 and water level is in mm
                    'So AREA * 1000 << this converts area in km to m, then conversion from m to mm
                    'So now all variables have the the same units: streamflow in terms of seconds (cumecs)
                    O2cumec = ((GFmm + O2) * AREA * 1000) / (DT * 24) / 3600
                    swOutputFile.WriteLine("{0},{1},{2}", dttmNext.ToString("dd/MM/yy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                Else
                    'MUST output in this order for other software to read results properly
                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}",
                                          dttmNext.ToString("dd/MM/yy HH:mm"), RainEvent.sngRain, S1, PndStor, PndEvT, GWS, TSurfI, Perc, SEvT, DPI_M, GFmm, O2)
                End If

                'Checks if the next inputted date is greater than the progress date
                If dttmNext >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmNext, dttmEnd, bEndDateReached)
                End If

                DT = CSng(Math.Min(System.Math.Round(sngOutputExtFactorTemp) * RainEvent.tsTimeStep.TotalDays, 1))

                dttmNext = dttmNext.AddDays(DT)
                sngOutputExtFactorTemp *= sngOutputExtensionFactor
                RainEvent.sngRain = 0.0
            End While

            'CHECK if end of files reached, if not read another line
            If EOF(RainFileInfo.nFileNo) Then
                'Code for when data reaches end of strSMWBM_Input file
                If bEndDateReached = False Then
                    bDataEndReached = True
                End If
            Else
                dttmNext = RainEvent.dttmDate.Add(RainEvent.tsTimeStep)
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)
            End If
        End While

        DEBUG_OutputTimeInterval("Model complete")

        Return True 'all OK so return true
    End Function


    'checks if end of the data file being read has been reached
    Private Function IsEndOfRainFile(ByVal nFileNo As Integer, ByRef bEndOfFile As Boolean, ByVal bEndDateReached As Boolean) As Boolean

        ' Returns True on end of file. bEndOfFile is set only while the end date has not been
        ' reached, so callers can tell running out of data from reaching the end date.
        If EOF(nFileNo) Then
            'Code for when data reaches end of strSMWBM_Input file
            If bEndDateReached = False Then
                bEndOfFile = True
            End If
            Return True
        Else
            Return False
        End If

    End Function

    'Processes the progress bar - increases value of ProgressBar and also used to prevent the completion value exceeding 100%
    Private Sub ProcessProgressBar(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef dttmNext As Date, ByRef dttmEnd As Date, ByRef bEndDateReached As Boolean)

        ' Reaching the end date sets the flag that ends the caller's loops, so rows stop at the
        ' first step on or after dttmEnd.
        If dttmNext >= dttmEnd Then
            bEndDateReached = True
            Exit Sub
        End If

        sngPercentProgress += 1
        UpdateProgressBar.Invoke(sngPercentProgress, 100.0!)

        ' Progress stops at 99%. The next progress date is moved to dttmEnd, so later steps only
        ' check for the end date, and Process sets 100% when it finishes.
        If sngPercentProgress >= 99 Then
            dttmNextProgressDate = dttmEnd
            Exit Sub
        End If

        dttmNextProgressDate = dttmNextProgressDate.Add(tsProgressInterval)


    End Sub

    'SMWBM run model for a single time-step using the supplied evaporation value
    Private Function RunMainModelTimeStepExtEvap(ByVal sngRain As Single, ByVal sngDT As Single, ByVal nMonth As Integer, ByVal evaporation As Double, peMax As Double) As Boolean

        ' One soil-moisture step using the evaporation read from file. The stage order is
        ' interception, surface runoff, pondage evaporation, soil store, overflow, and each stage
        ' uses what the earlier ones left.
        Dim bAllRainIntercepted As Boolean

        bAllRainIntercepted = False

        '****************************Interception - second: evaporation*******************************

        EvPot = CSng(evaporation * sngDT)


        ' The evaporation passed in is per day, so EvPot above is this step's share of it.
        ' Interception runs first and takes from that potential before any other stage.
        If PI > 0.0 Then

            Dim PIS2 As Single   'Interception store at end of timestep

            Dim sngRainIntercepted As Single

            PIS2 = PIS + sngRain - EvPot

            ' Case where the interception store does not overflow. All rain stays in the store
            ' (sngRainIntercepted = rain, so the rain left is 0), and bAllRainIntercepted then skips
            ' the surface runoff stage for this step.
            If PIS2 <= PI Then  'If there is a storage but it is not full
                bAllRainIntercepted = True
                If EvPot > PIS + sngRain Then ' All available water (including rainfall) evaporated

                    EvAct = PIS + sngRain
                    PIS2 = 0.0
                Else

                    EvAct = EvPot

                End If

                sngRainIntercepted = sngRain  ' All available water stored
                DPI_M = DPI_M + EvAct

            Else  ' If there is some spare water and the storage is full



                If EvPot > PI Then ' More water was available than could be held resulting in storage screen being full

                    EvAct = PI 'full screen storage evaporated

                Else

                    EvAct = EvPot

                End If

                ' Store overflows. Rain is used to refill the store to PI and to replace what
                ' evaporated; the rest passes on. Example: PI 2, PIS 1, rain 5, EvPot 0.5 gives
                ' sngRainIntercepted 1.5, 3.5 mm passing on, and PIS 2.
                sngRainIntercepted = EvAct + (PI - PIS)

                PIS2 = PI
                DPI_M = DPI_M + EvAct

            End If

            sngRain = sngRain - sngRainIntercepted
            PIS = PIS2
            EvPot = EvPot - EvAct

        End If

        '*******************************************Interception finished*****************************

        Dim sngIF1 As Single

        'The following code runs if there is no interception storage screen (PI=0) or if the storage screen has remaining storage space
        If bAllRainIntercepted = False Then

            '***************************************Second stage - Input as surface flow******************************

            sngIF1 = sngRain * AI
            TSurfI = TSurfI + sngIF1 '(Impervious area*rainfall)
            sngRain = sngRain - sngIF1 '(Pervious area*rainfall)



            Dim z As Single       'Current runoff producing fraction of avail rain
            Dim sngZmin As Single     'current lower limit of runoff producing fraction
            Dim Zmax As Single    'current upper limit of runoff producing fraction

            ' ZmaxN is per hour, so it is scaled by the step length in hours. A one-day step (DT =
            ' 1) gives 24 * ZmaxN.
            Zmax = ZmaxN * sngDT / HourAsFractionOfDay  'calculating Zmax


            ' The runoff limit shrinks as the soil fills. It is 4 times Zmax when S1 is 0, 2 times
            ' at half of ST, and 1 time at ST.
            Zmax = CSng(4 * Zmax / 2 ^ (2 * S1 / ST))

            sngZmin = RatioZminZmax * Zmax 'somewhat simplified

            z = CSng(0.5 * (sngZmin + Zmax))

            ' Pervious rain up to Zmin gives no runoff, and above Zmax all rain beyond z runs off.
            ' When ZminN equals ZmaxN, only the first and last branches can be reached, so the
            ' (Zmax - Zmin) divisors are never zero.
            If sngRain <= sngZmin Then

                sngIF1 = 0.0

            ElseIf sngRain < z Then

                ' Between Zmin and the midpoint z, runoff grows as a cubic. At z it reaches
                ' (Zmax-Zmin)/12, the same value the next branch gives there, so the curve has no
                ' jump.
                sngIF1 = CSng((2.0 * ((sngRain - sngZmin) ^ 3)) / (3.0 * ((Zmax - sngZmin) ^ 2)))

            ElseIf sngRain < Zmax Then

                sngIF1 = CSng((sngRain - z) + (2.0 * ((Zmax - sngRain) ^ 3)) / (3.0 * ((Zmax - sngZmin) ^ 2)))

            Else

                sngIF1 = sngRain - z

            End If

            TSurfI = TSurfI + sngIF1
            sngRain = sngRain - sngIF1

        End If


        '****************************Third stage - Surface Pondage Evaporation******************************************
        If PndStor > 0 Then
            Dim sngPE1 As Single

            ' Pond evaporation takes the smaller of the remaining potential evaporation and the
            ' pond store.
            Select Case EvPot
                Case Is = 0.0
                    sngPE1 = 0.0
                Case Is < PndStor
                    sngPE1 = EvPot
                Case Is >= PndStor
                    sngPE1 = PndStor
            End Select

            EvPot = EvPot - sngPE1
            PndStor = PndStor - sngPE1 'This stores the new pondage store value for the timestep
            PndEvT = PndEvT + sngPE1
        End If

        '****************************Fourth Stage - Soil Moisture Accounting*******************************************

        Dim SEvT1 As Single
        Dim SEv As Single
        Dim sngDEL12 As Single
        Dim S2pie As Single
        Dim Q As Single
        Dim sngDIF As Single

        ' Soil evaporation is limited to what potential evaporation remains after interception and
        ' pondage.
        If EvPot = 0 Then
            SEv = 0.0
        Else

            'Calculating SEV = soil evaporation 
            'New equations are in the format a = xb + yc
            If R = 10.0 Then
                ' When R is 10, soil evaporation scales with the square root of how full the store
                ' is.
                SEv = CSng(EvPot * Math.Sqrt(S1 / ST))
            Else
                Dim sngECOEF As Single

                ' The evaporation passed in is a daily rate, and peMax is the largest value found
                ' in the evaporation file.
                sngECOEF = CSng(evaporation / (ST - R * ST + (R * evaporation / peMax))) 'MANSEV = modified average potential soil evaporation from soil store: this is part of Eq. 4.34: "Modelling of Hydrologic Processes" Maidment 1993 Pg. 4.37

                SEv = CSng(((evaporation - (sngECOEF * ST)) + (sngECOEF * S1)) * sngDT)  '= SMWBM eqn 4.34 subtitutions are: evaporation=PE, ECOEF=C, S1=S

            End If
            'This limits the maximum amount of water that can be evaporated from the store. Essentially doesn't allow the evaporation to go over the max.

            If SEv <= 0.0 Then
                SEv = 0.0
            Else
                ' Soil evaporation can never be more than the remaining potential evaporation or
                ' the water in the store.
                SEv = Math.Min(SEv, Math.Min(EvPot, S1))
            End If
        End If

        'Deduct soil evaporation from soil store 1
        SEvT1 = SEv
        SEvT = SEvT + SEvT1
        S1 = S1 - SEvT1
        EvPot = Math.Max(EvPot - SEv, 0.0)

        ' Any pondage is put back into the soil balance each step. PndStor is then replaced, not
        ' added to, in the overflow stage below.
        sngDEL12 = S1 + sngRain + PndStor
        ' S2pie is a first guess at the store after draining at last step's rate Q1, floored at
        ' SL, and is used only to size this step's drainage Q.
        S2pie = sngDEL12 - (Q1 * sngDT)
        S2pie = Math.Max(S2pie, SL)

        If sngDEL12 <= SL Then
            'is SL storage level at which base flow cutoff occurs=SL
            'If sngDEL12 is less than or equal to this, than base flow is nil
            Q = 0.0
        Else
            ' Drainage rate follows A*(S-SL)^POW, so with A from InitParameters it equals FT when
            ' S is at ST. Example: FT 10, ST 200, SL 50, POW 2, S2pie 125 gives 2.5 mm per day.
            Q = A * (S2pie - SL) ^ POW * sngDT '=QA
            ' Drainage is capped so the store never goes below SL. If the store would still sit
            ' above ST, Q becomes the excess, but no more than FT*DT.
            If sngDEL12 - Q < SL Then 'QA cannot take the soil moisture store lower than the baseflow cutoff storage level
                Q = sngDEL12 - SL
            ElseIf sngDEL12 - Q > ST Then
                Q = Math.Min(sngDEL12 - ST, FT * sngDT) 'is the flow through soil store to surface flow when soil moisture store is at capacity=ST
            End If
        End If

        '**********************************Fifth phase - Fast Flow Generation calcs***************************************

        S2 = sngDEL12 - Q 'Used here in preparation for processing the remaining soil moisture
        '****soil cannot exceed ST so overflow will be converted to surface flow or pondage
        If S2 > ST Then
            sngDIF = S2 - ST
            S2 = ST
            ' Water above ST is split: the DIV share stays as pondage and (1 - DIV) goes to
            ' surface inflow. Example: an excess of 10 with DIV 0.3 gives 7 to surface and 3
            ' ponded.
            sngIF1 = sngDIF * (1 - DIV) 'Surface flow (DIV = % that goes directly to surface flow)
            PndStor = sngDIF - sngIF1
        Else
            sngIF1 = 0.0
            PndStor = 0.0
        End If

        'Performs some more processing on the remaining water after Q subtracted for Perc and the remainder goes to surf flow
        TSurfI = TSurfI + sngIF1

        '****************Sixth Phase - Groundwater percolation & surface flow attenuation*************************


        Perc = Perc + Q
        S1 = S2
        ' Q1 keeps the drainage as a rate per day so the next step's S2pie guess stays right when
        ' DT changes.
        Q1 = Q / sngDT 'is the baseflow recession coefficient=NA
    End Function

    ''' <summary>
    ''' The same stages as RunMainModelTimeStepExtEvap, but potential evaporation comes from the
    ''' monthly PE table, and soil evaporation from the monthly B and C coefficients.
    ''' </summary>
    Private Function RunMainModelTimeStep(ByVal sngRain As Single, ByVal sngDT As Single, ByVal nMonth As Integer) As Boolean

        Dim bAllRainIntercepted As Boolean

        Dim EvapFA As Single   'Total evap (mm/timestep) from full area
        Dim PndEv1 As Single   'Total evap (mm/timestep) from pondage area

        bAllRainIntercepted = False

        '****************************Interception - second: evaporation*******************************

        EvPot = PE(nMonth) * sngDT

        If PI > 0.0 Then

            Dim PIS2 As Single   'Interception store at end of timestep

            Dim sngRainIntercepted As Single

            PIS2 = PIS + sngRain - EvPot

            If PIS2 <= PI Then  'If there is a storage but it is not full
                bAllRainIntercepted = True
                If EvPot > PIS + sngRain Then ' All available water (including rainfall) evaporated

                    EvAct = PIS + sngRain
                    PIS2 = 0.0
                Else

                    EvAct = EvPot

                End If

                sngRainIntercepted = sngRain  ' All available water stored
                DPI_M = DPI_M + EvAct

            Else  ' If there is some spare water and the storage is full



                If EvPot > PI Then ' More water was available than could be held resulting in storage screen being full

                    EvAct = PI 'full screen storage evaporated

                Else

                    EvAct = EvPot

                End If

                sngRainIntercepted = EvAct + (PI - PIS)

                PIS2 = PI
                DPI_M = DPI_M + EvAct

            End If

            sngRain = sngRain - sngRainIntercepted
            PIS = PIS2
            EvPot = EvPot - EvAct

        End If

        '*******************************************Interception finished*****************************

        Dim sngIF1 As Single

        'The following code runs if there is no interception storage screen (PI=0) or if the storage screen has remaining storage space
        If bAllRainIntercepted = False Then

            '***************************************Second stage - Input as surface flow******************************

            sngIF1 = sngRain * AI
            TSurfI = TSurfI + sngIF1 '(Impervious area*rainfall)
            sngRain = sngRain - sngIF1 '(Pervious area*rainfall)



            Dim z As Single       'Current runoff producing fraction of avail rain
            Dim sngZmin As Single     'current lower limit of runoff producing fraction
            Dim Zmax As Single    'current upper limit of runoff producing fraction

            Zmax = ZmaxN * sngDT / HourAsFractionOfDay  'calculating Zmax

            'This formula takes into account the varying storage capacity of the soil store by conditioning the maximum zmax value against this instant soil moisture store value
            Zmax = CSng(4 * Zmax / 2 ^ (2 * S1 / ST))

            sngZmin = RatioZminZmax * Zmax 'somewhat simplified

            z = CSng(0.5 * (sngZmin + Zmax))

            If sngRain <= sngZmin Then

                sngIF1 = 0.0

            ElseIf sngRain < z Then

                'the following eqn is from the Maidment book - SMWBM eqn 4.19
                sngIF1 = CSng((2.0 * ((sngRain - sngZmin) ^ 3)) / (3.0 * ((Zmax - sngZmin) ^ 2)))

            ElseIf sngRain < Zmax Then

                'The following eqn is from the Maidment book - SMWBM)
                sngIF1 = CSng((sngRain - z) + (2.0 * ((Zmax - sngRain) ^ 3)) / (3.0 * ((Zmax - sngZmin) ^ 2)))

            Else
                'The following eqn is from the Maidment book - SMWBM)
                sngIF1 = sngRain - z

            End If

            TSurfI = TSurfI + sngIF1
            sngRain = sngRain - sngIF1

        End If


        '****************************Third stage - Surface Pondage Evaporation******************************************
        If PndStor > 0 Then
            Dim sngPE1 As Single

            Select Case EvPot
                Case Is = 0.0
                    sngPE1 = 0.0
                Case Is < PndStor
                    sngPE1 = EvPot
                Case Is >= PndStor
                    sngPE1 = PndStor
            End Select

            EvPot = EvPot - sngPE1
            PndStor = PndStor - sngPE1 'This stores the new pondage store value for the timestep
            PndEvT = PndEvT + sngPE1
        End If

        '****************************Fourth Stage - Soil Moisture Accounting*******************************************

        Dim SEvT1 As Single
        Dim SEv As Single
        Dim sngDEL12 As Single
        Dim S2pie As Single
        Dim Q As Single
        Dim sngDIF As Single


        If EvPot = 0 Then
            SEv = 0.0
        Else


            'New equations are in the format a = xb + yc
            If R = 10.0 Then
                SEv = CSng(EvPot * Math.Sqrt(S1 / ST))
            Else
                ' B and C are indexed by month 0..11, and the result is scaled to the step length.
                SEv = (C(nMonth) + B(nMonth) * S1) * sngDT
            End If
            'This limits the maximum amount of water that can be evaporated from the store. Essentially doesn't allow the evaporation to go over the max.

            If SEv <= 0.0 Then
                SEv = 0.0
            Else
                SEv = Math.Min(SEv, Math.Min(EvPot, S1))
            End If
        End If

        'Deduct soil evaporation from soil store 1
        SEvT1 = SEv
        SEvT = SEvT + SEvT1
        S1 = S1 - SEvT1 'original S1 - actual evaporation from soil moisture store
        EvPot = Math.Max(EvPot - SEv, 0.0) 'sets the remaining evaporation as the max(existing evaporatio amount minus what has already been taken out as evaporation, zero)

        sngDEL12 = S1 + sngRain + PndStor
        S2pie = sngDEL12 - (Q1 * sngDT)
        S2pie = Math.Max(S2pie, SL)


        If sngDEL12 <= SL Then
            'is SL storage level at which base flow cutoff occurs=SL
            'If sngDEL12 is less than or equal to this, than base flow is nil
            Q = 0.0
        Else
            Q = A * (S2pie - SL) ^ POW * sngDT '=QA
            If sngDEL12 - Q < SL Then 'QA cannot take the soil moisture store lower than the baseflow cutoff storage level
                Q = sngDEL12 - SL
            ElseIf sngDEL12 - Q > ST Then
                Q = Math.Min(sngDEL12 - ST, FT * sngDT) 'is the flow through soil store to surface flow when soil moisture store is at capacity=ST
            End If
        End If
        '**********************************Fifth phase - Fast Flow Generation calcs***************************************

        S2 = sngDEL12 - Q 'Used here in preparation for processing the remaining soil moisture
        '****soil cannot exceed ST so overflow will be converted to surface flow or pondage
        If S2 > ST Then
            sngDIF = S2 - ST
            S2 = ST
            sngIF1 = sngDIF * (1 - DIV) 'Surface flow (DIV = % that goes directly to surface flow)
            PndStor = sngDIF - sngIF1
        Else
            sngIF1 = 0.0
            PndStor = 0.0
        End If

        'Performs some more processing on the remaining water after Q subtracted
        'for Perc and the remainder goes to surf flow
        TSurfI = TSurfI + sngIF1


        '****************Sixth Phase - Groundwater percolation & surface flow attenuation*************************


        Perc = Perc + Q
        S1 = S2 'Transfers S2 to S1 to be the storage variable next time step
        Q1 = Q / sngDT 'is the baseflow recession coefficient=NA

    End Function

    ''' <summary>
    ''' Groundwater outflow follows coeff*GWS^1.5*DT, and percolation Perc is added to GWS in the
    ''' same step.
    ''' </summary>
    Private Function RunGWStorageAndSWAttenuationCalcs(ByVal sngDT As Single) As Boolean

        'Groundwater storage calculations 
        GFmm = CSng(sngGWCoeff * (GWS ^ 1.5) * sngDT)  '= QVN

        ' If outflow is more than the store holds, GFmm is cut to what was there and the store
        ' ends at zero. Example: coefficient 0.01, GWS 100 and DT 1 give 10 mm.
        GWS = GWS + Perc - GFmm

        If GWS < 0 Then
            GFmm = GFmm + GWS 'leaves as used storage
            GWS = 0.0
        End If

        'Surface flow attenuation
        'C1 and C2 are different attenuation constants

        Dim O1 As Single

        ' O1 and I2 carry surface inflow from one call to the next, so this routine must run
        ' exactly once per output step after the soil model has filled TSurfI.
        O1 = I2 'represents the surface runoff from the previous time-step
        I2 = TSurfI
        ' Muskingum-style routing step: O1 is the previous inflow and I2 the new one. The new O2
        ' is the old O2 plus C1*DT*(O1-O2) plus C2*DT*(I2-O1). With TL = 1.5, C1 = 0.5 and C2 =
        ' 0.25. O1 must take I2 before I2 is overwritten, or the routing would see the same inflow
        ' twice.
        O2 = C1 * sngDT * (O1 - O2) + C2 * sngDT * (I2 - O1) + O2
        If O2 < 0 Then O2 = 0.0

    End Function

    'Resets parameters used in the SMWBM that are calculated multiple times in the module
    Private Sub ResetParams()

        ' These hold totals for one output step and must be cleared before each step so rows do
        ' not add up across steps.
        Perc = 0.0   'groundwater percolation index
        TSurfI = 0.0 'total current surface flow index
        PndEvT = 0.0   'total pondage evaporation index
        SEvT = 0.0 'total evaporation index
        DPI_M = 0.0 'total interception index

    End Sub

    ''' <summary>
    ''' Splits a day's rain into hourly amounts in the first slots, with the heaviest rain in the
    ''' middle hours.
    ''' </summary>
    Private Sub DisaggregateRainDay(ByRef dr As DisaggRainStruct, ByVal sngRain As Single)

        Dim nMaxHour As Integer

        Dim sngCumRain As Single
        Dim sngPrevCumRain As Single

        Dim hourCount As Short

        ' All 24 slots are cleared each call because the same array is reused for every day.
        For hourCount = 0 To 23
            dr.arrsngRain(hourCount) = 0!
        Next

        ' Zero rain gives nLastHour 0, so a caller that loops to nLastHour runs a single dry step
        ' covering the whole day.
        If sngRain = 0 Then
            dr.nLastHour = 0
            dr.arrsngRain(0) = 0!
        Else

            'determine number of hours with rainfall
            nMaxHour = CShort(CDbl(AA) + CDbl(BB) * sngRain)
            ' The number of rain hours is AA + BB*rain rounded by CShort, then clamped to 1..24.
            If nMaxHour < 1 Then
                nMaxHour = 1
            ElseIf nMaxHour > 24 Then
                nMaxHour = 24
            End If

            Select Case nMaxHour
                Case 1
                    dr.arrsngRain(0) = sngRain
                ' Two rain hours are split 20% then 80% of the day's total.
                Case 2
                    dr.arrsngRain(0) = CSng(0.2 * sngRain)
                    dr.arrsngRain(1) = CSng(0.8 * sngRain)
                Case Else
                    sngPrevCumRain = 0.0

                    For hourCount = 1 To nMaxHour 'max is 24 hours so it fits time-step of rainfall file (i.e. this works with 3, 6, 12 or 24 hour time-steps of rainfall)
                        ' The cumulative share by hour h is h²/(h²+(n-h)²), which reaches 1 at h =
                        ' n, so all of the day's rain is handed out. Example: 10 mm over 4 hours
                        ' gives 1, 4, 4 and 1 mm.
                        sngCumRain = CSng(sngRain * (hourCount ^ 2 / (hourCount ^ 2 + (nMaxHour - hourCount) ^ 2)))
                        dr.arrsngRain(hourCount - 1) = sngCumRain - sngPrevCumRain
                        sngPrevCumRain = sngCumRain
                    Next
            End Select


        End If

        'Adjust to take account of hours without any rainfall at end of day
        If nMaxHour < 24 Then
            ' The slot after the last rain hour is a dry step. Callers that stop at nLastHour
            ' stretch it to the end of the day. With 24 rain hours there is no dry step and hour
            ' 23 is the last.
            dr.nLastHour = nMaxHour
            dr.arrsngRain(dr.nLastHour) = 0.0
        Else
            dr.nLastHour = 23
        End If


    End Sub


    Public Function CreateOutputFile(ByVal Parent As Object, ByVal UpdateProgressInfo As UpdateProgressInfoFunc, ByVal bOutputStreamflowOnly As Boolean) As IO.StreamWriter

        Dim LenFolderPath As Short
        Dim strOutputFileName As String  'string denoting the output file name



        ' The output goes next to the project file, with the extension dropped and
        ' "_Out.csv" added. Example: Catchment.wbmi becomes Catchment_Out.csv.
        LenFolderPath = CShort(InStrRev(strProjectFileName, "\"))
        strOutputFileName = Left(strProjectFileName, LenFolderPath) & Mid(strProjectFileName, LenFolderPath + 1, Len(strProjectFileName) - (LenFolderPath + Len(IO.Path.GetExtension(strProjectFileName)))) & "_Out.csv"

        'Outputs the SMWBM_Output to a file     
        On Error GoTo HandleOutputError


        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(strOutputFileName)


        ' The header columns must match, in order, the rows written by the run methods.
        If bOutputStreamflowOnly Then

            'If outputting in cumecs
            sw.WriteLine("{0},{1},{2}", "Date/Time", "Runoff (mm)", " cumec")

        Else

            'MUST output in this order for other software to read results properly
            sw.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13}", "Date/Time", "Rainfall (mm)",
                         "Evaporation (mm)", "Soil Moisture (mm)", "Soil Evap (mm)", "Surface Pondage (mm)",
                         "Pondage Evap (mm)", "Int. Store (mm)", "Int. Loss (mm)", "GW Perc (mm)",
                         "GW Storage (mm)", "Surf Runoff (mm)", "GW Flow (mm)", "Att. Surf Runoff (mm)")

        End If

        Return sw

HandleOutputError:
        ' Error 75 is the runtime's path or file access error, usually a file already open
        ' elsewhere.
        If Err.Number = 75 Then
            Msg = "Close the output file in use and retry."
        Else
            Msg = "An unexpected error occurred with the output file, so unless there is an obvious solution, check this file, restart the application and try again"
        End If


        Msg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCrLf & vbCrLf & Msg

        MsgBox(Msg, , "Error")

        'closes the output file still open to the system so it can be opened in the future without restarting the system
        If sw IsNot Nothing Then sw.Close()

        ' After an error the function returns Nothing, which Process treats as a failed run.
        UpdateProgressInfo.Invoke("Error: Output file " & strOutputFileName & "could not be created!")

    End Function


    ''' <summary>
    ''' Slot meanings are fixed by position: 0 is AREA in km², 3 is ST, 14 is QOBS, and so on.
    ''' </summary>
    Public Sub GetParameters()
        'Gets the parameters that the user inputs into the textboxes on the user form

        AREA = arrSMWBMPara(0)
        POW = arrSMWBMPara(1)
        SL = arrSMWBMPara(2)
        ST = arrSMWBMPara(3)
        FT = arrSMWBMPara(4)
        AI = arrSMWBMPara(5)
        ZminN = arrSMWBMPara(6)
        ZmaxN = arrSMWBMPara(7)
        PI = arrSMWBMPara(8)
        R = arrSMWBMPara(9)
        DIV = arrSMWBMPara(10)
        TL = arrSMWBMPara(11)
        GL = arrSMWBMPara(12)
        QOBS = arrSMWBMPara(14)
        ' AA and BB are kept as text and turned back into numbers when rain hours are counted.
        AA = CStr(arrSMWBMPara(15))
        BB = CStr(arrSMWBMPara(16))

    End Sub

    ''' <summary>
    ''' Sets the starting state so the model begins in balance with the observed flow QOBS.
    ''' </summary>
    Public Sub InitParameters()

        RatioZminZmax = ZminN / ZmaxN

        'Resets the firt-loop-only equations: always the same for each timestep
        C1 = CSng((1.0 / (TL + 0.5)))
        ' C1 = 1/(TL+0.5) and C2 = C1/2 are the routing weights. Example: TL 1.5 gives 0.5 and
        ' 0.25.
        C2 = CSng((0.5 * C1))

        'Initial model parameters
        O2 = QOBS

        'determine run values

        '***************************************************************
        'active actions - START

        S1 = CSng(SL + (ST - SL) * ((QOBS / FT) ^ (1 / POW))) 'Equilibrium soil store(mm)

        ' S1 comes from the drainage rule run backwards for Q = QOBS. Example: SL 50, ST 200, FT
        ' 10, POW 2, QOBS 2.5 gives S1 = 125. When QOBS is greater than FT, S1 would be above ST,
        ' so it is clamped here.
        If S1 > ST Then S1 = ST

        'Groundwater equil parameters
        GW = 1 / GL 'ground water flow attenuation lag calibration parameter (d)
        ' GW is the inverse of GL, and the initial groundwater store is QOBS*sqrt(ST)/GW^(2/3)/10.
        GWS = CSng((QOBS * Math.Sqrt(ST) / (GW ^ 0.6666667) / 10.0)) 'initial aquifer stored water (mm)

        ' The groundwater outflow coefficient is fixed for the run. Outflow per day is this
        ' coefficient times GWS^1.5.
        sngGWCoeff = CSng(GW / Math.Sqrt(ST))

        'Calculated baseflow recession parameters
        A = CSng(FT / ((ST - SL) ^ POW))
        ' With S1 at equilibrium, Q1 equals QOBS (2.5 in the example above), so the first S2pie
        ' guess is consistent.
        Q1 = CSng(A * ((S1 - SL) ^ POW))


        'Interception variables
        PndStor = 0.0
        PIS = 0.0

        'Surface runoff variables
        I2 = 0.0

    End Sub

    Private Sub HandleError()

        ' 13, 53 and 62 are the runtime's type mismatch, file not found and input past end of file
        ' errors.
        Select Case Err.Number
            Case 13
                'Not needed to be used for ms-dos program
                MsgDesc = vbCr & "Possible Causes:" _
                    & vbCr & "  Possibly file format error.  Check start and end of input files in Wordpad for derelict code!"
            Case 53
                MsgDesc = vbCr & "Possible Causes:" _
                & vbCr & "  Input file missing or incorrect name.  Check that selected input files exists!"
            Case 62
                MsgDesc = vbCr & "Possible Causes:" _
                & vbCr & "  Incomplete rainfall record.  Check that all days in month included!"

        End Select
        Msg = "Error #" & Str(Err.Number) & ".  " & Err.Description & "!" + Chr(13) & MsgDesc
        MsgBox(Msg, , "Error")

        lblStatus = "ERROR - Simulation Stopped!!!"

    End Sub


    '***** SMWBM 3.0 Calculate number of days in input month *****

    Public Function DaysInMth(ByRef FirstDay As String)

        ' FirstDay is read with CDate in the current culture. The result is the day count from
        ' FirstDay to the same day next month.
        Dim strNextMonth As String
        strNextMonth = CStr(DateAdd(DateInterval.Month, 1, CDate(FirstDay)))
        'This function deducts the smaller date from the larger date and calculates the difference in days
        DaysInMth = DateDiff(DateInterval.Day, CDate(FirstDay), CDate(strNextMonth))
        '****************************************************

    End Function

    Public Function GetVersion() As String
        Return strSMWBM_DLL_Ver & " - Release"
    End Function

#Region "--- Test Functions"

    '*****************************************************************
    'These functions are for testing purposes and provide accurate
    'timing information as to the efficiency of the program code
    Private Sub DEBUG_StartTimer()
        DEBUG_dblLast = Environment.TickCount
    End Sub

    ''' <summary>
    ''' Keeps the milliseconds since the last call in DEBUG_dblInterval, which nothing shown reads.
    ''' </summary>
    Private Sub DEBUG_OutputTimeInterval(ByRef str As String)
        DEBUG_dblNow = Environment.TickCount

        DEBUG_dblInterval = DEBUG_dblNow - DEBUG_dblLast
        DEBUG_dblLast = DEBUG_dblNow
    End Sub

    Private Sub DEBUG_OutputTime(ByRef str As String)
        DEBUG_dblLast = Environment.TickCount

    End Sub

#End Region

End Class
