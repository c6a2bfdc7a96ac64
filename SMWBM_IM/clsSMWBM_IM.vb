' Runs a soil moisture and water balance model day by day over paired rainfall and evaporation
' files. When soil moisture falls to a trigger level inside a month window, it adds scheduled
' irrigation. It writes daily, yearly-by-month and optimisation CSV files beside the project file.
' Callers set file names, dates and the two parameter arrays through the write-only properties,
' then call Process for one run or ProcessTest to search for the smallest rate that keeps days
' below WP within a tolerance. Both entry points validate the files, then call GetParameters,
' GetIMParameters and InitParameters in that order, because each step reads values the one before
' it set. All model state lives in class fields shared by RunCase1, the per-step soil routine, the
' daily groundwater and routing routine, and the yearly summaries used by OutputMonthlyData and
' Percentile.
Option Compare Text

Imports System.IO
Imports System.Math
Imports System.Reflection
Imports System.Deployment.Application
Imports SMWBM.Common
Imports SMWBM.Common.Callbacks


Public Class clsSMWBM_IM

#Region "Class Variables and Declarations"
#Region "Global Objects"
    ''' <summary>
    ''' asm is typed Object, so reading asm.Location on the next line is late bound and resolved at
    ''' run time; these initializers run when an instance is constructed.
    ''' </summary>
    Dim asm As Object = Reflection.Assembly.GetExecutingAssembly()
    Dim fi As Object = New FileInfo(asm.Location)
    ''' <summary>
    ''' Filled once at construction by AssemblyVersion; GetVersion returns it with a release suffix
    ''' appended.
    ''' </summary>
    Dim strSMWBM_IM_DLL_Ver As String = AssemblyVersion()

    ''' <summary>
    ''' The three output files take their names from this path's folder and base name, so a project
    ''' file named Site gets Site_Zenvirix_Out.csv, Site_IM_Monthly_Out.csv and
    ''' Site_Zenvirix_Opt.csv beside it.
    ''' </summary>
    Dim strProjectFileName As String
    ''' <summary>
    ''' Copied into evapData by Process and ProcessTest; RunCase1 reads that file one line per
    ''' rainfall line.
    ''' </summary>
    Dim strEvapFileName As String


    ''' <summary>
    ''' Only strFileName is set through RainFileName. Process and ProcessTest copy the structure's
    ''' fields into rainData before validation, then overwrite bConstantRainInterval and
    ''' tsMinTimeStep here.
    ''' </summary>
    Dim RainFileInfo As RainFileStruct

    ''' <summary>
    ''' Run bounds. Their difference becomes tsFullInterval, which is passed to the file validation
    ''' and sizes the progress steps. The daily loop stops once a simulated date reaches dttmEnd.
    ''' </summary>
    Dim dttmStart As DateTime
    Dim dttmEnd As DateTime

    Private tsFullInterval As TimeSpan

#End Region
#Region "Parameter Variables"
    ''' <summary>
    ''' Seventeen values, indices 0 to 16, written through Parameters and unpacked into named fields
    ''' by GetParameters; index 13 is not read there.
    ''' </summary>
    Dim arrSMWBMPara(16) As Single
    ''' <summary>
    ''' Twenty-four values, indices 0 to 23, in the layout given at IM_Parameters; GetIMParameters
    ''' turns them into the irrigation fields.
    ''' </summary>
    Dim arrSMWBM_IMPara(23) As Single
#End Region
#Region "Progress Variables"
    ''' <summary>
    ''' Progress moves in 1 percent steps. tsProgressInterval is one hundredth of the run. Each time
    ''' a simulated date reaches dttmNextProgressDate, ProcessProgressBar adds one to
    ''' sngPercentProgress and moves the mark on by this interval.
    ''' </summary>
    Dim tsProgressInterval As TimeSpan
    Dim dttmNextProgressDate As DateTime
    Dim sngPercentProgress As Single
#End Region
#Region "Model Variables"

    ''' <summary>
    ''' Zero-based month of the day being simulated, used to index PE, B, C, KcMonthly and the
    ''' IMOutput arrays. nLastMonth holds the previous day's month so RunCase1 can see the change
    ''' from 11 to 0 at a year end.
    ''' </summary>
    Dim nCurMonth As Integer
    Dim nLastMonth As Integer
    ''' <summary>
    ''' Length of the current model step as a fraction of a day: 1/24 for an hourly step, 1 for a
    ''' whole day.
    ''' </summary>
    Dim DT As Single
    ''' <summary>
    ''' Per-month totals for the simulated year in progress; OutputMonthlyData writes them as one
    ''' row and then clears all twelve entries of each array.
    ''' </summary>
    Dim IMOutput As IMYearOutput

    ''' <summary>
    ''' RunCase1 fills irr.arrsngRain with the irrigation depth planned for each hour of the current
    ''' day; the structure's nLastHour is not set for it.
    ''' </summary>
    Dim irr As DisaggRainStruct
    ''' <summary>
    ''' Loop counter for RunCase1's hourly irrigation slots, kept as a class field.
    ''' </summary>
    Dim t As Short

    Private lblStatus As String
    ''' <summary>
    ''' PE, B and C are twelve-entry monthly tables read only by RunMainModelTimeStep. PE(month)
    ''' times DT gives a step's potential evaporation; (C + B * S1) times DT gives soil evaporation
    ''' when R is not 10.
    ''' </summary>
    Private PE(11) As Single
    Private PEMax As Single
    Private ECoef As Single
    Private B(11) As Single
    Private C(11) As Single
    ''' <summary>
    ''' AA and BB are Strings taking values from parameter indices 15 and 16. DisaggregateRainDay
    ''' uses them in arithmetic, so they are converted back to numbers there.
    ''' </summary>
    Private AA As String
    Private BB As String
    ''' <summary>
    ''' EvPot is the potential evaporation still unmet within the current step; interception, pond
    ''' and soil evaporation reduce it in turn. EvAct is what the interception store lost.
    ''' </summary>
    Private EvAct As Single
    Private EvPot As Single
    ''' <summary>
    ''' PndEvT, TSurfI, SEvT, Perc and DPI_M are running totals. ResetParams zeroes them at the
    ''' start of each day in RunCase1, so a daily output row reports the sum over that day's
    ''' sub-daily steps.
    ''' </summary>
    Private PndEvT As Single
    ''' <summary>
    ''' Water held above ST as ponding. The pond evaporation stage draws on it first, and the next
    ''' step adds the rest back into the soil balance through TSw1.
    ''' </summary>
    Private PndStor As Single
    ''' <summary>
    ''' Surface runoff gathered within the day: the AI share of rain, infiltration excess, and the
    ''' part of any overflow above ST that does not pond.
    ''' </summary>
    Private TSurfI As Single
    ''' <summary>
    ''' Set to ZminN / ZmaxN in InitParameters; the infiltration stage multiplies it by ZMAXNt to
    ''' find Z.
    ''' </summary>
    Private RatioZminZmax As Single
    ''' <summary>
    ''' S1 is the soil moisture store carried from step to step and compared with AD, CD and WP for
    ''' irrigation and with SL and ST for drainage. S2 is scratch for the store after drainage.
    ''' </summary>
    Private S1 As Single
    Private S2 As Single
    Private SEvT As Single
    ''' <summary>
    ''' Drainage rate of the previous step (Q2 / DT); the next step subtracts Q1 * DT from the
    ''' available water before computing its own drainage.
    ''' </summary>
    Private Q1 As Single
    ''' <summary>
    ''' Set in InitParameters to FT / (ST - SL) ^ POW, so drainage runs at rate FT when the
    ''' available water sits at ST.
    ''' </summary>
    Private A As Single
    ''' <summary>
    ''' The day's percolation total, which RunGWStorageAndSWAttenuationCalcs adds to the groundwater
    ''' store.
    ''' </summary>
    Private Perc As Single
    ''' <summary>
    ''' GW is 1 / GL. GWS is the groundwater store and GFmm a day's groundwater outflow;
    ''' RunGWStorageAndSWAttenuationCalcs updates both.
    ''' </summary>
    Private GW As Single
    Private GWS As Single
    Private GFmm As Single
    ''' <summary>
    ''' Routing weights from InitParameters, C1 = 1 / (TL + 0.5) and C2 = C1 / 2, scaled by the step
    ''' length each time they are used.
    ''' </summary>
    Private C1 As Single
    Private C2 As Single
    Private DPI_M As Single
    ''' <summary>
    ''' Routed surface outflow carried from day to day; InitParameters starts it at QOBS.
    ''' </summary>
    Private O2 As Single
    ''' <summary>
    ''' Computed as (GFmm + O2) * AREA * 1000 / 86400 for the cumec column, so 8.64 with AREA 10
    ''' gives 1.000.
    ''' </summary>
    Private O2cumec As Single
    Private AREA As Single
    Private POW As Single
    Private SL As Single
    Private ST As Single
    Private FT As Single
    Private AI As Single
    Private ZminN As Single
    Private ZmaxN As Single
    Private PI As Single
    Private R As Single
    Private DIV As Single
    Private TL As Single
    Private GL As Single
    Private QOBS As Single
    Private PAW As Single
    ''' <summary>
    ''' AD is the level the hourly irrigation cap in RunCase1 works against; CD is the start-of-day
    ''' S1 at or below which a day may be irrigated.
    ''' </summary>
    Private AD As Single
    Private CD As Single
    Private PAR As Single
    ''' <summary>
    ''' HAR is PAR spread over AppD hourly steps: PAR 30 with AppD 6 gives 5 per hour before the AD
    ''' cap.
    ''' </summary>
    Private HAR As Single
    Private AppD As Single
    ''' <summary>
    ''' A day can be irrigated only when its rainfall is at or below RT.
    ''' </summary>
    Private RT As Single
    ''' <summary>
    ''' Zero-based month indexes compared with nCurMonth. The window wraps the year end when
    ''' ZenvirixEnd is below ZenvirixStart.
    ''' </summary>
    Private ZenvirixStart As Integer
    Private ZenvirixEnd As Integer
    ''' <summary>
    ''' False applies the single Kc in every month; True applies KcMonthly for the step's month.
    ''' </summary>
    Private KcType As Boolean
    Private Kc As Single
    Private KcMonthly(11) As Single
    Private WP As Single
    ''' <summary>
    ''' Read only when a full daily output row is written.
    ''' </summary>
    Private EFF As Single
    ''' <summary>
    ''' Groundwater outflow coefficient GW / Sqrt(ST), set in InitParameters.
    ''' </summary>
    Private sngGWCoeff As Single
    ''' <summary>
    ''' Water currently held in the interception store, at most PI; InitParameters sets it to 0.
    ''' </summary>
    Private PIS As Single
    ''' <summary>
    ''' Carries the previous day's surface runoff into RunGWStorageAndSWAttenuationCalcs. RunCase1
    ''' declares a local I2 of its own, and that local does not change this field.
    ''' </summary>
    Private I2 As Single
#End Region
#Region "Miscellaneous Variables"
    Private MsgDesc, Msg As String
    ''' <summary>
    ''' Set by CancelRun and cleared when Process or ProcessTest starts. The day loops test it once
    ''' per day, so a cancel ends the run after the current day.
    ''' </summary>
    Private bCancelRun As Boolean = False
    ''' <summary>
    ''' One hour as a fraction of a day; it is the default DT for sub-daily steps and the divisor
    ''' that scales ZmaxN to a step.
    ''' </summary>
    Private HourAsFractionOfDay As Single = 1 / 24


#End Region


#Region "Revision Variables"
    Private nRev As Integer
#End Region

#End Region
#Region "Class Structures"
    ''' <summary>
    ''' One day's rain spread over up to 24 hourly slots; nLastHour is the index of the last step
    ''' the caller runs for that day.
    ''' </summary>
    Private Structure DisaggRainStruct
        Dim nLastHour As Integer
        Dim arrsngRain() As Single
    End Structure
    ''' <summary>
    ''' Indexed by zero-based month: irrigation depth delivered, days on which irrigation was
    ''' scheduled, and days simulated.
    ''' </summary>
    Public Structure IMYearOutput
        Dim sngIrrigation() As Single
        Dim sngIrrigationDays() As Single
        Dim sngValidDays() As Single
    End Structure
#End Region



    '*************************************************************************
    '* Name:AssemblyVersion
    '* Date:31/5/07
    '*************************************************************************
    '* Purpose: Get version number for dll
    '*************************************************************************
    Function AssemblyVersion() As String
        ' A network-deployed application reports its deployment version; otherwise the executing
        ' assembly's own version is used.
        If (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed) Then
            Dim vCurrent As System.Version = ApplicationDeployment.CurrentDeployment.CurrentVersion

            Return String.Format("{0}.{1}.{2}.{3}", _
                                   vCurrent.Major, vCurrent.Minor, vCurrent.Build, vCurrent.Revision)
        End If

        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

    End Function
#Region "Accessors"

    Public Sub SetRev(ByVal rev As Integer)
        nRev = rev
    End Sub

    WriteOnly Property ProjectFileName() As String
        Set(ByVal value As String)
            strProjectFileName = value
        End Set
    End Property

    WriteOnly Property EvapFileName() As String
        Set(ByVal value As String)
            strEvapFileName = value
        End Set
    End Property

    WriteOnly Property RainFileName() As String
        Set(ByVal value As String)
            RainFileInfo.strFileName = value
        End Set
    End Property


    ''' <summary>
    ''' Writes straight into arrSMWBMPara, so an index outside 0 to 16 throws
    ''' IndexOutOfRangeException. The value takes effect only when GetParameters next runs.
    ''' </summary>
    WriteOnly Property Parameters(ByVal index As Integer) As Single
        Set(ByVal value As Single)
            arrSMWBMPara(index) = value
        End Set
    End Property





    '*************************************************************************
    '* Name:IM_Parameters
    '* Date:13/07/06
    '*************************************************************************
    '* Purpose: Set model SMWBM Irrigation Module parameter values
    '*************************************************************************
    WriteOnly Property IM_Parameters(ByVal index As Integer) As Single
        Set(ByVal Value As Single)
            ' Index map: 0 PAW; 1 AD, 2 CD and 9 WP as percentages of PAW; 3 PAR; 4 AppD; 5
            ' RT; 6 ZenvirixStart; 7 ZenvirixEnd; 8 Kc; 10 EFF; 11 KcType flag; 12 to 23 monthly Kc.
            ' The values are read only when GetIMParameters runs.
            arrSMWBM_IMPara(index) = Value
        End Set
    End Property


    '*************************************************************************
    '* Name:StartDateTime
    '* Date:12/06/06
    '*************************************************************************
    '* Purpose: Set starting date for model run
    '*************************************************************************
    WriteOnly Property StartDateTime() As DateTime
        Set(ByVal value As DateTime)
            ' Read only when Process or ProcessTest starts, so it must be set before those calls.
            dttmStart = value
        End Set
    End Property

    '*************************************************************************
    '* Name:EndDateTime
    '* Date:12/06/06
    '*************************************************************************
    '* Purpose: Set ending date for model run
    '*************************************************************************
    WriteOnly Property EndDateTime() As DateTime
        Set(ByVal value As DateTime)
            dttmEnd = value
        End Set
    End Property

#End Region

#Region "Process"

    '*************************************************************************
    '* Name:Process
    '* Date:15/07/04
    '*************************************************************************
    '* Purpose: Main code for SMWBM irrigation extension Module
    '*************************************************************************
    Public Function Process(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByVal UpdateTaskBar As UpdateTaskBarFunc, _
        ByVal UpdateProgressInfo As UpdateProgressInfoFunc, _
        ByVal bConvertDailyToHourlyData As Boolean, _
        ByVal sngOutputExtensionFactor As Single, _
        ByVal bOutputStreamflowOnly As Boolean) As Boolean
        ' The flag is cleared first, so a CancelRun made before Process starts does not affect
        ' this run.
        bCancelRun = False
        ' tsFullInterval must exist before validation because the validator receives it; it later
        ' sets the progress step size.
        tsFullInterval = dttmEnd.Subtract(dttmStart)
        Dim swOutputFile As StreamWriter

        Dim swIrrOutputFile As StreamWriter
        Dim bChecks As Boolean
        UpdateProgressInfo("")
        'Open rain and evap files for reading - get file number and min time increment
        Dim rainData As DataFileStruct
        ' rainData and evapData go to the validator by reference. RunCase1 later seeks each file
        ' to startPosition and passes evapData.maxValue, values this class never assigns itself.
        rainData.bConstantRainInterval = True
        rainData.bDisaggregateRain = False
        rainData.bFileOK = RainFileInfo.bFileOK
        rainData.nFileNo = RainFileInfo.nFileNo
        rainData.strFileName = RainFileInfo.strFileName
        rainData.tsMinTimeStep = RainFileInfo.tsMinTimeStep

        Dim evapData As DataFileStruct
        evapData.bConstantRainInterval = True
        evapData.bDisaggregateRain = False
        evapData.bFileOK = False
        evapData.nFileNo = 2010
        evapData.strFileName = strEvapFileName
        evapData.tsMinTimeStep = RainFileInfo.tsMinTimeStep

        UpdateTaskBar("Checking  rainfall and evaporation files")
        'perform checks 
        'check rainfall file header
        'make sure start datetime is after rain effective start date
        'make sure end datetime is less than or equal to rain end date
        ' use rain start date = evap start datetime
        ' use rain end date = evap end date
        bChecks = RainAndEvapFileCheck.ValidateRainfallAndEvaporationFiles(rainData, evapData, UpdateProgressBar, UpdateProgressInfo, tsFullInterval, dttmStart, dttmEnd)

        ' A failed check returns before any output file is created.
        If bChecks = False Then
            UpdateTaskBar("File checks failed!")
            Return False
        End If

        ' Either writer can come back as Nothing if its file cannot be created. RunCase1 and
        ' OutputMonthlyData test for that and skip writing, so the run still goes ahead.
        swOutputFile = CreateOutputFile(Parent, UpdateProgressInfo, bOutputStreamflowOnly)

        swIrrOutputFile = CreateIrrOutputFile(Parent, UpdateProgressInfo)



        'Params File
        GetParameters()
        ' Must follow GetParameters because AD, CD and WP are computed from ST; InitParameters
        ' then derives the starting state from both.
        GetIMParameters()

        InitParameters()

        'initialise the progress counter
        tsProgressInterval = New TimeSpan(CLng(tsFullInterval.Ticks / 100))
        ' The first progress mark sits one hundredth of the run after the start; for a 100-day run
        ' that is one day in.
        dttmNextProgressDate = dttmStart.Add(tsProgressInterval)
        sngPercentProgress = 0.0!

        UpdateTaskBar("Running model...")
        UpdateProgressInfo("STARTING SMWBM Irrigation Module RUN.")

        ' Initialise persistent daily counters
        UpdateProgressBar(0, 100)

        ' These two assignments fix the branch taken below. The interval is constant and 24 hours,
        ' so control always reaches the daily branch, and only bConvertDailyToHourlyData decides
        ' between RunCase1 and a cancelled run.
        RainFileInfo.bConstantRainInterval = True
        RainFileInfo.tsMinTimeStep = New TimeSpan(24, 0, 0)

        ' RunCase1 appends one ZenvirixResult per simulated day to this list.
        Dim arrResult As New ArrayList

        If RainFileInfo.bConstantRainInterval = True Then

            ' ORIGINAL - DEAL WITH THE AVERAGE AS A CONCENTRATED AVERAGE GWS AND Q
            If RainFileInfo.tsMinTimeStep.TotalHours = 24 Then
                If bConvertDailyToHourlyData = False Then
                    UpdateProgressInfo("Running SMWBM Irr. Module with scenario 1.")
                    ' RunCase1's result becomes bChecks and chooses the completion message below.
                    bChecks = RunCase1(Parent, UpdateProgressBar, swOutputFile, swIrrOutputFile, bOutputStreamflowOnly, rainData, evapData, arrResult)
                Else
                    ' ALLOW DISAGGREGATION OF RAIN INTO HOURLY VALUES WITHIN EACH DAY, WITH ASSUMED CONSTANT 23-FACTOR (I.E. HOURLY INTERVALS)
                    'CASE 2) Constant daily rainfall (requiring disaggregation) to hourly output
                    MsgBox("CASE 2) Constant daily rainfall (requiring disaggregation) to hourly output - has yet to be implemented properly for the irrigation module - for further info, please speak to Sam Carter")
                    ' Setting bCancelRun sends the summary below to the cancelled branch, so
                    ' Process returns False.
                    bCancelRun = True
                End If

            Else


                'CASE 3) Constant sub-daily interval rainfall (no disaggregation required) to same interval output
                MsgBox("CASE 3) Constant sub-daily interval rainfall (no disaggregation required) to same interval output - has yet to be implemented properly for the irrigation module - for further info, please speak to Sam Carter")
                bCancelRun = True

            End If

        Else 'Rainfall has irregular time intervals (sub-daily)

            If RainFileInfo.tsMinTimeStep.TotalHours = 24 Then 'OUTPUT MUST BE CONSTANT DAILY (BOTH FOR RAIN AND EVAP)

                If bConvertDailyToHourlyData = False Then
                    'CASE 4) Irregular daily interval (requiring disaggregation) to constant daily output
                    MsgBox("CASE 4) Irregular daily interval (requiring disaggregation) to constant daily output - has yet to be implemented properly for the irrigation module - for further info, please speak to Sam Carter")
                    bCancelRun = True
                Else
                    'CASE 5) Irregular daily rainfall (requiring disaggregation) to hourly output
                    MsgBox("CASE 5) Irregular daily rainfall (requiring disaggregation) to hourly output - has yet to be implemented properly for the irrigation module - for further info, please speak to Sam Carter")
                    bCancelRun = True
                End If

            Else 'The rainfall sub-daily interval must be greater then the output interval

                If sngOutputExtensionFactor = -1 Then
                    'CASE 6) Irregular sub-daily interval to constant output intervals (minimum)
                    MsgBox("CASE 6) Irregular sub-daily interval to constant output intervals (minimum) - has yet to be implemented properly for the irrigation module - for further info, please speak to Sam Carter")
                    bCancelRun = True
                Else
                    'CASE 7) Irregular sub-daily interval to constant output intervals (extensor)
                    MsgBox("The extending output time-step model run has yet to be implemented properly - for further info, please speak to Sam Carter")
                    bCancelRun = True
                End If
            End If

        End If
        ' Cancellation is tested first, so a run stopped through CancelRun is reported as
        ' cancelled even though RunCase1 returned True.
        If bCancelRun Then
            UpdateTaskBar("SMWBM IM Run Cancelled.")
            UpdateProgressBar(0, 100)
            UpdateProgressInfo("SMWBM IM run cancelled")
            bChecks = False
        ElseIf bChecks = True Then
            UpdateTaskBar("SMWBM IM Run Complete.")
            UpdateProgressBar(100, 100)
            UpdateProgressInfo("SMWBM IM run finished successfully")
        Else
            UpdateTaskBar("SMWBM IM Run Failed!")
            UpdateProgressInfo("SMWBM IM run failed")

        End If

        ' Closes the numbered file handle in RainFileInfo. RunCase1 reads through its own
        ' FileStreams, which its Using blocks close.
        FileClose(RainFileInfo.nFileNo)

        ' Both writers are closed whether the run finished, failed or was cancelled, which flushes
        ' any buffered rows to disk.
        If IsNothing(swOutputFile) = False Then
            swOutputFile.Close()
        End If
        If IsNothing(swIrrOutputFile) = False Then
            swIrrOutputFile.Close()
        End If
        Return bChecks
    End Function

    ''' <summary>
    ''' Runs one full simulation at the given application rate and appends its summary to
    ''' ZenvirixStatArrayList. It returns the number of days whose end-of-day soil moisture fell
    ''' below WP. It leaves PAR and HAR changed, so callers restore them.
    ''' </summary>
    Public Function GetDBW(ByVal sngPAR As Single, ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByVal UpdateTaskBar As UpdateTaskBarFunc, _
       ByVal UpdateProgressInfo As UpdateProgressInfoFunc, _
        ByRef swOutputFile As StreamWriter, ByRef swIrrOutputFile As StreamWriter, ByRef rainData As DataFileStruct, ByRef evapData As DataFileStruct, ByRef ZenvirixStatArrayList As ArrayList) As Integer
        ' A fresh list for this run's daily results only; the summary goes into
        ' ZenvirixStatArrayList.
        Dim arrResult As New ArrayList
        PAR = sngPAR
        ' HAR must be recomputed with PAR because RunCase1 applies HAR, not PAR, to each irrigated
        ' hour.
        HAR = PAR / AppD
        ' RunCase1's return value is ignored and the statistics come from arrResult. If no day was
        ' simulated, intMaxDays below is -1 and the indexing throws.
        RunCase1(Parent, UpdateProgressBar, swOutputFile, swIrrOutputFile, False, rainData, evapData, arrResult)

        Dim TotIrrStat As New ZenvirixStat
        With TotIrrStat
            .PAR = PAR
            .DaysBelowWP = 0
            .MAP = 0
            .MAI = 0
        End With

        Dim TotWB As New WaterBalance
        With TotWB
            .sngTotSurfRunoff = 0.0
            .sngTotGWFlow = 0.0
            .sngTotSoilEvap = 0.0
            .sngTotInterception = 0.0
            .sngTotRain = 0.0
            .sngPercentWaterBalance = 0.0
            .sngSoilMoistureStorage = 0.0
            .sngGWStorage = 0.0
            .sngPondStorage = 0.0
            .sngTotPondEvap = 0.0
        End With
        Dim i As Integer
        Dim total, totalIrrigation As Single
        Dim intMaxDays As Integer
        intMaxDays = arrResult.Count - 1 'minus 1
        ' Storage change from the end of the first day to the end of the last: S1 of 150 after day
        ' one and 160 after the last day gives 10.
        TotWB.sngSoilMoistureStorage = arrResult(intMaxDays).S1() - arrResult(0).S1()
        TotWB.sngPondStorage = arrResult(intMaxDays).PndStor - arrResult(0).PndStor()
        TotWB.sngGWStorage = arrResult(intMaxDays).GWS() - arrResult(0).GWS()
        total = 0
        totalIrrigation = 0
        ' One pass sums each flux and counts days whose end-of-day S1 is below WP.
        For i = 0 To intMaxDays
            If arrResult(i).S1() < WP Then
                TotIrrStat.DaysBelowWP += 1
            End If

            TotWB.sngTotRain += arrResult(i).sngRain()
            TotWB.sngTotPondEvap += arrResult(i).PndEvT()
            TotWB.sngTotSurfRunoff += arrResult(i).TSurfI()
            TotWB.sngTotGWFlow += arrResult(i).GFmm()
            TotWB.sngTotSoilEvap += arrResult(i).SEvT()
            TotWB.sngTotInterception += arrResult(i).DPI_M()
            ' Delivered irrigation, before any division by EFF.
            totalIrrigation += arrResult(i).sngIrrDailyTotal()
        Next i
        total = TotWB.sngTotRain
        ' Every term is a percentage of total rainfall. With zero total rain these Single
        ' divisions give infinity or NaN rather than raising an error.
        TotWB.sngPercentWaterBalance = (TotWB.sngSoilMoistureStorage + TotWB.sngGWStorage + TotWB.sngPondStorage + TotWB.sngTotSurfRunoff + TotWB.sngTotGWFlow + TotWB.sngTotInterception + TotWB.sngTotPondEvap + TotWB.sngTotSoilEvap) * 100.0! / TotWB.sngTotRain
        With TotIrrStat
            .IntLoss = TotWB.sngTotInterception * 100.0! / TotWB.sngTotRain
            .SoilEvap = TotWB.sngTotSoilEvap * 100.0! / TotWB.sngTotRain
            .SurfRunoff = TotWB.sngTotSurfRunoff * 100.0! / TotWB.sngTotRain
            .GWFlow = TotWB.sngTotGWFlow * 100.0! / TotWB.sngTotRain
            .SoilStorage = (TotWB.sngSoilMoistureStorage + TotWB.sngGWStorage) * 100.0! / TotWB.sngTotRain
            .Total = TotWB.sngPercentWaterBalance
            ' Scales the daily mean to a 365.25-day year: 8000 of rain over 3652 days gives about
            ' 800.1.
            .MAP = total / arrResult.Count() * 365.25
            .MAI = totalIrrigation / arrResult.Count() * 365.25
            .TotalDays = arrResult.Count()
        End With
        ' Each call adds exactly one entry, so repeated calls build the table that ProcessTest
        ' sorts and writes.
        ZenvirixStatArrayList.Add(TotIrrStat)

        Return TotIrrStat.DaysBelowWP
    End Function

    ''' ***************************************************************
    ''' ProcessTest
    ''' ***************************************************************
    Public Function ProcessTest(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByVal UpdateTaskBar As UpdateTaskBarFunc, _
       ByVal UpdateProgressInfo As UpdateProgressInfoFunc, _
       ByVal bConvertDailyToHourlyData As Boolean, _
       ByVal sngOutputExtensionFactor As Single, _
       ByVal bOutputStreamflowOnly As Boolean, _
       ByVal sngStartPAR As Single, _
       ByVal sngEndPAR As Single, _
       ByRef sngPAR As Single, _
       ByVal sngTol As Single) As Boolean
        ' The two model writers are never assigned, so they stay Nothing. Every RunCase1 call in
        ' the search then writes no daily or monthly rows; only the optimisation file is written.
        Dim swOutputFile As StreamWriter
        Dim swIrrOutputFile As StreamWriter
        ' Opened before the checks, so the failure path below has to close it.
        Dim swIrrOptFile As StreamWriter = CreateIrrOptFile(Parent, UpdateProgressInfo)
        Dim bChecks As Boolean

        bCancelRun = False
        tsFullInterval = dttmEnd.Subtract(dttmStart)
        ' -1 is left when the files fail their checks or no tested rate meets the tolerance.
        sngPAR = -1

        'Open rain and evap files for reading - get file number and min time increment
        Dim rainData As DataFileStruct
        rainData.bConstantRainInterval = True
        rainData.bDisaggregateRain = False
        rainData.bFileOK = RainFileInfo.bFileOK
        rainData.nFileNo = RainFileInfo.nFileNo
        rainData.strFileName = RainFileInfo.strFileName
        rainData.tsMinTimeStep = RainFileInfo.tsMinTimeStep

        Dim evapData As DataFileStruct
        evapData.bConstantRainInterval = True
        evapData.bDisaggregateRain = False
        evapData.bFileOK = False
        evapData.nFileNo = 2010
        evapData.strFileName = strEvapFileName
        evapData.tsMinTimeStep = RainFileInfo.tsMinTimeStep

        UpdateTaskBar("Checking  rainfall and evaporation files")
        'perform checks 
        'check rainfall file header
        'make sure start datetime is after rain effective start date
        'make sure end datetime is less than or equal to rain end date
        ' use rain start date = evap start datetime
        ' use rain end date = evap end date
        bChecks = RainAndEvapFileCheck.ValidateRainfallAndEvaporationFiles(rainData, evapData, UpdateProgressBar, UpdateProgressInfo, tsFullInterval, dttmStart, dttmEnd)

        If bChecks = False Then
            UpdateTaskBar("File checks failed!")
            If IsNothing(swIrrOptFile) = False Then
                swIrrOptFile.Close()
            End If
            Return False
        End If

        'Params File
        GetParameters()
        GetIMParameters()

        InitParameters()

        'initialise the progress counter
        tsProgressInterval = New TimeSpan(CLng(tsFullInterval.Ticks / 100))
        dttmNextProgressDate = dttmStart.Add(tsProgressInterval)
        sngPercentProgress = 0.0!

        ' Initialise persistent daily counters

        RainFileInfo.bConstantRainInterval = True
        RainFileInfo.tsMinTimeStep = New TimeSpan(24, 0, 0)

        ' Every GetDBW call overwrites PAR and HAR, so the values from the parameter set are saved
        ' here and restored before returning.
        Dim pOrg As Single = PAR
        Dim pOrgHar As Single = HAR

        ' Here the list collects ZenvirixStat summaries, one per GetDBW call, rather than daily
        ' results.
        Dim arrResult As New ArrayList

        Dim intStartDaysBelowWP As Integer = -1
        Dim intEndDaysBelowWP As Integer = -1


        ' Both ends of the range are evaluated first. Each GetDBW call runs the whole record twice
        ' inside RunCase1, so every tested rate costs two full simulations.
        intStartDaysBelowWP = GetDBW(sngStartPAR, Parent, UpdateProgressBar, UpdateTaskBar, UpdateProgressInfo, swOutputFile, swIrrOutputFile, rainData, evapData, arrResult)
        intEndDaysBelowWP = GetDBW(sngEndPAR, Parent, UpdateProgressBar, UpdateTaskBar, UpdateProgressInfo, swOutputFile, swIrrOutputFile, rainData, evapData, arrResult)
        'Optimal
        Dim sngMidPAR As Single
        ' The allowance is the tolerance fraction of the simulated days, rounded down: tolerance
        ' 0.05 over 3653 days allows 182. It is taken from the first summary, which is the
        ' start-rate run.
        Dim intOptMaxAllowFromWP As Integer = Math.Floor(sngTol * arrResult(0).TotalDays()) 'basic on the first total number of days
        ' The search runs only when the range brackets the target: the start rate exceeds the
        ' allowance and the end rate meets it. Otherwise the table holds just the two end rates.
        If (intStartDaysBelowWP > intOptMaxAllowFromWP And intEndDaysBelowWP <= intOptMaxAllowFromWP) Then
            ' Bisection on the rate. A midpoint that still exceeds the allowance becomes the new
            ' lower bound, otherwise the new upper bound, until the bounds are less than 0.2
            ' apart.
            While sngEndPAR - sngStartPAR >= 0.2
                ' Midpoints are rounded to one decimal place with Math.Round, which rounds halves
                ' to even. A start of 10 and an end of 10.5 give 10.25, then 102.5 rounds to 102,
                ' so the midpoint is 10.2.
                sngMidPAR = Round(((sngEndPAR + sngStartPAR) / 2) * 10) / 10
                ' get the value here...
                If GetDBW(sngMidPAR, Parent, UpdateProgressBar, UpdateTaskBar, UpdateProgressInfo, swOutputFile, swIrrOutputFile, rainData, evapData, arrResult) > intOptMaxAllowFromWP Then
                    sngStartPAR = sngMidPAR
                Else
                    sngEndPAR = sngMidPAR
                End If
            End While
        End If
        ' sort the arrResult based on PAR ascending
        arrResult.Sort(New ZenvirixStatCompareClass)
        If IsNothing(swIrrOptFile) = False Then
            Dim i As Integer
            For i = 0 To arrResult.Count - 1 Step 1
                swIrrOptFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", i + 1, Format(arrResult(i).PAR, "0.0"), arrResult(i).DaysBelowWP(), Format(arrResult(i).IntLoss(), "0.00"), Format(arrResult(i).SoilEvap(), "0.00"), Format(arrResult(i).SurfRunoff(), "0.00"), Format(arrResult(i).GWFlow(), "0.00"), Format(arrResult(i).SoilStorage(), "0.00"), Format(arrResult(i).Total(), "0.00"), Format(arrResult(i).MAP(), "0.0"), Format(arrResult(i).MAI(), "0.0"))
            Next
            swIrrOptFile.WriteLine("")
            ' The footer gives the allowance in days and the tolerance as a percentage, so 0.05
            ' prints as 5.
            swIrrOptFile.WriteLine("Allow {0} days ({1}%) below wilting point", intOptMaxAllowFromWP, sngTol * 100)
            swIrrOptFile.Close()
        End If
        Dim j As Integer
        ' The first entry within the allowance in ascending order is the smallest qualifying rate.
        ' If none qualifies, sngPAR keeps -1.
        For j = 0 To arrResult.Count - 1 Step 1
            If arrResult(j).daysBelowWP() <= intOptMaxAllowFromWP Then
                sngPAR = arrResult(j).PAR()
                Exit For
            End If
        Next j

        PAR = pOrg
        HAR = pOrgHar
        FileClose(RainFileInfo.nFileNo)
        ' True is returned whenever the checks passed, even when no rate met the tolerance;
        ' callers read sngPAR for the outcome.
        Return True
    End Function

    ''' <summary>
    ''' Only sets a flag. The running loop ends after the day it is processing, and Process or
    ''' ProcessTest clear the flag when they start.
    ''' </summary>
    Public Sub CancelRun()
        bCancelRun = True
    End Sub

    '*************************************************************************
    '* Name:RunCase1
    '* Date:22/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase1(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
       ByRef swOutputFile As StreamWriter, ByRef swIrrOutputFile As StreamWriter, _
       ByVal bOutputStreamflowOnly As Boolean, _
       ByRef rainData As DataFileStruct, ByRef evapData As DataFileStruct, ByRef arrResult As ArrayList) As Boolean

        ' Runs the daily record twice. The first pass has no irrigation and records each day's
        ' end-of-day S1. InitParameters then resets the state, and the second pass adds
        ' irrigation, routes flow, builds the monthly totals and writes rows. The first pass does
        ' not reset state itself, so it starts from whatever state is current; Process and
        ' ProcessTest call InitParameters beforehand.
        Dim n As Integer
        Dim bEndDateReached As Boolean = False
        Dim lr As LineOfRainData
        Dim dr As DisaggRainStruct
        ' This local shadows the class field I2, so the combined rain and irrigation input stays
        ' separate from the routing state that RunGWStorageAndSWAttenuationCalcs keeps in the
        ' field.
        Dim I2 As Single              'Effective rainfall input to the model time step

        dr.arrsngRain = New Single(23) {}
        ' The monthly accumulators start empty on every call, so repeated runs from GetDBW do not
        ' carry totals over.
        IMOutput.sngIrrigation = New Single(11) {}
        IMOutput.sngIrrigationDays = New Single(11) {}
        IMOutput.sngValidDays = New Single(11) {}
        ' Each run starts a new list of yearly rows, so Percentile reflects the most recent run
        ' only.
        arrYearOutput = New ArrayList
        irr.arrsngRain = New Single(23) {}
        Dim datTempDate As DateTime
        Dim datEvapTempDate As DateTime
        Dim dblRainTemp As Double, dblEvapTemp As Double

        ' Starts at 23 so the first day's clearing loop zeroes hours 0 to 22 of irr. After that it
        ' holds the previous day's scheduled hours, so only those slots need clearing.
        Dim zenvirixScheduled As Single = 23
        ' Starting at 0 means a run that begins in January does not write an empty year row on its
        ' first day.
        nLastMonth = 0

        Dim lastStepToday As Single
        Dim zenvirixToday As Single
        Dim zenvirixPotentialLast As Single
        ' End-of-day S1 from the unirrigated pass, indexed by day number in the second pass, so
        ' both passes must see the same days in the same order.
        Dim arrNoneZenvirixSMC As New ArrayList
        Using rainfallfile As New FileStream(rainData.strFileName, FileMode.Open, FileAccess.Read)
            Using rainStreamReader As New StreamReader(rainfallfile)
                Using evapfile As New FileStream(evapData.strFileName, FileMode.Open, FileAccess.Read)
                    Using evapStreamReader As New StreamReader(evapfile)
                        'seek rain and evap file
                        rainStreamReader.BaseStream.Seek(rainData.startPosition, SeekOrigin.Begin)
                        evapStreamReader.BaseStream.Seek(evapData.startPosition, SeekOrigin.Begin)
                        ' This pass never calls ProcessProgressBar, so bEndDateReached stays
                        ' False. It runs to the end of the shorter file or until cancelled, and
                        ' can record more days than the second pass uses.
                        While ((rainStreamReader.EndOfStream = False And evapStreamReader.EndOfStream() = False) And (bEndDateReached = False) And bCancelRun = False)
                            'reset oper variables
                            ResetParams()
                            Dim strRainLine As String
                            strRainLine = rainStreamReader.ReadLine().Trim()
                            ' Blank rainfall lines are skipped in this pass, and the evaporation
                            ' line is read only for a non-blank rainfall line.
                            If strRainLine <> "" Then
                                DataPreprocessor.parseRow(strRainLine, datTempDate, dblRainTemp)
                                DataPreprocessor.parseRow(evapStreamReader.ReadLine().Trim(), datEvapTempDate, dblEvapTemp)
                                lr.sngRain = dblRainTemp
                                lr.dttmDate = datTempDate
                                DisaggregateRainDay(dr, lr.sngRain)
                                nCurMonth = lr.dttmDate.Month - 1
                                DT = HourAsFractionOfDay
                                ' Steps 0 to nLastHour - 1 are hourly and the last step takes the
                                ' rest of the day. Rain spread over 4 hours gives four 1/24 steps
                                ' and one 20/24 step; a dry day is a single whole-day step.
                                For n = 0 To dr.nLastHour
                                    If n = dr.nLastHour Then
                                        DT = (24 - n) / 24
                                    End If
                                    RunMainModelTimeStepExtEvap(dr.arrsngRain(n), DT, nCurMonth, dblEvapTemp, evapData.maxValue)
                                Next n
                                ' The S1 left after the day's last step is what the output pairs
                                ' with that day.
                                arrNoneZenvirixSMC.Add(S1)
                            End If
                        End While

                    End Using
                End Using
            End Using
        End Using

        ' Resets the starting state so the irrigated pass begins from the same conditions as the
        ' unirrigated one; all model state lives in the shared fields.
        InitParameters()

        Using rainfallfile As New FileStream(rainData.strFileName, FileMode.Open, FileAccess.Read)
            Using rainStreamReader As New StreamReader(rainfallfile)
                Using evapfile As New FileStream(evapData.strFileName, FileMode.Open, FileAccess.Read)
                    Using evapStreamReader As New StreamReader(evapfile)
                        'seek rain and evap file
                        rainStreamReader.BaseStream.Seek(rainData.startPosition, SeekOrigin.Begin)
                        evapStreamReader.BaseStream.Seek(evapData.startPosition, SeekOrigin.Begin)
                        ' Day index into arrNoneZenvirixSMC, advanced once per simulated day.
                        Dim nDay As Integer = 0
                        ' This loop tests only the rainfall file for its end. It also stops when
                        ' ProcessProgressBar reports the end date.
                        While (rainStreamReader.EndOfStream = False) And (bEndDateReached = False) And bCancelRun = False
                            'reset oper variables
                            ResetParams()
                            DataPreprocessor.parseRow(rainStreamReader.ReadLine(), datTempDate, dblRainTemp)
                            DataPreprocessor.parseRow(evapStreamReader.ReadLine(), datEvapTempDate, dblEvapTemp)
                            lr.sngRain = dblRainTemp
                            lr.dttmDate = datTempDate
                            DisaggregateRainDay(dr, lr.sngRain)
                            nCurMonth = lr.dttmDate.Month - 1
                            DT = HourAsFractionOfDay

                            ' A December-to-January change closes the year just finished. Its row
                            ' uses the previous day's date, so the year label is that of December.
                            If (nLastMonth = 11 And nCurMonth = 0) Then
                                ' output 
                                Dim d As DateTime = lr.dttmDate.AddDays(-1)
                                OutputMonthlyData(swIrrOutputFile, d)
                            End If
                            ' Increment monthly counter            
                            IMOutput.sngValidDays(nCurMonth) += 1

                            ' Updated after the year-end test, so the test compares yesterday's
                            ' month with today's.
                            nLastMonth = nCurMonth

                            ' Clears only the hours the previous day scheduled; later slots are
                            ' still zero, since no day writes past its scheduled hours.
                            For t = 0 To zenvirixScheduled - 1
                                irr.arrsngRain(t) = 0
                            Next t

                            ' No irrigation today unless the checks below schedule it.
                            zenvirixScheduled = 0

                            ' The window wraps the year end when ZenvirixEnd is below ZenvirixStart.
                            ' With months counted from 0, Start 9 and End 2 irrigate October
                            ' through March.
                            If ZenvirixEnd < ZenvirixStart Then

                                If nCurMonth >= ZenvirixStart Or nCurMonth <= ZenvirixEnd Then


                                    ' A day is irrigated only when S1 at its start, which is the
                                    ' value the previous day left, is at or below CD and its
                                    ' rainfall is at or below RT.
                                    If (S1 <= CD) And (lr.sngRain <= RT) Then ' added 1/7/15
                                        IMOutput.sngIrrigationDays(nCurMonth) = IMOutput.sngIrrigationDays(nCurMonth) + 1
                                        zenvirixScheduled = AppD
                                    End If

                                    ' Each scheduled hour starts at HAR, and the step loop below
                                    ' may lower it to respect AD. When the checks fail,
                                    ' zenvirixScheduled is 0 and this loop does nothing.
                                    For t = 0 To zenvirixScheduled - 1
                                        irr.arrsngRain(t) = HAR
                                    Next t

                                End If

                            Else
                                ' Non-wrapping window: Start 3 and End 8 irrigate April through
                                ' September inclusive.
                                If (nCurMonth >= ZenvirixStart And nCurMonth <= ZenvirixEnd) Then

                                    If (S1 <= CD) And (lr.sngRain <= RT) Then ' 1/7/15
                                        IMOutput.sngIrrigationDays(nCurMonth) = IMOutput.sngIrrigationDays(nCurMonth) + 1
                                        zenvirixScheduled = AppD
                                    End If

                                    For t = 0 To zenvirixScheduled - 1
                                        irr.arrsngRain(t) = HAR
                                    Next t

                                End If

                            End If

                            ' Delivered irrigation for the day, built up hour by hour after the AD
                            ' cap.
                            zenvirixToday = 0
                            'dr.arrsngRain() has only 24 values, so the number of time steps is limited to 24
                            lastStepToday = Max(zenvirixScheduled, dr.nLastHour)
                            If lastStepToday > 23 Then
                                lastStepToday = 23
                            End If
                            ' The day runs as many steps as the longer of the irrigation hours and
                            ' the rain spread. AppD 6 on a dry day gives steps 0 to 6: six hourly
                            ' irrigated steps and a final 18/24 step with no irrigation.
                            For n = 0 To lastStepToday
                                If n = lastStepToday Then
                                    DT = (24 - n) / 24 'the last timestep gets the remainder
                                End If
                                If (n < zenvirixScheduled) Then
                                    ' The hour's irrigation is capped at the room left below
                                    ' AD after that hour's rain, using S1 at the start of the
                                    ' hour, and never below zero. For example, AD 120, S1 110
                                    ' and rain 2 allow at most 8 mm.
                                    zenvirixPotentialLast = Max(0, AD - S1 - dr.arrsngRain(n))
                                    If zenvirixPotentialLast < irr.arrsngRain(n) Then
                                        irr.arrsngRain(n) = zenvirixPotentialLast
                                    End If
                                    ' zenvirixToday is the depth delivered to the soil. The output
                                    ' column "Irrigation Take" divides it by EFF to give the
                                    ' gross amount drawn.
                                    zenvirixToday = zenvirixToday + irr.arrsngRain(n) 'Sum irrigation for the day
                                End If
                                ' Rain and irrigation enter the model as one input, so irrigation
                                ' passes through interception and infiltration excess just as rain
                                ' does.
                                I2 = dr.arrsngRain(n) + irr.arrsngRain(n)
                                RunMainModelTimeStepExtEvap(I2, DT, nCurMonth, dblEvapTemp, evapData.maxValue)
                            Next n
                            ' Adds the day's delivered irrigation to its month; OutputMonthlyData
                            ' later writes and clears it.
                            IMOutput.sngIrrigation(nCurMonth) = IMOutput.sngIrrigation(nCurMonth) + zenvirixToday

                            'Get effective rainfall input to outflow calc and run outflow calcs 
                            'Groundwater component
                            RunGWStorageAndSWAttenuationCalcs(1)
                            ' The routing call just made runs once per day with DT 1, after all
                            ' sub-daily steps, so GFmm and O2 are daily values. Rows are written
                            ' only when the writer exists.
                            If IsNothing(swOutputFile) = False Then
                                If (bOutputStreamflowOnly = True) Then
                                    'Output Routed Q per second
                                    O2cumec = (GFmm + O2) * AREA * 1000 / 24 / 3600
                                    ' Streamflow-only rows hold the date, the combined daily
                                    ' runoff depth and the same value converted to cumecs.
                                    swOutputFile.WriteLine("{0},{1},{2}", lr.dttmDate.ToString("dd/MM/yyyy"), (GFmm + O2), Format(O2cumec, "0.000"))
                                Else

                                    ' Seventeen columns in the order of the CreateOutputFile
                                    ' header; the last is the unirrigated pass's S1 for the same
                                    ' day.
                                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13},{14},{15},{16}", lr.dttmDate.ToString("dd/MM/yyyy"), lr.sngRain, dblEvapTemp, zenvirixToday, zenvirixToday / EFF, S1, SEvT, PndStor, PndEvT, PIS, DPI_M, Perc, GWS, TSurfI, GFmm, O2, arrNoneZenvirixSMC.Item(nDay))
                                End If
                            End If
                            ' One ZenvirixResult per day is added whenever a list is passed;
                            ' GetDBW reads S1 and the daily fluxes from it.
                            If IsNothing(arrResult) = False Then

                                Dim resIrr As New ZenvirixResult
                                With resIrr
                                    .dttmDate = lr.dttmDate.ToString("dd/MM/yyyy")
                                    .DT = 1
                                    .sngRain = lr.sngRain
                                    .evaporation = dblEvapTemp
                                    .sngIrrDailyTotal = zenvirixToday
                                    .S1 = S1
                                    .SEvT = SEvT
                                    .PndStor = PndStor
                                    .PndEvT = PndEvT
                                    .PIS = PIS
                                    .DPI_M = DPI_M
                                    .Perc = Perc
                                    .GWS = GWS
                                    .TSurfI = TSurfI
                                    .GFmm = GFmm
                                    .O2 = O2
                                    .noneZenvirixSMC = arrNoneZenvirixSMC.Item(nDay)
                                    .O2cumec = (GFmm + O2) * AREA * 1000 / 24 / 3600
                                End With
                                arrResult.Add(resIrr)
                            End If
                            nDay += 1
                            ' ProcessProgressBar also detects the end. It sets bEndDateReached
                            ' once the date is at or past dttmEnd, so the day that reaches the end
                            ' date is still written before the loop stops.
                            If (lr.dttmDate >= dttmNextProgressDate) Then
                                ProcessProgressBar(Parent, UpdateProgressBar, lr.dttmDate, dttmEnd, bEndDateReached)
                            End If
                        End While


                    End Using
                End Using
            End Using
        End Using

        ' Writes the final, possibly partial, year using the last simulated date.
        OutputMonthlyData(swIrrOutputFile, lr.dttmDate)



        DEBUG_OutputTimeInterval("Model complete")

        Return True

    End Function




    '*************************************************************************
    '* Name:RunCase2
    '* Date:23/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase2(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
       ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, _
       ByRef swOutputFile As StreamWriter, _
       ByVal bOutputStreamflowOnly As Boolean, _
       ByRef rainData As DataFileStruct, ByRef evapData As DataFileStruct) As Boolean

        ' Hourly variant for daily rainfall. Each day is spread over 24 hourly steps, and every
        ' hour gets its own routing call and output row. There is no irrigation, and the totals
        ' are reset before every hour, so each row reports that hour only.
        Dim bEndDateReached As Boolean = False
        Dim dr As DisaggRainStruct

        dr.arrsngRain = New Single(23) {}

        Dim datTempDate As DateTime
        Dim datEvapTempDate As DateTime
        Dim dblRainTemp As Double, dblEvapTemp As Double

        ' O2 is scaled to an hourly amount once before the loop, because routing here runs per
        ' hour with DT 1/24.
        O2 *= HourAsFractionOfDay

        Using rainfallfile As New FileStream(rainData.strFileName, FileMode.Open, FileAccess.Read)
            Using rainStreamReader As New StreamReader(rainfallfile)
                Using evapfile As New FileStream(evapData.strFileName, FileMode.Open, FileAccess.Read)
                    Using evapStreamReader As New StreamReader(evapfile)
                        'seek rain and evap file
                        rainStreamReader.BaseStream.Seek(rainData.startPosition, SeekOrigin.Begin)
                        evapStreamReader.BaseStream.Seek(evapData.startPosition, SeekOrigin.Begin)
                        While (rainStreamReader.EndOfStream = False) And (bEndDateReached = False) And bCancelRun = False
                            'reset oper variables
                            ResetParams()
                            DataPreprocessor.parseRow(rainStreamReader.ReadLine(), datTempDate, dblRainTemp)
                            DataPreprocessor.parseRow(evapStreamReader.ReadLine(), datEvapTempDate, dblEvapTemp)
                            RainEvent.sngRain = dblRainTemp
                            RainEvent.dttmDate = datTempDate
                            DisaggregateRainDay(dr, RainEvent.sngRain)
                            nCurMonth = RainEvent.dttmDate.Month - 1
                            DT = HourAsFractionOfDay
                            Dim intindexCalc As Integer
                            ' All 24 slots run even when the rain spread ended earlier; slots past
                            ' nLastHour hold zero rain.
                            For intindexCalc = 0 To 23
                                ResetParams()
                                RunMainModelTimeStepExtEvap(dr.arrsngRain(intindexCalc), DT, nCurMonth, dblEvapTemp, evapData.maxValue)
                                'Get effective rainfall input to outflow calc and run outflow calcs 
                                'Groundwater component
                                RunGWStorageAndSWAttenuationCalcs(DT)
                                If bOutputStreamflowOnly = True Then
                                    'Output Routed Q per second
                                    O2cumec = (GFmm + O2) * AREA * 1000 / (24 * DT) / 3600
                                    ' The row time is the end of the hour, hour index plus DT of
                                    ' 1/24, so hour 0 is stamped 01:00.
                                    swOutputFile.WriteLine("{0},{1},{2}", RainEvent.dttmDate.AddDays(intindexCalc * HourAsFractionOfDay + DT).ToString("dd/MM/yyyy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                                Else
                                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13},{14}", RainEvent.dttmDate.AddDays(intindexCalc * HourAsFractionOfDay + DT).ToString("dd/MM/yyyy HH:mm"), dr.arrsngRain(intindexCalc), dblEvapTemp, "NA", S1, SEvT, PndStor, PndEvT, PIS, DPI_M, Perc, GWS, TSurfI, GFmm, O2)
                                End If

                            Next
                            If (RainEvent.dttmDate >= dttmNextProgressDate) Then
                                ProcessProgressBar(Parent, UpdateProgressBar, RainEvent.dttmDate, dttmEnd, bEndDateReached)
                            End If
                        End While
                        DEBUG_OutputTimeInterval("Model complete")
                    End Using
                End Using
            End Using
        End Using
        Return True
    End Function


    '*************************************************************************
    '* Name:RunCase3
    '* Date:22/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase3(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
       ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, _
       ByRef swOutputFile As StreamWriter, _
       ByVal bOutputStreamflowOnly As Boolean) As Boolean

        Dim bEndDateReached As Boolean = False
        Dim bEndOfFile As Boolean = False

        ' Constant sub-daily steps: DT is the record interval in days, read once, so a 15-minute
        ' record gives 1/96.
        DT = RainEvent.tsTimeStep.TotalDays


        ' One record per step, starting from the record already held in RainEvent and read through
        ' numbered-file Input calls. The loop ends at end of file, at the end date or on cancel.
        While (bEndOfFile = False And bEndDateReached = False And bCancelRun = False)

            'reset oper variables
            ResetParams()

            nCurMonth = RainEvent.dttmDate.Month - 1
            ' Uses RunMainModelTimeStep, so evaporation comes from the monthly PE table rather
            ' than an evaporation file.
            RunMainModelTimeStep(RainEvent.sngRain, DT, nCurMonth)

            'Get effective rainfall input to outflow calc and run outflow calcs 
            'Groundwater component
            RunGWStorageAndSWAttenuationCalcs(DT)
            If bOutputStreamflowOnly = True Then
                'Output Routed Q per second
                O2cumec = (GFmm + O2) * AREA * 1000 / 24 / 3600
                swOutputFile.WriteLine("{0},{1},{2}", RainEvent.dttmDate.ToString("dd/MM/yyyy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
            Else
                swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}", _
                                       RainEvent.dttmDate.ToString("dd/MM/yyyy HH:mm"), _
                                       RainEvent.sngRain, _
                                       S1, PndStor, PndEvT, _
                                       GWS, TSurfI, Perc, SEvT, _
                                       DPI_M, GFmm, O2)
            End If


            'Get next rain string 

            If IsEndOfRainFile(RainFileInfo.nFileNo, bEndOfFile, bEndDateReached) = False Then

                ' Each record supplies a date and then a rainfall value, read in that order.
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)

                If (RainEvent.dttmDate >= dttmNextProgressDate) Then
                    ProcessProgressBar(Parent, UpdateProgressBar, RainEvent.dttmDate, dttmEnd, bEndDateReached)
                End If

            End If

        End While
        DEBUG_OutputTimeInterval("All months processed")
        RunCase3 = True

    End Function

    '*************************************************************************
    '* Name:RunCase4
    '* Date:22/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase4(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
       ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, _
       ByRef swOutputFile As StreamWriter, _
       ByVal bOutputStreamflowOnly As Boolean) As Boolean


        Dim n As Integer
        ' Irregular daily records. The simulation advances one day at a time from dttmStart, and
        ' days with no record get zero rain.
        Dim dttmCurrent As DateTime = dttmStart
        Dim dr As DisaggRainStruct
        Dim sngRainToday As Single
        dr.arrsngRain = New Single(23) {}

        Dim bEndDateReached As Boolean = False
        Dim bEndOfFile As Boolean = False

        While (bEndOfFile = False And bEndDateReached = False And bCancelRun = False)

            ' Simulates every day up to and including the date of the record held in RainEvent. A
            ' record dated three days ahead gives two dry days and then the recorded day.
            While (dttmCurrent <= RainEvent.dttmDate) And (bEndDateReached = False)


                'see if simulation day has rainfall data
                'interval

                ResetParams()

                If dttmCurrent = RainEvent.dttmDate Then
                    sngRainToday = RainEvent.sngRain
                Else
                    sngRainToday = 0
                End If
                DisaggregateRainDay(dr, sngRainToday)

                nCurMonth = dttmCurrent.Month - 1
                DT = HourAsFractionOfDay

                For n = 0 To dr.nLastHour

                    If n = dr.nLastHour Then
                        DT = (24 - n) / 24
                    End If

                    RunMainModelTimeStep(dr.arrsngRain(n), DT, nCurMonth)

                Next n

                'Get effective rainfall input to outflow calc and run outflow calcs 
                'Groundwater component
                RunGWStorageAndSWAttenuationCalcs(1)
                'Output Routed Q per second
                If bOutputStreamflowOnly = True Then
                    'Output Routed Q per second
                    O2cumec = (GFmm + O2) * AREA * 1000 / 24 / 3600
                    swOutputFile.WriteLine("{0},{1},{2}", dttmCurrent.ToString("dd/MM/yyyy"), (GFmm + O2), Format(O2cumec, "0.000"))
                Else
                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}", _
                                           dttmCurrent.ToString("dd/MM/yyyy"), _
                                           sngRainToday, _
                                           S1, PndStor, PndEvT, _
                                           GWS, TSurfI, Perc, SEvT, _
                                           DPI_M, GFmm, O2)
                End If


                'Get next rain string 
                If dttmCurrent >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmCurrent, dttmEnd, bEndDateReached)
                End If
                dttmCurrent = dttmCurrent.AddDays(1)
            End While
            ' The next day to simulate is the day after the record just used; then the next record
            ' is read.
            dttmCurrent = RainEvent.dttmDate.AddDays(1)
            If IsEndOfRainFile(RainFileInfo.nFileNo, bEndOfFile, bEndDateReached) = False Then

                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)

            End If
        End While

        DEBUG_OutputTimeInterval("Model complete")

        Return True
    End Function

    '*************************************************************************
    '* Name:RunCase5
    '* Date:06/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase5(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
      ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, _
      ByRef swOutputFile As StreamWriter, ByVal bOutputStreamflowOnly As Boolean) As Boolean

        Dim n As Integer
        Dim dttmCurrent As DateTime = dttmStart
        Dim dr As DisaggRainStruct

        Dim bEndDateReached As Boolean = False
        Dim bEndOfFile As Boolean = False
        dr.arrsngRain = New Single(23) {}
        ' Hourly output from irregular daily records. It combines RunCase4's gap filling with 24
        ' hourly steps, and scales O2 to hourly first.
        O2 *= HourAsFractionOfDay

        While (bEndOfFile = False And bEndDateReached = False And bCancelRun = False)

            While (dttmCurrent <= RainEvent.dttmDate) And (bEndDateReached = False)
                'see if simulation day has rainfall data
                'interval

                If dttmCurrent = RainEvent.dttmDate Then
                    DisaggregateRainDay(dr, RainEvent.sngRain)
                Else
                    DisaggregateRainDay(dr, 0)
                End If

                nCurMonth = dttmCurrent.Month - 1
                DT = HourAsFractionOfDay
                For n = 0 To 23
                    'reset oper variables
                    ResetParams()
                    'input hour specific rain
                    RunMainModelTimeStep(dr.arrsngRain(n), DT, nCurMonth)
                    'Get effective rainfall input to outflow calc and run outflow calcs 
                    'Groundwater component
                    RunGWStorageAndSWAttenuationCalcs(DT)
                    'Output Routed Q per second
                    If bOutputStreamflowOnly = True Then
                        'Output Routed Q per second
                        O2cumec = (GFmm + O2) * AREA * 1000 / (DT * 24) / 3600
                        swOutputFile.WriteLine("{0},{1},{2}", dttmCurrent.AddDays(n * HourAsFractionOfDay + DT).ToString("dd/MM/yyyy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                    Else
                        swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}", _
                                               dttmCurrent.AddDays(n * HourAsFractionOfDay + DT).ToString("dd/MM/yyyy HH:mm"), _
                                               dr.arrsngRain(n), _
                                               S1, PndStor, PndEvT, _
                                               GWS, TSurfI, Perc, SEvT, _
                                               DPI_M, GFmm, O2)

                    End If

                Next

                'Get next rain string 
                If dttmCurrent >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmCurrent, dttmEnd, bEndDateReached)
                End If
                dttmCurrent = dttmCurrent.AddDays(1)
            End While
            dttmCurrent = RainEvent.dttmDate.AddDays(1)
            ' At end of file, the run ends unless the end date has already stopped it, as in
            ' IsEndOfRainFile.
            If EOF(RainFileInfo.nFileNo) Then
                If bEndDateReached = False Then
                    bEndOfFile = True
                End If
            Else

                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)

            End If
        End While
        DEBUG_OutputTimeInterval("Model complete")

        Return True
    End Function


    '*************************************************************************
    '* Name:RunCase6
    '* Date:07/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase6(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
     ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, _
     ByRef swOutputFile As StreamWriter, ByVal bOutputStreamflowOnly As Boolean) As Boolean


        ' Irregular records at a fixed sub-daily step. The first simulated time is one step after
        ' dttmStart, and each step between records runs with zero rain.
        Dim dttmCurrent As DateTime = dttmStart.Add(RainEvent.tsTimeStep)

        Dim bEndDateReached As Boolean = False
        Dim bEndOfFile As Boolean = False

        DT = RainEvent.tsTimeStep.TotalDays

        ' O2 is scaled once to the step length, as RunCase2 does for hours.
        O2 *= DT

        While (bEndOfFile = False And bEndDateReached = False And bCancelRun = False)

            While (dttmCurrent <= RainEvent.dttmDate) And (bEndDateReached = False)

                'reset oper variables
                ResetParams()

                nCurMonth = dttmCurrent.Month - 1
                'see if simulation day has rainfall data
                'interval

                If dttmCurrent = RainEvent.dttmDate Then
                    ' Only the step whose time equals the record's time receives the record's
                    ' rain.
                    RunMainModelTimeStep(RainEvent.sngRain, DT, nCurMonth)
                Else
                    RunMainModelTimeStep(0, DT, nCurMonth)
                End If

                'Get effective rainfall input to outflow calc and run outflow calcs 
                'Groundwater component
                RunGWStorageAndSWAttenuationCalcs(DT)
                If bOutputStreamflowOnly = True Then
                    'Output Routed Q per second
                    O2cumec = (GFmm + O2) * AREA * 1000 / (DT * 24) / 3600
                    swOutputFile.WriteLine("{0},{1},{2}", dttmCurrent.ToString("dd/MM/yyyy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                Else
                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}", _
                                           dttmCurrent.ToString("dd/MM/yyyy HH:mm"), _
                                           RainEvent.sngRain, _
                                           S1, PndStor, PndEvT, _
                                           GWS, TSurfI, Perc, SEvT, _
                                           DPI_M, GFmm, O2)

                End If

                'Get next rain string 
                If dttmCurrent >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmCurrent, dttmEnd, bEndDateReached)
                End If
                dttmCurrent = dttmCurrent.Add(RainEvent.tsTimeStep)
            End While
            If EOF(RainFileInfo.nFileNo) Then
                If bEndDateReached = False Then
                    bEndOfFile = True
                End If
            Else
                ' The next simulated time is one step after the record just used.
                dttmCurrent = RainEvent.dttmDate.Add(RainEvent.tsTimeStep)
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)
            End If
        End While
        DEBUG_OutputTimeInterval("Model complete")

        Return True
    End Function

    '*************************************************************************
    '* Name:RunCase7
    '* Date:07/06/06
    '*************************************************************************
    '* Purpose:
    '*************************************************************************
    Private Function RunCase7(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, _
      ByRef RainFileInfo As RainFileStruct, ByRef RainEvent As LineOfRainData, _
      ByRef swOutputFile As StreamWriter, ByVal bOutputStreamflowOnly As Boolean, ByVal sngOutputExtensionFactor As Single) As Boolean


        ' Extending output steps. After each record the step length grows by
        ' sngOutputExtensionFactor until it reaches one day, so dry spells are covered with fewer
        ' rows.
        Dim dttmCurrent As DateTime = dttmStart.Add(RainEvent.tsTimeStep)
        Dim bEndDateReached As Boolean = False
        Dim bEndOfFile As Boolean = False
        Dim sngNextExtendOutputTimeStep As Single

        While (bEndOfFile = False And bEndDateReached = False And bCancelRun = False)

            ' DT goes back to the record interval at the start of each record.
            DT = RainEvent.tsTimeStep.TotalDays

            ' Reset the extension time step
            sngNextExtendOutputTimeStep = sngOutputExtensionFactor

            While (dttmCurrent <= RainEvent.dttmDate) And (bEndDateReached = False)

                'reset oper variables
                ResetParams()

                nCurMonth = dttmCurrent.Month - 1

                RunMainModelTimeStep(RainEvent.sngRain, DT, nCurMonth)

                'Get effective rainfall input to outflow calc and run outflow calcs 
                'Groundwater component
                RunGWStorageAndSWAttenuationCalcs(DT)
                'Output Routed Q per second

                If bOutputStreamflowOnly = True Then
                    'Output Routed Q per second
                    O2cumec = (GFmm + O2) * AREA * 1000 / (DT * 24) / 3600
                    swOutputFile.WriteLine("{0},{1},{2}", dttmCurrent.ToString("dd/MM/yyyy HH:mm"), (GFmm + O2), Format(O2cumec, "0.000"))
                Else
                    swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}", _
                                           dttmCurrent.ToString("dd/MM/yyyy HH:mm"), _
                                           RainEvent.sngRain, _
                                           S1, PndStor, PndEvT, _
                                           GWS, TSurfI, Perc, SEvT, _
                                           DPI_M, GFmm, O2)
                End If

                'Get next rain string 
                If dttmCurrent >= dttmNextProgressDate Then
                    ProcessProgressBar(Parent, UpdateProgressBar, dttmCurrent, dttmEnd, bEndDateReached)
                End If

                ' Evaluate the next time step
                DT = Min(Round(sngNextExtendOutputTimeStep) * RainEvent.tsTimeStep.TotalDays, 1)
                dttmCurrent = dttmCurrent.AddDays(DT)
                sngNextExtendOutputTimeStep = sngNextExtendOutputTimeStep * sngOutputExtensionFactor

                ' The record's rain is applied only to the first step after it; later steps in the
                ' gap run dry.
                RainEvent.sngRain = 0
            End While
            If EOF(RainFileInfo.nFileNo) Then
                If bEndDateReached = False Then
                    bEndOfFile = True
                End If
            Else
                ' After a gap, simulation resumes one record step after the record just used.
                dttmCurrent = RainEvent.dttmDate.Add(RainEvent.tsTimeStep)
                Input(RainFileInfo.nFileNo, RainEvent.dttmDate)
                Input(RainFileInfo.nFileNo, RainEvent.sngRain)
            End If

        End While
        DEBUG_OutputTimeInterval("Model complete")
        RunCase7 = True

    End Function


    ''' <summary>
    ''' Returns True at end of file and then sets bEndOfFile, unless the end date was already
    ''' reached; in that case bEndDateReached already ends the caller's loop.
    ''' </summary>
    Private Function IsEndOfRainFile(ByVal nFileNo As Integer, ByRef bEndOfFile As Boolean, ByVal bEndDateReached As Boolean) As Boolean
        If EOF(nFileNo) Then
            If bEndDateReached = False Then
                bEndOfFile = True
            End If
            IsEndOfRainFile = True
        Else
            IsEndOfRainFile = False
        End If
    End Function

    ''' <summary>
    ''' Called when a simulated date reaches dttmNextProgressDate. The end-date test comes first, so
    ''' the call that reaches dttmEnd only sets bEndDateReached and leaves the bar as it is; Process
    ''' then shows 100.
    ''' </summary>
    Private Sub ProcessProgressBar(ByVal Parent As Object, ByVal UpdateProgressBar As UpdateProgressBarFunc, ByRef dttmNext As DateTime, ByRef dttmEnd As DateTime, ByRef bEndDateReached As Boolean)
        If dttmNext >= dttmEnd Then
            bEndDateReached = True
            Return
        End If
        sngPercentProgress += 1
        If IsNothing(UpdateProgressBar) = False Then
            UpdateProgressBar(sngPercentProgress, 100)
        End If
        ' At 99 percent the next mark becomes dttmEnd itself, so the percentage stops at 99 here
        ' and the next qualifying call is the end-date check.
        If sngPercentProgress >= 99.0 Then
            dttmNextProgressDate = dttmEnd
        Else
            dttmNextProgressDate = dttmNextProgressDate.Add(tsProgressInterval)
        End If
    End Sub

    ''' <summary>
    ''' One day of the irrigated run as RunCase1 records it; DT is always 1 and the date is stored
    ''' as dd/MM/yyyy text.
    ''' </summary>
    Private Structure ZenvirixResult
        Dim dttmDate As String
        Dim DT As Integer
        Dim sngRain As Single
        Dim evaporation As Single
        Dim sngIrrDailyTotal As Single
        Dim S1 As Single
        Dim SEvT As Single
        Dim PndStor As Single
        Dim PndEvT As Single
        Dim PIS As Single
        Dim DPI_M As Single
        Dim Perc As Single
        Dim GWS As Single
        Dim TSurfI As Single
        Dim GFmm As Single
        Dim O2 As Single
        Dim noneZenvirixSMC As Single
        Dim O2cumec As Single
    End Structure


#End Region

#Region "Model Routines"

    '*************************************************************************
    '* Name:RunMainModelTimeStepExtEvap
    '* Date:07/06/06
    '*************************************************************************
    '* Purpose: Run main SMWBM model, AS MODIFIED FOR IRRIGATION EXTENSION
    '*************************************************************************
    Private Function RunMainModelTimeStepExtEvap(ByVal sngRain As Single, ByVal sngDT As Single, ByVal nMonth As Integer, ByVal evaporation As Double, ByVal peMax As Double) As Boolean

        'Interception component 
        Dim bInterception As Boolean = False
        ' One model step driven by file evaporation. The stages run in order: interception,
        ' infiltration excess, pond evaporation, soil evaporation, then drainage and overflow.
        ' Each stage removes what it takes from sngRain and EvPot. S1, Q1, PIS and PndStor carry
        ' the state to the next step.
        Dim TRPI As Single
        Dim TIPI As Single
        ' The daily evaporation value is split by step length, so an hourly step gets 1/24 of it.
        EvPot = evaporation * sngDT
        ' With PI at zero the interception stage is skipped entirely.
        If PI > 0.0 Then
            TIPI = PIS + sngRain - EvPot
            ' Store plus rain minus evaporation still fits within PI. All rain is held,
            ' evaporation takes the smaller of EvPot and store plus rain, and no rain reaches the
            ' ground this step.
            If TIPI <= PI Then
                bInterception = True
                If EvPot > (PIS + sngRain) Then
                    EvAct = PIS + sngRain
                    TIPI = 0
                Else
                    EvAct = EvPot
                End If
                TRPI = sngRain
                DPI_M = DPI_M + EvAct
            Else
                If EvPot > PI Then
                    EvAct = PI
                Else
                    EvAct = EvPot
                End If
                TRPI = EvAct + (PI - PIS)
                TIPI = PI
                DPI_M = DPI_M + EvAct
            End If
            sngRain = sngRain - TRPI
            PIS = TIPI
            EvPot = EvPot - EvAct
        End If

        ' When interception held all the rain there is nothing for infiltration excess, so control
        ' jumps past that stage.
        If bInterception = True Then
            GoTo BeyondSTD1
        End If

        'Infiltration Excess component, adjusted for sngDT
        'Changed to non-linear relationship dependent on soil storage

        Dim I1 As Single              'Infiltration amount
        Dim ZMAXNt As Single
        Dim Z As Single
        Dim ZHalf As Single

        ' A fixed AI share of the incoming rain goes straight to surface runoff.
        I1 = sngRain * AI
        TSurfI += I1
        sngRain -= I1
        ' ZmaxN is per hour and is scaled to the step. The next line raises the threshold on dry
        ' soil: it is multiplied by 4 when S1 is 0, by 2 at half of ST and by 1 at ST.
        ZMAXNt = ZmaxN * sngDT / HourAsFractionOfDay
        ZMAXNt = 4 * ZMAXNt / (2 ^ (2 * S1 / ST))
        Z = RatioZminZmax * ZMAXNt
        ZHalf = 0.5 * (Z + ZMAXNt)
        ' Infiltration excess is zero up to Z. Between Z and ZMAXNt it follows two cubic pieces
        ' that meet with equal values at ZHalf; beyond ZMAXNt it is rain minus ZHalf. Z 2, ZMAXNt
        ' 10 and rain 4 give 2 * 8 / 192, about 0.083.
        Select Case sngRain
            Case Is <= Z
                I1 = 0
            Case Is < ZHalf
                I1 = 2 * (sngRain - Z) ^ 3 / (3 * (ZMAXNt - Z) ^ 2)
            Case Is < ZMAXNt
                I1 = sngRain - ZHalf + 2 * (ZMAXNt - sngRain) ^ 3 / (3 * (ZMAXNt - Z) ^ 2)
            Case Else
                I1 = sngRain - ZHalf
        End Select

        TSurfI += I1
        sngRain -= I1

BeyondSTD1:
        ' On with the show

        'Evaporation component calcs

        'Pond Evaporation component
        If PndStor > 0.0 Then
            Dim PndEv As Single
            ' Pond evaporation takes the smaller of the remaining EvPot and the pond.
            Select Case EvPot
                Case 0
                    PndEv = 0
                Case Is < PndStor
                    PndEv = EvPot
                Case Is >= PndStor
                    PndEv = PndStor
            End Select
            EvPot -= PndEv
            PndStor -= PndEv
            PndEvT += PndEv

        End If

        'Bareground Evaporation 
        Dim SEv0 As Single
        If EvPot = 0.0 Then
            SEv0 = 0
        Else
            ' Soil evaporation is Kc times EvPot times soil wetness: the square root of S1 / ST
            ' when R is 1, otherwise S1 / ST. Kc 1, EvPot 4 and S1 at a quarter of ST give 2 or 1.
            Dim sngMonthlyKc As Single = 0
            If KcType = False Then
                ' ONE SET OF KCS
                sngMonthlyKc = Kc
            Else
                ' SET OF KCS FOR EACH YEAR
                sngMonthlyKc = KcMonthly(nMonth)
            End If
            If R = 1 Then
                SEv0 = sngMonthlyKc * EvPot * Sqrt(S1 / ST)
            Else
                SEv0 = sngMonthlyKc * EvPot * (S1 / ST)
            End If
            If SEv0 <= 0 Then
                SEv0 = 0
            Else
                ' It never exceeds the remaining EvPot or the water in the store.
                SEv0 = Min(SEv0, (Min(EvPot, S1)))
            End If
            SEvT += SEv0
            S1 -= SEv0
            EvPot = Max(EvPot - SEv0, 0)
        End If

        'Area Dependent Component
        Dim TSw1, SwD, Q2, S2z As Single

        ' Water available this step: soil store, rain reaching the ground, and any pond from the
        ' previous step.
        TSw1 = S1 + sngRain + PndStor
        ' The previous step's drainage is taken off first. Flooring at SL keeps the power below
        ' off a negative base, which for a fractional POW would give NaN.
        SwD = TSw1 - Q1 * sngDT
        SwD = Max(SwD, SL)
        If TSw1 <= SL Then
            Q2 = 0
        Else
            ' Drainage grows with the POW power of the water above SL; with A from InitParameters
            ' it equals FT * DT when SwD is ST.
            Q2 = A * ((SwD - SL) ^ POW) * sngDT
            ' Drainage may not pull the store below SL. When the store would still exceed ST,
            ' drainage is raised to the excess above ST, but no further than FT * DT.
            Select Case (TSw1 - Q2)
                Case Is < SL
                    Q2 = TSw1 - SL
                Case Is > ST
                    Q2 = Min((TSw1 - ST), FT * sngDT)
            End Select
        End If
        S2 = TSw1 - Q2
        ' Anything still above ST overflows: the DIV share stays as pond and the rest becomes
        ' runoff, so an excess of 10 with DIV 0.3 gives 7 runoff and 3 pond. Otherwise the pond is
        ' emptied into the soil.
        If S2 > ST Then
            S2z = S2 - ST
            S2 = ST
            I1 = S2z * (1 - DIV)
            PndStor = S2z - I1
        Else
            I1 = 0
            PndStor = 0
        End If
        '*****************************************************************
        TSurfI += I1
        Perc += Q2
        S1 = S2
        ' Rate kept for the next step's SwD.
        Q1 = Q2 / sngDT

    End Function

    '*************************************************************************
    '* Name:RunMainModelTimeStep
    '* Date:12/07/04
    '*************************************************************************
    '* Purpose: Run main SMWBM model, UNMODIFIED FOR IRRIGATION EXTENSION
    '*************************************************************************
    Private Function RunMainModelTimeStep(ByVal sngRain As Single, ByVal sngDT As Single, ByVal nMonth As Integer) As Boolean

        'Interception component 
        Dim bInterception As Boolean = False

        ' Same stages as RunMainModelTimeStepExtEvap, but potential evaporation comes from the
        ' monthly PE table and soil evaporation is computed differently; RunCase3 to RunCase7 call
        ' it.
        EvPot = PE(nMonth) * sngDT
        Dim TRPI As Single
        Dim TIPI As Single
        If PI > 0.0 Then
            TIPI = PIS + sngRain - EvPot
            If TIPI <= PI Then
                bInterception = True
                If EvPot > (PIS + sngRain) Then
                    EvAct = PIS + sngRain
                    TIPI = 0
                Else
                    EvAct = EvPot
                End If
                TRPI = sngRain
                DPI_M = DPI_M + EvAct
            Else
                If EvPot > PI Then
                    EvAct = PI
                Else
                    EvAct = EvPot
                End If
                TRPI = EvAct + (PI - PIS)
                TIPI = PI
                DPI_M = DPI_M + EvAct
            End If
            sngRain = sngRain - TRPI
            PIS = TIPI
            EvPot = EvPot - EvAct
        End If

        If bInterception = True Then
            GoTo BeyondSTD1
        End If

        'Infiltration Excess component, adjusted for sngDT
        'Changed to non-linear relationship dependent on soil storage

        Dim I1 As Single              'Infiltration amount
        Dim ZMAXNt As Single
        Dim Z As Single
        Dim ZHalf As Single
        I1 = sngRain * AI
        TSurfI += I1
        sngRain -= I1

        ZMAXNt = ZmaxN * sngDT / HourAsFractionOfDay
        ZMAXNt = 4 * ZMAXNt / (2 ^ (2 * S1 / ST))
        Z = RatioZminZmax * ZMAXNt
        ZHalf = 0.5 * (Z + ZMAXNt)
        Select Case sngRain
            Case Is <= Z
                I1 = 0
            Case Is < ZHalf
                I1 = 2 * (sngRain - Z) ^ 3 / (3 * (ZMAXNt - Z) ^ 2)
            Case Is < ZMAXNt
                I1 = sngRain - ZHalf + 2 * (ZMAXNt - sngRain) ^ 3 / (3 * (ZMAXNt - Z) ^ 2)
            Case Else
                I1 = sngRain - ZHalf
        End Select


        TSurfI += I1
        sngRain -= I1

BeyondSTD1:
        ' On with the show

        'Evaporation component calcs

        'Pond Evaporation component
        If PndStor > 0.0 Then
            Dim PndEv As Single
            Select Case EvPot
                Case 0
                    PndEv = 0
                Case Is < PndStor
                    PndEv = EvPot
                Case Is >= PndStor
                    PndEv = PndStor
            End Select
            EvPot -= PndEv
            PndStor -= PndEv
            PndEvT += PndEv

        End If

        'BareGround Evaoportransportation 
        Dim SEv0 As Single
        If EvPot = 0.0 Then
            SEv0 = 0
        Else
            ' R of 10 uses EvPot times the square root of S1 / ST; any other R uses the month's (C
            ' + B * S1) * DT.
            If R = 10 Then
                SEv0 = EvPot * Sqrt(S1 / ST)
            Else
                SEv0 = (C(nMonth) + B(nMonth) * S1) * sngDT
            End If
            If SEv0 <= 0 Then
                SEv0 = 0
            Else

                SEv0 = Min(SEv0, (Min(EvPot, S1)))
            End If
            SEvT += SEv0
            S1 -= SEv0
            EvPot = Max(EvPot - SEv0, 0)
        End If

        'Area Dependent Component
        Dim TSw1, SwD, Q2, S2z As Single

        TSw1 = S1 + sngRain + PndStor
        SwD = TSw1 - Q1 * sngDT
        If TSw1 <= SL Then
            Q2 = 0
        Else

            Q2 = A * ((SwD - SL) ^ POW) * sngDT
            Select Case (TSw1 - Q2)
                Case Is < SL
                    Q2 = TSw1 - SL
                Case Is > ST
                    Q2 = Min((TSw1 - ST), FT * sngDT)
            End Select
        End If
        S2 = TSw1 - Q2
        If S2 > ST Then
            S2z = S2 - ST
            S2 = ST
            I1 = S2z * (1 - DIV)
            PndStor = S2z - I1
        Else
            I1 = 0
            PndStor = 0
        End If
        TSurfI += I1
        Perc += Q2
        S1 = S2
        Q1 = Q2 / sngDT

    End Function

    '*************************************************************************
    '* Name:RunGWStorageAndSWAttenuationCalcs
    '* Date:27/05/05
    '*************************************************************************
    '* Purpose: GW storage and Surface Routing Attenutation Calculations
    '*************************************************************************
    Private Function RunGWStorageAndSWAttenuationCalcs(ByVal sngDT As Single) As Boolean
        'Groundwater component
        GFmm = sngGWCoeff * (GWS ^ 1.5) * sngDT
        ' GFmm was set from GWS ^ 1.5 times the coefficient and DT; the store then gains the day's
        ' percolation and loses that outflow. Coefficient 0.01, GWS 100 and DT 1 give GFmm 10.
        GWS = GWS + Perc - GFmm
        ' If the outflow exceeds the water available, it is cut back to what was there and the
        ' store ends at zero.
        If GWS < 0.0 Then
            GFmm = GFmm + GWS
            GWS = 0
        End If

        'Surface water flow component
        Dim I1 As Single
        Dim O1 As Single
        ' Routing uses the previous call's inflow and outflow (I1, O1) and today's runoff; the I2
        ' field keeps today's runoff for the next call.
        I1 = I2
        O1 = O2
        I2 = TSurfI
        Dim C1T As Single = C1 * sngDT
        Dim C2T As Single = C2 * sngDT
        ' Weighted update: TL 1.5 gives C1 0.5 and C2 0.25. With DT 1, runoff 8 after a dry start
        ' gives O2 2, and a following dry day gives 0.5 * 6 - 0.25 * 8 + 2 = 3. Negative results
        ' are clamped to 0.
        O2 = C1T * (I1 - O1) + C2T * (I2 - I1) + O1
        If O2 < 0.0 Then
            O2 = 0
        End If

    End Function

#Region "Comparers"
    ''' <summary>
    ''' Orders ZenvirixStat entries by PAR ascending for ArrayList.Sort; any other element type
    ''' makes the CType cast throw InvalidCastException.
    ''' </summary>
    Class ZenvirixStatCompareClass
        Implements IComparer
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Return CType(x, ZenvirixStat).PAR.CompareTo(CType(y, ZenvirixStat).PAR)
        End Function
    End Class
#End Region

#End Region

#Region "Initialisation"

    '*************************************************************************
    '* Name:ResetParams
    '*************************************************************************
    '* Purpose: Reset output parameters
    '*************************************************************************
    Private Sub ResetParams()
        ' Clears the five per-day totals; model state such as S1, GWS, PndStor, PIS and O2 is left
        ' alone.
        Perc = 0
        TSurfI = 0
        PndEvT = 0
        SEvT = 0
        DPI_M = 0

    End Sub

    ''' <summary>
    ''' Spreads a day's rain over nMaxHour hourly slots along a cumulative S-shaped curve. It sets
    ''' nLastHour so the caller runs one extra step covering the rest of the day.
    ''' </summary>
    Private Sub DisaggregateRainDay(ByRef dr As DisaggRainStruct, ByVal sngRain As Single)

        Dim nMaxHour As Integer
        Dim nHour As Short
        Dim sngCurQ, sngPrevQ As Single

        For nHour = 0 To 23
            dr.arrsngRain(nHour) = 0
        Next nHour

        ' Dry day: one step, which the caller gives the whole day as DT.
        If sngRain = 0 Then
            'checked to ensure for zero rainfall case this is okay
            dr.nLastHour = 0
            dr.arrsngRain(0) = 0
            Exit Sub
        End If

        ' The number of rain hours grows linearly with depth, and CShort rounds it: AA 2, BB 0.5
        ' and rain 10 give 7 hours. The result is then kept between 1 and 24.
        nMaxHour = CShort(AA + BB * sngRain)

        If nMaxHour < 1 Then
            nMaxHour = 1
        ElseIf nMaxHour > 24 Then
            nMaxHour = 24
        End If

        Select Case nMaxHour
            Case 1
                dr.arrsngRain(0) = sngRain
            ' Two hours split the rain 20 and 80 percent.
            Case 2
                dr.arrsngRain(0) = 0.2 * sngRain
                dr.arrsngRain(1) = 0.8 * sngRain
            Case Is > 2
                'New hourly irregular discharge equation
                sngPrevQ = 0
                ' For three or more hours, the cumulative share after hour h is h² / (h² + (N -
                ' h)²) and each slot gets the increase. With N 4 the shares are 0.1, 0.5, 0.9 and
                ' 1, so the slots get 10, 40, 40 and 10 percent.
                For nHour = 1 To nMaxHour
                    sngCurQ = sngRain * (nHour ^ 2 / (nHour ^ 2 + (nMaxHour - nHour) ^ 2))
                    dr.arrsngRain(nHour - 1) = sngCurQ - sngPrevQ
                    sngPrevQ = sngCurQ
                Next
        End Select

        ' Below 24 hours, the slot after the last rain hour is a zero-rain step that the caller
        ' stretches to the end of the day. At 24 hours the last rain hour is itself the final
        ' step.
        If nMaxHour < 24 Then
            dr.nLastHour = nMaxHour
            dr.arrsngRain(dr.nLastHour) = 0
        Else
            dr.nLastHour = 23
        End If

    End Sub

    '***************************************************************
    ' CreateOutputFile
    '***************************************************************
    Public Function CreateOutputFile(ByVal Parent As Object, ByVal UpdateProgressInfo As UpdateProgressInfoFunc, _
                ByVal bOutputStreamflowOnly As Boolean _
                ) As StreamWriter

        Dim strOutputFileName As String

        ' Written beside the project file; StreamWriter replaces any existing file of that name.
        strOutputFileName = Path.GetDirectoryName(strProjectFileName) & "\" & _
         Path.GetFileNameWithoutExtension(strProjectFileName) & _
         "_Zenvirix_Out.csv"

        'Prepare output file

        On Error GoTo CreateOutputFileError
        ' Errors from here on jump to the handler, which reports them and returns Nothing.
        Dim swOutputFile As New StreamWriter(strOutputFileName)

        ' The header matches the row layout RunCase1 writes: three columns for streamflow only,
        ' otherwise seventeen.
        If bOutputStreamflowOnly = True Then
            swOutputFile.WriteLine("{0},{1},{2}", "Date/Time", "Runoff (mm)", " cumec")
        Else
            swOutputFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13},{14},{15},{16}", _
                                   "Date/Time", "Rainfall (mm)", "Evaporation (mm)", "Irrigation (mm)", _
                                   "Irrigation Take (mm)", "SMC (Irrigated) (mm)", "Soil Evap (mm)", "Surface Pondage (mm)", _
                                   "Pondage Evap (mm)", "Int. Store (mm)", "Int. Loss (mm)", "GW Perc (mm)", "GW Storage (mm)", _
                                   "Surf Runoff (mm)", "GW Flow (mm)", "Att. Surf Runoff (mm)", "SMC (Natural) (mm)")
        End If


        CreateOutputFile = swOutputFile
        Exit Function

' On failure the function returns Nothing, and Process carries on without a daily file.
CreateOutputFileError:

        Select Case Err.Number
            Case 75
                Msg = "Close the output file in use and retry."
            Case Else
                Msg = "An unexpected error occurred with the output file, " & _
                    "so unless there is an obvious solution, check this file, " & _
                    "restart the application and try again"
        End Select

        Msg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCrLf & vbCrLf & Msg
        MsgBox(Msg, , "Error")
        If IsNothing(swOutputFile) = False Then
            swOutputFile.Close()
        End If
        UpdateProgressInfo("Error: Output file " & strOutputFileName & "could not be created!")

    End Function

    '***************************************************************
    ' CreateIrrOutputFile
    '***************************************************************
    Public Function CreateIrrOutputFile(ByVal Parent As Object, ByVal UpdateProgressInfo As UpdateProgressInfoFunc) As StreamWriter
        ' Comma-separated month names, used twice so each month gets its own column in both the
        ' totals block and the return-period block.
        Dim strMonths As String = "Jan, Feb, Mar, Apr, May, Jun, Jul, Aug, Sep, Oct, Nov, Dec"
        Dim strOutputFileName As String

        strOutputFileName = Path.GetDirectoryName(strProjectFileName) & "\" & _
                            Path.GetFileNameWithoutExtension(strProjectFileName) & _
                            "_IM_Monthly_Out.csv"
        On Error GoTo CreateIrrOutputError
        Dim swIrrOutputFile As New StreamWriter(strOutputFileName)

        ' Two header rows: the first carries the two block titles, the second names the columns.
        ' Data rows hold year, blank, twelve totals, blank, twelve return periods.
        swIrrOutputFile.WriteLine(",,,{0},,,,,,,,,,,,,{1},,,,,,,,,,,," _
                                  , "Total monthly irrigation (mm)", _
                                   "Average monthly return period (days) between irrigation events")
        swIrrOutputFile.WriteLine("{0},,{1},,{2},", "Date/Time", strMonths, strMonths)

        CreateIrrOutputFile = swIrrOutputFile
        Exit Function

' On failure the function returns Nothing, and OutputMonthlyData then skips every yearly row.
CreateIrrOutputError:

        Select Case Err.Number
            Case 75
                Msg = "Close the output file in use and retry."
            Case Else
                Msg = "An unexpected error occurred with the output file, " & _
                    "so unless there is an obvious solution, check this file, " & _
                    "restart the application and try again"
        End Select

        Msg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCrLf & vbCrLf & Msg
        MsgBox(Msg, , "Error")
        If IsNothing(swIrrOutputFile) = False Then
            swIrrOutputFile.Close()
        End If
        UpdateProgressInfo("Error: Output file " & strOutputFileName & "could not be created!")
    End Function


    ''' <summary>
    ''' One twelve-entry array of monthly irrigation per yearly row written by OutputMonthlyData.
    ''' RunCase1 replaces the list at the start of each run, and Percentile reads it.
    ''' </summary>
    Dim arrYearOutput As New ArrayList

    ' ***********************************************
    ' OutputMonthlyData
    ' ***********************************************     

    Private Sub OutputMonthlyData(ByRef swIrrOutputFile As StreamWriter, ByRef dttmDate As DateTime)
        ' With no monthly writer the method returns at once, so the year's totals are neither
        ' cleared here nor added to arrYearOutput.
        If IsNothing(swIrrOutputFile) Then
            Exit Sub
        End If



        Dim strTotals As String

        Dim i As Integer = 1
        Dim strReturnPeriods As String

        ' Copy of this year's monthly totals, kept for Percentile.
        Dim history() As Single = New Single(11) {}


        ' Month 0 starts both strings without a leading comma; months 1 to 11 follow in the loop.
        strTotals = IMOutput.sngIrrigation(0)
        history(0) = IMOutput.sngIrrigation(0)
        ' Return period is days simulated in the month divided by irrigated days: 31 days with 4
        ' irrigated gives 7.75. A month with no days or no irrigation shows 0.
        If (IMOutput.sngValidDays(0) = 0) Then
            strReturnPeriods = "0"
        Else
            If (IMOutput.sngIrrigationDays(0) = 0) Then
                strReturnPeriods = "0"
            Else
                strReturnPeriods = (IMOutput.sngValidDays(0)) / (IMOutput.sngIrrigationDays(0))
            End If
        End If
        ' Each month is cleared once read, so the next year starts from zero.
        IMOutput.sngIrrigation(0) = 0
        IMOutput.sngIrrigationDays(0) = 0
        IMOutput.sngValidDays(0) = 0
        For i = i To 11 Step 1

            strTotals = strTotals & "," & IMOutput.sngIrrigation(i)
            history(i) = IMOutput.sngIrrigation(i)
            If (IMOutput.sngValidDays(i) = 0) Then
                strReturnPeriods += ",0"
            Else
                If (IMOutput.sngIrrigationDays(i) = 0) Then
                    strReturnPeriods += ",0"
                Else
                    strReturnPeriods += "," & (IMOutput.sngValidDays(i)) / (IMOutput.sngIrrigationDays(i))
                End If
            End If
            IMOutput.sngIrrigation(i) = 0
            IMOutput.sngIrrigationDays(i) = 0
            IMOutput.sngValidDays(i) = 0
        Next i
        ' The year label comes from the date passed in, which RunCase1 sets to the last day of the
        ' year being closed.
        swIrrOutputFile.WriteLine("{0},,{1},,{2},", dttmDate.ToString("yyyy"), strTotals, strReturnPeriods)
        arrYearOutput.Add(history)
    End Sub

    ' ***********************************************
    ' Percentile
    ' ***********************************************     
    Public Function Percentile(ByVal percent As Single) As Single
        ' Builds one irrigation total per season from arrYearOutput by summing the window months,
        ' then interpolates the requested fraction, from 0 to 1, within the sorted totals.
        Dim arrTotals As New ArrayList
        Dim i, j As Integer
        Dim itemTotal As Single = 0
        ' Not reset per year, so once month ZenvirixStart has been seen, every later end month
        ' adds a total. With Start 9 and End 2, the first year's January to March sum is dropped
        ' and each later total runs October to March across the year end.
        Dim bCollectStart As Boolean = False

        For i = 0 To arrYearOutput.Count() - 1 Step 1
            For j = 0 To 11 Step 1 ' j months of year
                If j >= ZenvirixStart Then
                    bCollectStart = True
                End If
                ' A month counts when it lies in the window, which wraps the year end when Start
                ' is greater than End.
                If ((ZenvirixStart <= ZenvirixEnd And (j >= ZenvirixStart And j <= ZenvirixEnd)) Or (ZenvirixStart > ZenvirixEnd And (j >= ZenvirixStart Or j <= ZenvirixEnd))) Then
                    itemTotal += arrYearOutput(i)(j)
                End If
                ' A window total is added when month ZenvirixEnd is reached, provided ZenvirixStart
                ' has been reached in that year.
                If j = ZenvirixEnd Then
                    If bCollectStart Then
                        arrTotals.Add(itemTotal)
                    End If

                    itemTotal = 0
                End If
            Next j
        Next i

        ' Fewer than two totals gives 0.
        If arrTotals.Count() > 1 Then
            arrTotals.Sort()

            Dim n As Integer = arrTotals.Count
            ' k is a one-based rank: with 5 totals and percent 0.8, k is 4.2, so the result is the
            ' 4th value plus 0.2 of the gap to the 5th.
            Dim k As Single = (n - 1) * percent + 1
            ' Exact end ranks return the smallest or largest total without interpolating.
            If (k = 1) Then
                Percentile = arrTotals(0)
            ElseIf (k = n) Then
                Percentile = arrTotals(n - 1)
            Else

                Dim i2 As Integer = Math.Floor(k)
                Dim f As Single = k - i2
                Percentile = arrTotals(i2 - 1) + f * (arrTotals(i2) - (arrTotals(i2 - 1)))
            End If
        Else
            Percentile = 0
        End If


    End Function


    ''' <summary>
    ''' Opens the optimisation table for ProcessTest. With no project file name it returns Nothing
    ''' without opening anything, and ProcessTest then skips the table.
    ''' </summary>
    Public Function CreateIrrOptFile(ByVal Parent As Object, ByVal UpdateProgressInfo As UpdateProgressInfoFunc) As StreamWriter
        Dim strOutputFileName As String
        Dim swIrrOptFile As StreamWriter = Nothing
        If IsNothing(strProjectFileName) = False Then
            strOutputFileName = Path.GetDirectoryName(strProjectFileName) & "\" & _
                                Path.GetFileNameWithoutExtension(strProjectFileName) & _
                                "_Zenvirix_Opt.csv"
            'output file
            On Error GoTo CreateIrrOptOutputError
            ' Any error opening the file or writing its header goes to the handler, which reports
            ' it and returns Nothing.
            swIrrOptFile = New StreamWriter(strOutputFileName)
            swIrrOptFile.WriteLine("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", "Index", "PAR(mm)", "Days Below WP", "IntLoss(%)", "SoilEvap(%)", "SurfRunoff(%)", _
                                                "GWFlow(%)", "SoilStorage(%)", "Total(%)", "MAP(mm) - mean annual precipitation", "MAI(mm) - mean annual irrigation")
        End If
        CreateIrrOptFile = swIrrOptFile
        Exit Function
CreateIrrOptOutputError:
        Select Case Err.Number
            Case 75
                Msg = "Close the Irrigation Optimization file in use and retry."
            Case Else
                Msg = "An unexpected error occurred with the Irrigation Optimization file, " & _
                    "so unless there is an obvious solution, check this file, " & _
                    "restart the application and try again"
        End Select
        Msg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCrLf & vbCrLf & Msg
        MsgBox(Msg, , "Error")
        If IsNothing(swIrrOptFile) = False Then
            swIrrOptFile.Close()
        End If

        UpdateProgressInfo("Error: Output file " & strOutputFileName & "could not be created!")
    End Function

#Region "Parameters and Params"

    '*************************************************************************
    '* Name:GetParameters
    '*************************************************************************
    '* Purpose: Initialisation 
    '*************************************************************************
    Public Sub GetParameters()
        ' Copies the array into named fields. It must run before GetIMParameters and
        ' InitParameters, which use ST and the other values.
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
        ' Single values stored in String fields; DisaggregateRainDay converts them back when it
        ' computes the rain spread.
        AA = arrSMWBMPara(15)
        BB = arrSMWBMPara(16)


    End Sub

    '*************************************************************************
    '* Name:GetIMParameters
    '* Date:18/06/2006
    '*************************************************************************
    '* Purpose: Get irrigation model parameter settings 
    '*************************************************************************
    Public Sub GetIMParameters()
        PAW = arrSMWBM_IMPara(0)
        ' AD, CD and WP are S1 levels within the top PAW of the store: ST - PAW plus the given
        ' percentage of PAW. ST 200, PAW 100 and percentages 90, 50 and 0 give AD 190, CD 150 and
        ' WP 100.
        AD = ST - PAW + ((arrSMWBM_IMPara(1) / 100) * PAW)
        CD = ST - PAW + ((arrSMWBM_IMPara(2) / 100) * PAW)
        WP = ST - PAW + (arrSMWBM_IMPara(9) / 100 * PAW)
        PAR = arrSMWBM_IMPara(3)
        AppD = arrSMWBM_IMPara(4)
        ' GetDBW recomputes HAR the same way whenever it changes PAR.
        HAR = PAR / AppD
        RT = arrSMWBM_IMPara(5)
        ' CInt rounds to the nearest whole month index, with halves going to the even number.
        ZenvirixStart = CInt(arrSMWBM_IMPara(6))
        ZenvirixEnd = CInt(arrSMWBM_IMPara(7))
        Kc = arrSMWBM_IMPara(8)
        EFF = arrSMWBM_IMPara(10)

        ' Any non-zero value selects the monthly Kc table.
        If (arrSMWBM_IMPara(11) = 0) Then
            KcType = False
        Else
            KcType = True
        End If

        Dim i As Integer
        ' Indices 12 to 23 fill KcMonthly for months 0 to 11.
        For i = 0 To 11
            KcMonthly(i) = arrSMWBM_IMPara(12 + i)
        Next
    End Sub

    '*************************************************************************
    '* Name:InitParameters
    '*************************************************************************
    '* Purpose: Intial conditions for running model
    '*************************************************************************
    Public Sub InitParameters()

        ' Derives the starting state from the parameters; RunCase1 calls it again between its two
        ' passes so both start alike.
        RatioZminZmax = ZminN / ZmaxN
        ' Routing weights from TL: TL 1.5 gives C1 0.5 and C2 0.25.
        C1 = 1.0 / (TL + 0.5)
        C2 = 0.5 * C1
        O2 = QOBS
        ECoef = PEMax / ST
        ' Starting soil moisture is the level at which drainage equals QOBS: SL plus (ST - SL)
        ' times (QOBS / FT) ^ (1 / POW), capped at ST. SL 50, ST 150, POW 2 and QOBS a quarter of
        ' FT give 50 + 100 * 0.5 = 100.
        S1 = SL + ((ST - SL) * (QOBS / FT) ^ (1.0! / POW))
        If S1 > ST Then S1 = ST
        GW = 1 / GL
        ' The groundwater store starts from QOBS, ST and GW; the next line makes the outflow
        ' coefficient GW / Sqrt(ST).
        GWS = QOBS * Sqrt(ST) / (GW ^ 0.6666667) / 10
        sngGWCoeff = GW / Sqrt(ST)
        A = FT / ((ST - SL) ^ POW)
        ' Because A is FT / (ST - SL) ^ POW, Q1 equals QOBS whenever S1 was not capped at ST.
        Q1 = A * ((S1 - SL) ^ POW)
        ' Pond, interception store and routing inflow all start empty.
        PndStor = 0
        PIS = 0
        I2 = 0
    End Sub
#End Region

#End Region

#Region "Error Handling"

    '*************************************************************************
    '* Name:HandleError
    '*************************************************************************
    '* Purpose: Display Error Message
    '*************************************************************************
    Private Sub HandleError()

        ' Builds a message from the current Err object, adds a hint for error numbers 13, 53 and
        ' 62, shows it and sets lblStatus.
        Select Case Err.Number
            Case 13
                MsgDesc = vbCr & "Possible Causes:" & vbCr & _
                    "  Possibly file format error.  Check start and end " & _
                    "of input files in Wordpad for derelict code!"
            Case 53
                MsgDesc = vbCr & "Possible Causes:" & vbCr & _
                    "  Input file missing or incorrect name.  " & _
                    "Check that selected input files exists!"
            Case 62
                MsgDesc = vbCr & "Possible Causes:" & vbCr & _
                    "  Incomplete rainfall record.  Check that all " & _
                    "days in month included!"
        End Select
        Msg = "Error #" & Str(Err.Number) & ".  " & _
                Err.Description & "!" & vbCr & MsgDesc
        MsgBox(Msg, , "Error")
        lblStatus = "ERROR - Simulation Stopped!!!"
    End Sub
#End Region

    ' *************************************************************
    '  Name:        DaysInMth
    '  Date:        25/5/06
    ' ************************************************************* 
    '  Purpose:    Determine no. of days in particular month 
    '
    '  Parameters: 
    '
    ' *************************************************************
    Function DaysInMth(ByRef FirstDay As String) As Object
        ' Counts the days from FirstDay to the same day one month later: for the first day of a
        ' 30-day month that is 30. FirstDay must parse as a date or CDate throws.
        Dim LastDay As String

        'Start date is 1st day of month
        'Determine last day of month start which is 1 month forward  
        LastDay = DateAdd(DateInterval.Month, 1, CDate(FirstDay))
        'Find difference between 1st and last days of month which is no. of 
        'days in start month
        DaysInMth = DateDiff(DateInterval.Day, CDate(FirstDay), _
            CDate(LastDay), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
    End Function

    ''' <summary>
    ''' Version captured at construction, with a fixed release suffix.
    ''' </summary>
    Public Function GetVersion() As String
        Return (strSMWBM_IM_DLL_Ver & " - " & "Release")
    End Function

#Region "DEBUGGING CODE"
    ''' <summary>
    ''' Millisecond tick counts taken from Environment.TickCount.
    ''' </summary>
    Dim DEBUG_dblLast, DEBUG_dblNow, DEBUG_dblInterval As Double

    Private Sub DEBUG_StartTimer()
        DEBUG_dblLast = Environment.TickCount
    End Sub

    ''' <summary>
    ''' Stores the milliseconds since the previous mark in DEBUG_dblInterval and makes now the new
    ''' mark.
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
    'Simulation data output family

    Structure WaterBalance
        ''' <summary>
        ''' Run totals built by GetDBW: storage fields hold end minus start, flux fields the sums
        ''' over all days.
        ''' </summary>
        Dim sngTotSurfRunoff As Single
        Dim sngPercentWaterBalance As Single
        Dim sngTotGWFlow As Single
        Dim sngTotSoilEvap As Single
        Dim sngTotInterception As Single
        Dim sngTotRain As Single
        Dim sngSoilMoistureStorage As Single
        Dim sngGWStorage As Single
        Dim sngPondStorage As Single
        Dim sngTotPondEvap As Single
    End Structure
    ''' <summary>
    ''' One row of the optimisation table per tested rate. Percentages are of total rain, MAP and
    ''' MAI are yearly means, and TotalDays is the number of simulated days.
    ''' </summary>
    Public Structure ZenvirixStat
        Dim PAR As Single
        Dim DaysBelowWP As Integer
        Dim IntLoss As Single
        Dim SoilEvap As Single
        Dim SurfRunoff As Single
        Dim GWFlow As Single
        Dim SoilStorage As Single
        Dim Total As Single
        Dim MAP As Single
        Dim MAI As Single
        Dim TotalDays As Integer
    End Structure

End Class
