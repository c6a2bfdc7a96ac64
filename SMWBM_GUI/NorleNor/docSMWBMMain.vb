Imports System.IO
Imports System.Math
Imports SMWBM.Common
Imports SMWBM
Imports SMWBM_IM

Namespace NorleNor
''' <summary>
''' Owns the input and run forms, the output document and the three model engines. It loads and
''' saves the .wbmi project, starts model runs on worker threads and refreshes results.
''' </summary>
Public Class docSMWBMMain

    ''' <summary>
    ''' ActivateForm handles InputParams and RunControl itself and passes any other value to
    ''' docOutput.GetForm. TimeSeries is fixed at 4, so 2 and 3 have no name here.
    ''' </summary>
    Public enum FormType
        InputParams
        RunControl
        TimeSeries = 4
    End Enum

#Region "Thread class"
    ''' <summary>
    ''' Runs a model on a worker thread. The Run methods handle their own errors and return
    ''' normally, so FinishedRunning is always raised with True. Its handlers run on this worker
    ''' thread, not on the UI thread.
    ''' </summary>
    Public Class RunThreadClass
        Private doc As docSMWBMMain
        Public Event FinishedRunning(ByVal bSuccess As Boolean)

        ''' <summary>
        ''' Only the reference is kept. The thread calls back into the same document the forms use.
        ''' </summary>
        Public Sub New(ByRef parentdoc As docSMWBMMain)

            doc = parentdoc
        End Sub

        Public Sub RunSMWBMNow()
            doc.SMWBMRun()
            RaiseEvent FinishedRunning(True)
        End Sub

        Public Sub RunSMWBM_IMNow()
            doc.SMWBM_IMRun()
            RaiseEvent FinishedRunning(True)
        End Sub

        Public Sub RunSMWBM_IMOPTNow()
            doc.SMWBM_IMOptRun()
            RaiseEvent FinishedRunning(True)
        End Sub        

        Public Sub RunSMWBMAltNow()
            doc.SMWBMAltRun()
            RaiseEvent FinishedRunning(True)
        End Sub
    End Class
#End Region
    Public ViewList As New ArrayList
    Public bUnSaved As Boolean
    Public Property docSMWBM As Object        'Main Hydrologic Modeling Document
    Public frmInput As frmSMWBMInput
    Public frmRun As frmSMWBMRun
    Public docOutput As docSMWBMOutput
    Public strProjFileName As String
    Public strProjFolder As String
    Private nrmUtils As New nrmUtilsClass
    Private strSMWBMRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX"
    Private strSMWBMInputRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\Input"
    Private strSMWBMRunRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\Run"
    Private MainWin As MainWindow
    Private Msg As String
    Private strTempInput As String
    Private objSWMWBM_InputParams As SMWBM_InputParams
    Public objSWMWBM_IM_InputParams As SMWBM_IM_InputParams
    Private objRunParams As RunParams
    Public resultsMeasuredFlow As New SMWBMResults
    Public resultsSimulatedFlow As New SMWBMResults
    Private bDataValid As Boolean = False
    Private bInclMeasuredData As Boolean = False
    Private bValidContinuousMeasuredData As Boolean = False
    Private SMWBM As New clsSMWBM
    Private SMWBMAlt As New clsSMWBM
    Private SMWBM_IM As New clsSMWBM_IM
    Private strGUIVersion As String = ""
    Private arrFileTokens As ArrayList

    Public Sub New(ByVal parentWindow As MainWindow)
        Me.MainWin = parentWindow
        Me.objSWMWBM_InputParams = New SMWBM_InputParams
        Me.objSWMWBM_IM_InputParams = New SMWBM_IM_InputParams
        Me.objRunParams = New RunParams
        Me.bUnSaved = False

        'Check for project file in registry
        GetProjFileRegistry()

        'Create required input and run forms
        Me.frmInput = New frmSMWBMInput(Me, parentWindow)
        ' The forms are built before docOutput because docOutput receives ViewList with both forms
        ' already in it.
        Me.frmRun = New frmSMWBMRun(Me, parentWindow, Me.objRunParams)
        Me.ViewList.Add(Me.frmInput)
        Me.ViewList.Add(Me.frmRun)
        Me.frmInput.Show()
        Me.frmRun.Show()

        'Attempt to restore form sizes from the registry
        Me.docOutput = New docSMWBMOutput(Me, parentWindow, Me.ViewList)
        ' Or evaluates both restores, so both forms are attempted. If either one fails, every form
        ' goes back to its default position.
        If Not nrmUtils.RestoreFrmPosFromRegistry(Me.frmInput, Me.strSMWBMInputRegKey) Or Not nrmUtils.RestoreFrmPosFromRegistry(Me.frmRun, Me.strSMWBMRunRegKey) Then
            'Restore default window positions
            Me.RestoreDefaultFrmPos()
        End If

        ' A project path given on the command line replaces the one read from the registry.
        ' docSMWBMMain_Load then opens it.
        Dim args() As String = System.Environment.GetCommandLineArgs()

        If args.Length > 1 Then
            strProjFileName = args(1)
            ' InStrRev returns 0 when there is no directory separator, and Max keeps the length at 0 instead
            ' of -1. For example, "C:\data\a.wbmi" gives "C:\data", and "a.wbmi" gives "".
            strProjFolder = Left(strProjFileName, Max(InStrRev(strProjFileName, IO.Path.DirectorySeparatorChar) - 1, 0))
        End If
    End Sub

    'Loads the current project file when the model executes
    Public Sub docSMWBMMain_Load(ByRef strGUIVer As String)

        ' An empty version gives the prefix "SMWBM - ", and the file name is appended after it.
        If strGUIVer.Length > 0 Then strGUIVersion = "SMWBM " & strGUIVer & " - " Else strGUIVersion = "SMWBM - "
        Me.ProjLoad(strProjFileName)

    End Sub

    'Runs SMWBM in a new thread
    Public Sub RunSMWBMInNewThread()

        ' Form values are read and files checked on the calling thread before the worker starts. A
        ' failed check means no thread is created.
        If GetInputAndRunParams() Then
            Dim aThread As New RunThreadClass(Me)
            ' A Thread created this way is a foreground thread, so the process stays alive until
            ' the run returns. No FinishedRunning handler is attached for this run.
            Dim oThread As New Threading.Thread(AddressOf aThread.RunSMWBMNow)
            oThread.Start()
        End If

    End Sub

    'Runs SMWBM_ALT in a new thread
    Public Sub RunSMWBMAltInNewThread()

        If GetInputAndRunParams() Then
            Dim aThread As New RunThreadClass(Me)
            Dim oThread As New Threading.Thread(AddressOf aThread.RunSMWBMAltNow)
            oThread.Start()
        End If

    End Sub

    'Runs SMWBM_IM in a new thread
    Public Sub RunSMWBM_IMInNewThread()

        If GetSMWBM_IMInputAndRunParams() Then
            Dim aThread As New RunThreadClass(Me)
            Dim oThread As New Threading.Thread(AddressOf aThread.RunSMWBM_IMNow)
            ' The handler is attached before Start so the finish event cannot be raised before
            ' anyone is listening.
            AddHandler aThread.FinishedRunning, AddressOf FinishedSMWBM_IMRunningEventHandler
            ' The button shows "Cancel" during the run. FinishedSMWBM_IMRunningEventHandler
            ' restores it when the run returns.
            frmRun.btnRunSMWBM_IM.Text = "Cancel"
            oThread.Start()
        End If

    End Sub

    'Runs SMWBM_IM_OPT in a new thread
    Public Sub RunSMWBM_IMOPTInNewThread()

        If GetSMWBM_IMInputAndRunParams() Then
            Dim aThread As New RunThreadClass(Me)
            Dim oThread As New Threading.Thread(AddressOf aThread.RunSMWBM_IMOPTNow)
            AddHandler aThread.FinishedRunning, AddressOf FinishedSMWBM_IMOPTRunningEventHandler
            frmRun.btnRunSMWBM_IM_OPT.Text = "Cancel"
            oThread.Start()
        End If

    End Sub

    'Resets the SMWBM_IM menu item when the running of SMWBM_IM has finished
    Public Sub FinishedSMWBM_IMRunningEventHandler(ByVal bSuccess As Boolean)

        frmRun.ResetRunSMWBM_IMLabel()

    End Sub

    'Resets the SMWBM_IM OPT menu item when the running of SMWBM_IM OPT has finished
    Public Sub FinishedSMWBM_IMOPTRunningEventHandler(ByVal bSuccess As Boolean)

        frmRun.ResetRunSMWBM_IMOPTLabel()

    End Sub

    'Cancels SMWBM_IM run and resets the menu label
    Public Sub CancelSMWBM_IMRun()

        ' SMWBM_IM is a single instance shared by the IM and OPT runs, so this cancels whichever
        ' of them is in progress.
        SMWBM_IM.CancelRun()
        frmRun.ResetRunSMWBM_IMOPTLabel()

    End Sub

    'Runs the SMWBM Model
    Public Sub SMWBMRun()
        Dim dStartTime As Double
        Dim dEndTime As Double
        Dim sngPercentComplete As Single
        Dim bSuccess As Boolean

        If Me.CheckInputOutputFiles("_Out.csv") Then

            ' The handler is armed only after the file checks, so only errors from filling
            ' parameters and running the model reach RunError.
            On Error GoTo RunError
            SMWBM.RainFileName = objSWMWBM_InputParams.RainFile
            SMWBM.EvapFileName = objSWMWBM_InputParams.EvapFile
            SMWBM.ProjectFileName = strProjFileName
            SMWBM.StartDateTime = objRunParams.StartDate
            SMWBM.EndDateTime = objRunParams.EndDate
            ' Slots 0 to 16 are positional. SMWBMAltRun, SMWBM_IMRun and SMWBM_IMOptRun fill the
            ' same slots in the same order, and all four must be kept in step.
            SMWBM.Parameters(0) = objSWMWBM_InputParams.AreaUnits
            SMWBM.Parameters(1) = objSWMWBM_InputParams.POW
            SMWBM.Parameters(2) = objSWMWBM_InputParams.SL
            SMWBM.Parameters(3) = objSWMWBM_InputParams.ST
            SMWBM.Parameters(4) = objSWMWBM_InputParams.FT
            SMWBM.Parameters(5) = objSWMWBM_InputParams.AI
            SMWBM.Parameters(6) = objSWMWBM_InputParams.Zmin
            SMWBM.Parameters(7) = objSWMWBM_InputParams.Zmax
            SMWBM.Parameters(8) = objSWMWBM_InputParams.PI
            SMWBM.Parameters(9) = objSWMWBM_InputParams.R
            SMWBM.Parameters(10) = objSWMWBM_InputParams.DIV
            SMWBM.Parameters(11) = objSWMWBM_InputParams.TL
            SMWBM.Parameters(12) = objSWMWBM_InputParams.GL
            SMWBM.Parameters(13) = objSWMWBM_InputParams.LAG
            ' QOBS is scaled by 0.001 and divided by the area, e.g. QOBS 500 with AreaUnits 10
            ' gives 0.05. AreaUnits is 0 after SetDefaultProjParas, and floating-point division
            ' then gives Infinity, or NaN when QOBS is also 0, rather than raising an error.
            SMWBM.Parameters(14) = objSWMWBM_InputParams.QOBS * 0.001 / objSWMWBM_InputParams.AreaUnits
            SMWBM.Parameters(15) = objSWMWBM_InputParams.AA
            SMWBM.Parameters(16) = objSWMWBM_InputParams.BB

            'Find out how long it takes to run the model
            dStartTime = System.Environment.TickCount

            'Process the model (run it now!)
            sngPercentComplete = -1.0
             
            bSuccess = SMWBM.Process(Me.frmRun, AddressOf frmRun.UpdateProgressBar, AddressOf frmRun.UpdateTaskBar, AddressOf frmRun.UpdateProgressInfo, False, sngPercentComplete, False)

            dEndTime = System.Environment.TickCount
            ' A False return from Process ends the run without FinishRun and without a message
            ' from this method.
            If Not bSuccess Then Exit Sub

            'Perform post-model run tasks and display times (if not running silently)
            frmRun.FinishRun(False)
            Exit Sub
RunError:
            frmRun.UpdateStatusLabel("Run Failed!!")

            Msg = _
                "Check your start/end dates, run parameters and that all input/output files are closed, and retry." & _
                vbCr & vbCr & "ERROR# " & Str(Err.Number) & ".   " & Err.Description
            MsgBox(Msg, , "SMWBM Run Error")
        End If

    End Sub

    'Runs the SMWBM Alt Model
    Public Sub SMWBMAltRun()
        Dim dStartTime As Double
        Dim dEndTime As Double
        Dim sngPercentComplete As Single
        Dim bSuccess As Boolean

        If Me.CheckInputOutputFiles("_Out.csv") Then

            On Error GoTo RunError
            SMWBMAlt.RainFileName = objSWMWBM_InputParams.RainFile
            SMWBMAlt.EvapFileName = objSWMWBM_InputParams.EvapFile
            SMWBMAlt.ProjectFileName = strProjFileName
            SMWBMAlt.StartDateTime = objRunParams.StartDate
            SMWBMAlt.EndDateTime = objRunParams.EndDate
            SMWBMAlt.Parameters(0) = objSWMWBM_InputParams.AreaUnits
            SMWBMAlt.Parameters(1) = objSWMWBM_InputParams.POW
            SMWBMAlt.Parameters(2) = objSWMWBM_InputParams.SL
            SMWBMAlt.Parameters(3) = objSWMWBM_InputParams.ST
            SMWBMAlt.Parameters(4) = objSWMWBM_InputParams.FT
            SMWBMAlt.Parameters(5) = objSWMWBM_InputParams.AI
            SMWBMAlt.Parameters(6) = objSWMWBM_InputParams.Zmin
            SMWBMAlt.Parameters(7) = objSWMWBM_InputParams.Zmax
            SMWBMAlt.Parameters(8) = objSWMWBM_InputParams.PI
            SMWBMAlt.Parameters(9) = objSWMWBM_InputParams.R
            SMWBMAlt.Parameters(10) = objSWMWBM_InputParams.DIV
            SMWBMAlt.Parameters(11) = objSWMWBM_InputParams.TL
            SMWBMAlt.Parameters(12) = objSWMWBM_InputParams.GL
            SMWBMAlt.Parameters(13) = objSWMWBM_InputParams.LAG
            SMWBMAlt.Parameters(14) = objSWMWBM_InputParams.QOBS * 0.001 / objSWMWBM_InputParams.AreaUnits
            SMWBMAlt.Parameters(15) = objSWMWBM_InputParams.AA
            SMWBMAlt.Parameters(16) = objSWMWBM_InputParams.BB

            'Find out how long it takes to run the model
            dStartTime = System.Environment.TickCount

            'Process the model (run it now!)
            sngPercentComplete = -1.0
            bSuccess = SMWBMAlt.Process(Me.frmRun, AddressOf frmRun.UpdateProgressBar, AddressOf frmRun.UpdateTaskBar, AddressOf frmRun.UpdateProgressInfo, False, sngPercentComplete, False)

            dEndTime = System.Environment.TickCount
            If Not bSuccess Then Exit Sub

            'Perform post-model run tasks and display times (if not running silently)
            frmRun.FinishRun(False)
            Exit Sub
RunError:
            frmRun.UpdateStatusLabel("Run Failed!!")

            Msg = _
                "Check your start/end dates, run parameters and that all input/output files are closed, and retry." & _
                vbCr & vbCr & "ERROR# " & Str(Err.Number) & ".   " & Err.Description
            MsgBox(Msg, , "SMWBM Run Error")
        End If

    End Sub

    'Runs SMWBM_IM (the Soil Moisture component  of SMWBM)
    Public Sub SMWBM_IMRun()
        Dim dStartTime As Double
        Dim dEndTime As Double
        Dim sngPercentComplete As Single
        Dim bSuccess As Boolean
        Dim sngTmp As Single
        Dim sngPercentageExceedance As Single

        If Me.CheckInputOutputFiles("_Zenvirix_Out.csv") Then
            'Send input data to SMWBM_IM DLL

            On Error GoTo RunError
            Me.SMWBM_IM.RainFileName = objSWMWBM_InputParams.RainFile
            Me.SMWBM_IM.EvapFileName = objSWMWBM_InputParams.EvapFile
            Me.SMWBM_IM.ProjectFileName = strProjFileName
            Me.SMWBM_IM.StartDateTime = objRunParams.StartDate
            Me.SMWBM_IM.EndDateTime = objRunParams.EndDate
            Me.SMWBM_IM.Parameters(0) = objSWMWBM_InputParams.AreaUnits
            Me.SMWBM_IM.Parameters(1) = objSWMWBM_InputParams.POW
            Me.SMWBM_IM.Parameters(2) = objSWMWBM_InputParams.SL
            Me.SMWBM_IM.Parameters(3) = objSWMWBM_InputParams.ST
            Me.SMWBM_IM.Parameters(4) = objSWMWBM_InputParams.FT
            Me.SMWBM_IM.Parameters(5) = objSWMWBM_InputParams.AI
            Me.SMWBM_IM.Parameters(6) = objSWMWBM_InputParams.Zmin
            Me.SMWBM_IM.Parameters(7) = objSWMWBM_InputParams.Zmax
            Me.SMWBM_IM.Parameters(8) = objSWMWBM_InputParams.PI
            Me.SMWBM_IM.Parameters(9) = objSWMWBM_InputParams.R
            Me.SMWBM_IM.Parameters(10) = objSWMWBM_InputParams.DIV
            Me.SMWBM_IM.Parameters(11) = objSWMWBM_InputParams.TL
            Me.SMWBM_IM.Parameters(12) = objSWMWBM_InputParams.GL
            Me.SMWBM_IM.Parameters(13) = objSWMWBM_InputParams.LAG
            Me.SMWBM_IM.Parameters(14) = objSWMWBM_InputParams.QOBS * 0.001 / objSWMWBM_InputParams.AreaUnits
            Me.SMWBM_IM.Parameters(15) = objSWMWBM_InputParams.AA
            Me.SMWBM_IM.Parameters(16) = objSWMWBM_InputParams.BB

            'pass IM input data to the DLL
            'Measurements are scaled to mm(/day) at input level
            On Error GoTo runIMError
            Me.SMWBM_IM.IM_Parameters(0) = objSWMWBM_IM_InputParams.PAW            'PAW.Text            
            Me.SMWBM_IM.IM_Parameters(1) = objSWMWBM_IM_InputParams.AD             'AD.Text
            Me.SMWBM_IM.IM_Parameters(2) = objSWMWBM_IM_InputParams.CD             'CD.Text
            Me.SMWBM_IM.IM_Parameters(3) = objSWMWBM_IM_InputParams.PAR            'PAR.Text
            Me.SMWBM_IM.IM_Parameters(4) = objSWMWBM_IM_InputParams.AppD
            Me.SMWBM_IM.IM_Parameters(5) = objSWMWBM_IM_InputParams.RT             'RT.Text           
            sngTmp = Utils.MonthToInt(objSWMWBM_IM_InputParams.irrStart)           'irrStart
            Me.SMWBM_IM.IM_Parameters(6) = sngTmp
            sngTmp = Utils.MonthToInt(objSWMWBM_IM_InputParams.irrEnd)             'irrEnd
            Me.SMWBM_IM.IM_Parameters(7) = sngTmp
            Me.SMWBM_IM.IM_Parameters(8) = objSWMWBM_IM_InputParams.Kc             'Kc
            Me.SMWBM_IM.IM_Parameters(9) = objSWMWBM_IM_InputParams.WP             'WP
            Me.SMWBM_IM.IM_Parameters(10) = objSWMWBM_IM_InputParams.EFF           'Eff

            'Non-integer entry items 
            If objSWMWBM_IM_InputParams.KcType = "FIX" Then    'KcType
                Me.SMWBM_IM.IM_Parameters(11) = 0
            Else
                Me.SMWBM_IM.IM_Parameters(11) = 1
            End If

            ' The twelve monthly values go into slots 12 to 23, so IM_Parameters must hold at
            ' least 24 entries. A month left blank (as with a fixed Kc) goes as 0.
            For i As Integer = 0 To 11
                Me.SMWBM_IM.IM_Parameters(12 + i) = Val(objSWMWBM_IM_InputParams.KcMonthly(i))
            Next
            ' The handler is re-armed to RunError so that model-run errors get the general
            ' message.
            On Error GoTo RunError

            'Find out how long it takes to run the model
            dStartTime = System.Environment.TickCount

            'Process the model (run it now!)
            sngPercentComplete = -1.0
            bSuccess = Me.SMWBM_IM.Process(Me.frmRun, AddressOf frmRun.UpdateProgressBar, AddressOf frmRun.UpdateTaskBar, AddressOf frmRun.UpdateProgressInfo, False, sngPercentComplete, False)

            dEndTime = System.Environment.TickCount
            If Not bSuccess Then Exit Sub

            'Perform post-model run tasks (if not running silently)
            frmRun.FinishRun(False)

            'Show statistics information
            sngPercentageExceedance = Me.SMWBM_IM.Percentile(0.9)
            Dim efficiency As Single = objSWMWBM_IM_InputParams.EFF
            ' The actual amount is the percentile divided by efficiency, e.g. 180 mm at EFF 0.8
            ' gives 225 mm. efficiency is converted from the stored text, and a value of 0 gives
            ' Infinity.
            frmRun.UpdateStatusLabel("1 in 10 years irrigation amount is " & sngPercentageExceedance & " mm" & vbNewLine & "Irrigation Efficiency Factor = " & efficiency & vbNewLine & "Actual irrigation amount is " & sngPercentageExceedance / efficiency & " mm")
            Exit Sub

RunError:
            'General run error - cut-and-pasted from SMWBM. Some code not relevant but included anyway
            frmRun.UpdateStatusLabel("Run Failed!!")
            Msg = _
            "Unexpected SMWBM_IM Error: Check your start/end dates, run parameters and that all input/output files are closed, and retry." & _
            vbCr & vbCr & "ERROR# " & Str(Err.Number) & ".   " & Err.Description
            MsgBox(Msg, , "SMWBM_IM Run Error")
            ' Exit Sub keeps RunError from running on into runIMError.
            Exit Sub

runIMError:
            'IM parameters bad
            frmRun.UpdateStatusLabel("Run Failed!!")
            Msg = "Unexpected SMWBM Irrigation Module error: Check all Irrigation Module parameters have been entered and are valid and retry."
            MsgBox(Msg, , "SMWBM Irrigation Module Run Error")
        End If

    End Sub

    'tries to optimise the PAR value so that the threshold vs number of years exceeding conditions is met
    'the optimisation steps are in increments as specified by the parameter
    'A binary search algorithm is employed for speed
    Public Sub SMWBM_IMOptRun()
        Dim dStartTime As Double
        Dim dEndTime As Double
        Dim sngPercentComplete As Single
        Dim bSuccess As Boolean
        Dim sngTmp As Single
        Dim sngPercentageExceedance As Single
        Dim optimisedPAR As Single

        If Me.CheckInputOutputFiles("_Zenvirix_Out.csv") Then

            'Send input data to SMWBM_IM DLL
            On Error GoTo RunError
            Me.SMWBM_IM.RainFileName = objSWMWBM_InputParams.RainFile
            Me.SMWBM_IM.EvapFileName = objSWMWBM_InputParams.EvapFile
            Me.SMWBM_IM.ProjectFileName = strProjFileName
            Me.SMWBM_IM.StartDateTime = objRunParams.StartDate
            Me.SMWBM_IM.EndDateTime = objRunParams.EndDate
            Me.SMWBM_IM.Parameters(0) = objSWMWBM_InputParams.AreaUnits
            Me.SMWBM_IM.Parameters(1) = objSWMWBM_InputParams.POW
            Me.SMWBM_IM.Parameters(2) = objSWMWBM_InputParams.SL
            Me.SMWBM_IM.Parameters(3) = objSWMWBM_InputParams.ST
            Me.SMWBM_IM.Parameters(4) = objSWMWBM_InputParams.FT
            Me.SMWBM_IM.Parameters(5) = objSWMWBM_InputParams.AI
            Me.SMWBM_IM.Parameters(6) = objSWMWBM_InputParams.Zmin
            Me.SMWBM_IM.Parameters(7) = objSWMWBM_InputParams.Zmax
            Me.SMWBM_IM.Parameters(8) = objSWMWBM_InputParams.PI
            Me.SMWBM_IM.Parameters(9) = objSWMWBM_InputParams.R
            Me.SMWBM_IM.Parameters(10) = objSWMWBM_InputParams.DIV
            Me.SMWBM_IM.Parameters(11) = objSWMWBM_InputParams.TL
            Me.SMWBM_IM.Parameters(12) = objSWMWBM_InputParams.GL
            Me.SMWBM_IM.Parameters(13) = objSWMWBM_InputParams.LAG
            Me.SMWBM_IM.Parameters(14) = objSWMWBM_InputParams.QOBS * 0.001 / objSWMWBM_InputParams.AreaUnits
            Me.SMWBM_IM.Parameters(15) = objSWMWBM_InputParams.AA
            Me.SMWBM_IM.Parameters(16) = objSWMWBM_InputParams.BB

            'pass IM input data to the DLL
            'Measurements are scaled to mm(/day) at input level
            On Error GoTo runIMError
            Me.SMWBM_IM.IM_Parameters(0) = objSWMWBM_IM_InputParams.PAW            'PAW.Text            
            Me.SMWBM_IM.IM_Parameters(1) = objSWMWBM_IM_InputParams.AD             'AD.Text
            Me.SMWBM_IM.IM_Parameters(2) = objSWMWBM_IM_InputParams.CD             'CD.Text
            Me.SMWBM_IM.IM_Parameters(3) = objSWMWBM_IM_InputParams.PAR            'PAR.Text
            Me.SMWBM_IM.IM_Parameters(4) = objSWMWBM_IM_InputParams.AppD
            Me.SMWBM_IM.IM_Parameters(5) = objSWMWBM_IM_InputParams.RT             'RT.Text           
            sngTmp = Utils.MonthToInt(objSWMWBM_IM_InputParams.irrStart)           'irrStart
            Me.SMWBM_IM.IM_Parameters(6) = sngTmp
            sngTmp = Utils.MonthToInt(objSWMWBM_IM_InputParams.irrEnd)             'irrEnd
            Me.SMWBM_IM.IM_Parameters(7) = sngTmp
            Me.SMWBM_IM.IM_Parameters(8) = objSWMWBM_IM_InputParams.Kc             'Kc
            Me.SMWBM_IM.IM_Parameters(9) = objSWMWBM_IM_InputParams.WP             'WP
            Me.SMWBM_IM.IM_Parameters(10) = objSWMWBM_IM_InputParams.EFF           'Eff

            'Non-integer entry items 
            If objSWMWBM_IM_InputParams.KcType = "FIX" Then    'KcType
                Me.SMWBM_IM.IM_Parameters(11) = 0
            Else
                Me.SMWBM_IM.IM_Parameters(11) = 1
            End If

            For i As Integer = 0 To 11
                Me.SMWBM_IM.IM_Parameters(12 + i) = Val(objSWMWBM_IM_InputParams.KcMonthly(i))
            Next
            On Error GoTo RunError

            'Find out how long it takes to run the model
            dStartTime = System.Environment.TickCount

            'Process the model (run it now!)
            sngPercentComplete = -1.0

            ' The tolerance is entered as a percentage from 0 to 100 and passed to ProcessTest as
            ' a fraction, e.g. 5 becomes 0.05.
            If objRunParams.sngOptTol < 0.0 Or objRunParams.sngOptTol > 100.0 Then
                frmRun.UpdateStatusLabel("Oprimization parameters error!!")
                Msg = _
                    "Unexpected SMWBM_IM optimization Error: Check your tolerance value, it should between 0 and 100."
                MsgBox(Msg, , "SMWBM_IM Optimization Error")
                Exit Sub
            Else
                ' The range must be strictly increasing; equal start and end values are rejected.
                If objRunParams.sngOptParEnd > objRunParams.sngOptParStart Then
                    'Process the model (run it now!)
                    Me.SMWBM_IM.ProcessTest(Me.frmRun, AddressOf frmRun.UpdateProgressBar, AddressOf frmRun.UpdateTaskBar, AddressOf frmRun.UpdateProgressInfo, False, sngPercentComplete, False, objRunParams.sngOptParStart, objRunParams.sngOptParEnd, optimisedPAR, objRunParams.sngOptTol / 100)
                    ' -1 in optimisedPAR is treated as no PAR found in the range.
                    If optimisedPAR <> -1 Then
                        ' Rounds to one decimal through text, e.g. 12.347 becomes 12.3. The same
                        ' rounded value goes to the form, the parameter object and slot 3.
                        optimisedPAR = Format(optimisedPAR, "0.0")
                        Me.frmInput.UpdatePAR(CStr(optimisedPAR))
                        objSWMWBM_IM_InputParams.PAR = optimisedPAR
                        Me.SMWBM_IM.IM_Parameters(3) = optimisedPAR
                        ' This final run produces the output for the rounded PAR. Its result is
                        ' the bSuccess tested after the optimisation block.
                        bSuccess = Me.SMWBM_IM.Process(Me.frmRun, AddressOf frmRun.UpdateProgressBar, AddressOf frmRun.UpdateTaskBar, AddressOf frmRun.UpdateProgressInfo, False, sngPercentComplete, False)
                        sngPercentageExceedance = Me.SMWBM_IM.Percentile(0.9)
                        frmRun.UpdateStatusLabel("Optimisation of PAR value was successful." & vbNewLine & "Optimised PAR is " & optimisedPAR & " mm/day" & vbNewLine & "1 in 10 years irrigation amount is " & sngPercentageExceedance & " mm")
                    Else
                        frmRun.UpdateStatusLabel("Optimization Failed!!")
                        Msg = _
                          "Optimisation of PAR value was unsuccessful." & vbNewLine & _
                          "Please check that the Wilting Point is not unrealistically high, or the range in Peak Application Rate too low."
                        MsgBox(Msg, , "SMWBM_IM Optimization Error")
                        Exit Sub
                    End If
                Else
                    frmRun.UpdateStatusLabel("Oprimization parameters error!!")
                    Msg = _
                        "Unexpected SMWBM_IM optimization Error: Check your PAR ranges, end value should larger than start value."
                    MsgBox(Msg, , "SMWBM_IM Optimization Error")
                    Exit Sub
                End If
            End If

            dEndTime = System.Environment.TickCount
            If Not bSuccess Then Exit Sub

            'Perform post-model run tasks (if not running silently)
            frmRun.FinishRun(False)
            Exit Sub

RunError:
            'General run error - cut-and-pasted from SMWBM. Some code not relevant but included anyway
            frmRun.UpdateStatusLabel("Run Failed!!")

            Msg = _
            "Unexpected SMWBM_IM Error: Check your start/end dates, run parameters and that all input/output files are closed, and retry." & _
            vbCr & vbCr & "ERROR# " & Str(Err.Number) & ".   " & Err.Description
            MsgBox(Msg, , "SMWBM_IM Run Error")
            Exit Sub

runIMError:
            'IM parameters bad
            frmRun.UpdateStatusLabel("Run Failed!!")
            Msg = "Unexpected SMWBM Irrigation Module error: Check all Irrigation Module parameters have been entered and are valid and retry."
            MsgBox(Msg, , "SMWBM Irrigation Module Run Error")
        End If

    End Sub

    'Checks if SMWBM (and IM) will be able to write to the output files
    Private Function CheckInputOutputFiles(ByRef extension As String) As Boolean
        Dim bSuccess As Boolean = True
        Dim strError As String
        ' The output path is the project path with its extension replaced by the given ending, e.g.
        ' C:\p\a.wbmi and "_Zenvirix_Out.csv" give C:\p\a_Zenvirix_Out.csv. A name without "." makes
        ' the length -1, and Left raises before the handler below is armed.
        Dim strIMOutFile As String = Left(strProjFileName, InStrRev(strProjFileName, ".") - 1)
        strIMOutFile = strIMOutFile & extension

        If Not IO.File.Exists(objSWMWBM_InputParams.RainFile) Then
            'Rainfall file doesn't exist
            strError = "The rainfall file " & frmInput.txtboxRainFile.Text & " does not exist.  Find the correct rainfall file and rerun the model"
            MsgBox(strError, , "Missing rainfall file")
            bSuccess = False

        ElseIf Not IO.File.Exists(objSWMWBM_InputParams.EvapFile) Then
            'Evaporation file doesn't exist
            strError = "The evaporation file " & frmInput.txtboxEvapFile.Text & " does not exist.  Find the correct evaporation file and rerun the model"
            MsgBox(strError, , "Missing evaporation file")
            bSuccess = False

        Else
            On Error GoTo CheckError
            'Check rain file
            IO.File.Open(objSWMWBM_InputParams.RainFile, IO.FileMode.OpenOrCreate).Close()
            'Check evap file
            IO.File.Open(objSWMWBM_InputParams.EvapFile, IO.FileMode.OpenOrCreate).Close()
            'Check output file
            IO.File.Open(strIMOutFile, IO.FileMode.OpenOrCreate).Close()
        End If

        ' Returning here keeps the success path from falling into CheckError.
        Return bSuccess

CheckError:
        bSuccess = False

        ' These are Visual Basic Err numbers. Any other number adds no hint to the message.
        Select Case Err.Number
            Case 13 ' Type mismatch.
                strError = "Check file format (I15)"
            Case 53 'File not found.
                strError = "Check file directory/path in specified or INI file!"
            Case 57 'Device error.
                strError = "Close the file and retry!  If this doesn't work, close the application and reopen it before retrying."
            Case 70 'Permission denied.
                strError = "Close the file and retry!  If this doesn't work, close the application, reopen it and retry."
            Case 75 'Path/File access error.
                strError = "One or more of the input/output files are already in use.  Please close it/them and retry."
        End Select

        strError = "SMWBM file error:" & Str(Err.Number) & ".   " & Err.Description & vbCr & vbCr & strError
        MsgBox(strError, , "SMWBM file error")

        Return bSuccess

    End Function

    'Loads and import to the Table file the data from existing output file
    Public Sub CreateOutputFromFile(ByVal bSilentMode As Boolean)
        Dim strResultFile As String

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        strResultFile = IO.Path.ChangeExtension(strProjFileName, Nothing)
        strResultFile = strResultFile & "_Zenvirix_Out.csv"

        'Make sure result file can be used and exists
        If Not IO.File.Exists(strResultFile) Then
            If Not bSilentMode Then MsgBox("No raw output file could be found. Re-run the SMWBM model before attempting to re-create the output results.", MsgBoxStyle.Exclamation, "No Results File Found")
        Else
            'Reset some vars
            Me.bInclMeasuredData = False
            ' The flags are cleared first so that earlier measured data is not shown if reading
            ' fails below.
            Me.bDataValid = False

            'Get Input data and analysis parameters and options
            If GetInputAndRunParams() Then
                'Check measured flow file exists, if asked for
                If objRunParams.bIncludeMeasuredFlow Then
                    If Not IO.File.Exists(objRunParams.FlowFile) Then
                        'Measured file doesn't exist - turn off option to display the measured flow info,
                        'reset the runparams values and reform and alert the user
                        MsgBox("This Measured Flow file does not exist, so measured flow will not be included in the results.", , "Flow file not found")
                        ' Writing the flag back to the run form stops a later GetFormValues from
                        ' turning it on again.
                        objRunParams.bIncludeMeasuredFlow = False
                        Me.frmRun.SetFormValues(objRunParams)
                    Else
                        'OK, measured flow file exists - this will be read in later when/if needed
                        Me.bInclMeasuredData = True
                    End If
                End If
                'Process raw results - modelled first
                If Me.resultsSimulatedFlow.ProcessContinuousResults(strResultFile, -1, Me.objRunParams, Me.objSWMWBM_InputParams.AreaUnits) Then
                    'Model results worked out OK, now process measured flow data
                    Me.bValidContinuousMeasuredData = False
                    If Me.bInclMeasuredData Then
                        If objRunParams.bMeasuredFlowIsContinuousData Then
                            If Me.resultsMeasuredFlow.ProcessContinuousResults(objRunParams.FlowFile, _
                                    1, _
                                    Me.objRunParams, _
                                    Me.objSWMWBM_InputParams.AreaUnits _
                                    ) Then
                                'Continuous data worked out OK - data arrays filled successfully
                                'therefore, results are valid
                                Me.bValidContinuousMeasuredData = True
                            End If
                        Else
                            Me.resultsMeasuredFlow.ProcessDiscreteResults(objRunParams.FlowFile, _
                                    1, _
                                    Me.objRunParams, _
                                    Me.objSWMWBM_InputParams.AreaUnits _
                                    )
                        End If
                    End If

                    'Calculate and show statistics and graph data
                    Call Me.RefreshStatsAndFlowDurationOutputs()

                End If

            End If
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Public Sub RefreshStatsAndFlowDurationOutputs()
        Dim sMessage As String = ""

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Reset results arrays (results may already exist!)
        Me.resultsSimulatedFlow.FRE3.Clear()
        Me.resultsSimulatedFlow.MALF.Clear() 'Put back in for compliance reporting
        ' Array.Clear zeroes the entries but keeps the length. The arrays must already exist, as
        ' allocated by Initialise in ResetOutput.
        Array.Clear(Me.resultsSimulatedFlow.arrFlowDurationData, 0, Me.resultsSimulatedFlow.arrFlowDurationData.Length)
        Me.resultsMeasuredFlow.FRE3.Clear()
        Me.resultsMeasuredFlow.MALF.Clear()
        Array.Clear(Me.resultsMeasuredFlow.arrFlowDurationData, 0, Me.resultsMeasuredFlow.arrFlowDurationData.Length)

        'Recalculate overlapping start and end dates for modelled and measured results
        Call Me.docOutput.RecalculateOverlapDates(Me.bValidContinuousMeasuredData)
        'Calculate statistics and correct flow duration arrays for selected period
        'Modelled first
        sMessage = Me.resultsSimulatedFlow.GetStatsAndFlowDuration(Me.objRunParams, True, Me.docOutput.OutputOptions.sDataPeriod)
        If sMessage <> "" Then
            Call Me.frmRun.UpdateProgressInfo(sMessage)
        End If
        'Measured next
        If Me.bValidContinuousMeasuredData Then
            ' Any message returned for the measured series is not shown.
            Me.resultsMeasuredFlow.GetStatsAndFlowDuration(Me.objRunParams, False, Me.docOutput.OutputOptions.sDataPeriod)
        End If

        'Now redraw outputs
        Call RedrawOutputs()

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    'Reloads the current output data into the document
    Public Sub RedrawOutputs()
        'Recalculate conversion factors
        Me.docOutput.SetUnitConversionFactors()
        If Me.bInclMeasuredData Then
            'Reload modelled and measured output data
            If objRunParams.bMeasuredFlowIsContinuousData Then
                Me.docOutput.UpdateOutputData(Me.resultsSimulatedFlow, Me.resultsMeasuredFlow)
            Else
                Me.docOutput.UpdateOutputDataWithDiscrete(Me.resultsSimulatedFlow, Me.resultsMeasuredFlow)
            End If


        Else
            'Reload modelled output data only
            Me.docOutput.UpdateOutputData(Me.resultsSimulatedFlow)

        End If

    End Sub

    'Resets output data, options and overlapping start and end dates for graphing
    Public Sub ResetOutput()

        Me.docOutput.ResetOutput()
        ' Initialise uses the run parameters and area just loaded, so ProjLoad calls this only
        ' after the forms are refreshed.
        Me.resultsMeasuredFlow.Initialise(Me.objRunParams, Me.objSWMWBM_InputParams.AreaUnits)
        Me.resultsSimulatedFlow.Initialise(Me.objRunParams, Me.objSWMWBM_InputParams.AreaUnits)

    End Sub

    'Graphs output data
    Public Sub OutputPlotData()

        Call Me.docOutput.PlotData()

    End Sub

    'Sets output units to user defined units
    Public Sub OutputSetUnits()

        Call Me.docOutput.SetUnits()

    End Sub

    'Returns the value of the area of the current model
    Public Function GetModelArea() As Single

        'Return the model area in km^2
        Return Me.objSWMWBM_InputParams.AreaUnits

    End Function

    'Returns the measured flow units value
    Public Function GetMeasuredUnits() As Utils.eUnits

        Return Me.objRunParams.MeasuredUnits

    End Function

    'Sets the flow units value to user-defined value and redraws outputs if appropriate
    Public Sub SetMeasuredUnits(ByVal Units As Utils.eUnits)

        'Store measured flow units value
        Me.objRunParams.MeasuredUnits = Units
        'Recalculate conversion factors
        Me.docOutput.SetUnitConversionFactors()
        'Redraw outputs
        Me.RedrawOutputs()

    End Sub

    'Reloads the Project file
    Public Sub ProjReload()
        Me.ProjLoad(Me.strProjFileName)
    End Sub

    'Tries to load a different project and all associated data for it
    Public Sub ProjLoad(ByVal strFileName As String)
        Dim strProjFileNoPath As String

        strProjFileName = strFileName
        ' Keeps the file name after the last directory separator, extension included. For example,
        ' "C:\p\a.wbmi" gives "a.wbmi" for the window title.
        strProjFileNoPath = Right(strFileName, Len(strFileName) - InStrRev(strFileName, IO.Path.DirectorySeparatorChar))

        'Now get project details and set up GUI environment
        If Not Me.GetParasFromFile(Me.strProjFileName) Then
            Me.SetDefaultProjParas()
            Me.MainWin.Text = strGUIVersion & "New Project"
        Else
            'Save project details to registry
            Me.SaveProjFileRegistry()
            Me.MainWin.Text = strGUIVersion & strProjFileNoPath

        End If

        'Now reset values in the input and run forms
        Me.frmInput.SetFormValues(Me.objSWMWBM_InputParams)
        Me.frmInput.SetFormValues(Me.objSWMWBM_IM_InputParams)
        Me.frmRun.SetFormValues(Me.objRunParams)

        'Reset output
        Me.ResetOutput()
    End Sub

    'Attempts to read in the project file
    Private Function GetParasFromFile(ByRef strProjFile As String) As Boolean
        Dim NewProjFolder As String  ' Path of new project file.
        Dim prjFileIn As StreamReader
        Dim rdDateInFile As Boolean = False     'Flag raised when reading dates from file
        Dim strDate As String

        ' The buffer is rebuilt on every load, and SaveProj compares against it to decide whether
        ' anything changed.
        Me.arrFileTokens = New ArrayList()

        'Get project file location and path and set GUI curr dir to it
        If strProjFile = vbNullString Then

            ' strProjFile is ByRef, and ProjLoad passes strProjFileName, so an empty name becomes
            ' Project.wbmi in the current directory. Exit Function returns False, so ProjLoad
            ' loads the defaults and titles the window "New Project".
            strProjFile = CurDir() & IO.Path.DirectorySeparatorChar & "Project.wbmi"
            Exit Function

        Else

            'Handle error if file doesn't exist
            On Error GoTo PrjFileError

            'Try and find ouy if project file exists
            If Not System.IO.File.Exists(strProjFile) Then

                Msg = "Error, the following project file cannot be found:" & vbNewLine & vbNewLine
                Msg = Msg & strProjFile & vbNewLine & vbNewLine
                Msg = Msg & "Do you wish to browse for this file?"
                If MsgBox(Msg, MsgBoxStyle.YesNo, "Project File Error") = MsgBoxResult.Yes Then
                    'Show Open Project dialog
                    Dim dlgResult As DialogResult = Me.MainWin.OpenProjDialog()
                    'Return focus to Document window
                    Me.MainWin.Activate()
                    If dlgResult = DialogResult.Cancel Then
                        'User has cancelled opening so exit macro
                        Return False
                    End If
                Else
                    'Stop this macro
                    Return False
                End If

            End If

            'Get full path to project file
            NewProjFolder = Left(strProjFile, InStrRev(strProjFile, IO.Path.DirectorySeparatorChar) - 1)
            'Make sure this is the current working drive and directory
            ChDir(NewProjFolder)
            ' ChDir changes only the directory on its own drive. ChDrive then makes that drive
            ' current, so relative paths resolve under the project folder.
            ChDrive(Left(NewProjFolder, 1))

            NewProjFolder = NewProjFolder & IO.Path.DirectorySeparatorChar
            Me.objSWMWBM_InputParams.ProjectFolder = NewProjFolder

            ' Every line is read into arrFileTokens and the file is closed before any parsing.
            ' Parse errors therefore never leave this file open.
            Dim stream As FileStream = New FileStream(strProjFile, FileMode.Open, FileAccess.Read)
            prjFileIn = New StreamReader(stream)
            prjFileIn.BaseStream.Seek(0, SeekOrigin.Begin)

            Do While prjFileIn.Peek() > -1
                arrFileTokens.Add(prjFileIn.ReadLine())
            Loop

            prjFileIn.Close()

            'Now check if there are enough lines data in the project file
            If Me.arrFileTokens.Count < 53 Then
                'Nope, not enough lines of data
                'Is this an old project file with strings enclosed in quotes?
                If (CStr(Me.arrFileTokens(0))(0) = Chr(34)) And (Me.arrFileTokens.Count > 19) Then
                    'Converting an old file, so strip the quotes out. Assume general format won't change,
                    'So don't worry about bad strings in file, defaults will come in.
                    'Also do not complain about missing lines. User will be getting quite annoyed by now though!
                    Msg = "Converting from old project file." & _
                        "  Re-save this project file to keep v3 settings that weren't previously used."
                    MsgBox(Msg, , "Project File Warning")
                Else
                    Msg = "Error: this project file does not contain enough data." & _
                        " Save a temporary project file and compare the formats in notepad to repair this project file."
                    MsgBox(Msg, , "Project File Error")
                    Return False
                End If
            Else
                'Cycle through token listing and for now handle only specific GUI
                'values if they aren't in the correct order.
                'Candidates for direct entry are the strings (paths, log file strings),
                'parameters not requiring drop-down lists etc.

                'Start off checking at start of the lines
                Dim i As Byte = 0

                'Start checking data
                'INPUT
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "INPUT DATA:" Then GoTo ErrorWithData
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "RainFile" Then GoTo ErrorWithData
                'Check first format value
                Me.objSWMWBM_InputParams.RainFile = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "EvapFile" Then GoTo ErrorWithData
                'Check third format value
                Me.objSWMWBM_InputParams.EvapFile = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                'FLOWFILE
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "FlowFile" Then GoTo ErrorWithData
                'Measured flow file name may need formatting adjustments on save, but won't be out of order
                Me.objRunParams.FlowFile = CStr(Me.arrFileTokens(nrmUtils.incr(i)))

                'INPUT PARAMS
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "AI" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.AI = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "AreaUnits" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.AreaUnits = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "POW" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.POW = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "SL" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.SL = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "ST" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.ST = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "FT" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.FT = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                ' The format carries "AI" at two positions, and the second read overwrites the
                ' first. SaveProj writes the value at both positions to keep the line sequence.
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "AI" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.AI = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "Zmin" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.Zmin = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "Zmax" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.Zmax = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "PI" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.PI = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "R" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.R = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "DIV" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.DIV = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "TL" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.TL = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "GL" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.GL = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "LAG" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.LAG = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "QOBS" Then GoTo ErrorWithData
                Me.objSWMWBM_InputParams.QOBS = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                'Following two GW params may not be in data file, so don't flag a missing file error if they're not
                'A keyword that is missing is not passed over, so the next check reads its line
                If Me.arrFileTokens(i) = "AA" Then i += 1 : Me.objSWMWBM_InputParams.AA = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(i) = "BB" Then i += 1 : Me.objSWMWBM_InputParams.BB = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "RUN DATA:" Then GoTo ErrorWithData
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "StartDate" Then GoTo ErrorWithData
                ' The flag is raised only across the two CDate calls. Any other error in
                ' PrjFileError gets the error-number message instead.
                rdDateInFile = True
                Me.objRunParams.StartDate = CDate(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "EndDate" Then GoTo ErrorWithData
                Me.objRunParams.EndDate = CDate(Me.arrFileTokens(nrmUtils.incr(i)))
                rdDateInFile = False
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "LogFile" Then GoTo ErrorWithData
                Me.objRunParams.strLogFile = CStr(Me.arrFileTokens(nrmUtils.incr(i)))

                If Me.arrFileTokens(nrmUtils.incr(i)) <> "LogRunDetails" Then GoTo ErrorWithData
                Me.objRunParams.bLogRunDetails = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "LogStats" Then GoTo ErrorWithData
                Me.objRunParams.bLogStats = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "IncludeMeasuredFlow" Then GoTo ErrorWithData
                Me.objRunParams.bIncludeMeasuredFlow = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                If Me.arrFileTokens(nrmUtils.incr(i)) <> "CalcStats" Then GoTo ErrorWithData
                Me.objRunParams.bCalcStats = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                ' Count >= i + 2 checks that both the keyword and value lines exist. With AA and BB
                ' present i is 58 here, so the file needs at least 60 lines (indices 58 and 59).
                If Me.arrFileTokens.Count >= i + 2 Then
                    'This now line in data file - used to format measured flow page
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "MeasuredFlowIsContinuousData" Then Me.objRunParams.bMeasuredFlowIsContinuousData = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                End If

                If Me.arrFileTokens.Count >= i + 2 Then
                    ' Reads the integer written by SaveProj for MeasuredUnits and converts it to
                    ' the enum.
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "MeasuredFlowUnits" Then Me.objRunParams.MeasuredUnits = CType(Me.arrFileTokens(nrmUtils.incr(i)), Utils.eUnits)
                Else
                    'Use defaults for added values
                    Me.objRunParams.MeasuredUnits = Utils.eUnits.MM_DAY
                End If

                'New values but can't be sure correct files won't be updated in some cases, so don't throw errors unless they were expected
                If Me.arrFileTokens.Count >= i + 8 Then
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "OutputHourly" Then Me.objRunParams.bOutputHourly = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "UseExtendingIntervals" Then Me.objRunParams.bUseExtendingIntervals = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "ExtensionFactor" Then Me.objRunParams.sngExtensionFactor = CSng(Me.arrFileTokens(nrmUtils.incr(i)))
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "StreamflowOnly" Then
                        Me.objRunParams.bStreamflowOnly = CBool(Me.arrFileTokens(nrmUtils.incr(i)))
                        Me.objRunParams.bStreamflowOnly = False
                    End If
                Else
                    'Use defaults for missing values
                    Me.objRunParams.bOutputHourly = False
                    Me.objRunParams.bUseExtendingIntervals = False
                    Me.objRunParams.sngExtensionFactor = 1.2
                    Me.objRunParams.bStreamflowOnly = False
                    'Give user a warning message about the old project file
                    MsgBox("This project was created with an earlier version. Please note that slight changes were made to SMWBM v3.3 code." & vbCr & "Please manually sanity check your results!", MsgBoxStyle.Critical, "Project Update!")
                End If

                'Initialise
                Me.objSWMWBM_IM_InputParams.PAW = ""
                Me.objSWMWBM_IM_InputParams.AD = ""
                Me.objSWMWBM_IM_InputParams.CD = ""
                Me.objSWMWBM_IM_InputParams.WP = ""
                Me.objSWMWBM_IM_InputParams.PAR = ""
                Me.objSWMWBM_IM_InputParams.AppD = ""
                Me.objSWMWBM_IM_InputParams.RT = ""
                Me.objSWMWBM_IM_InputParams.irrStart = ""
                Me.objSWMWBM_IM_InputParams.irrEnd = ""
                Me.objSWMWBM_IM_InputParams.Kc = ""
                Me.objSWMWBM_IM_InputParams.EFF = ""

                'SMWBM_IM inputs
                If Me.arrFileTokens.Count > i AndAlso Me.arrFileTokens(nrmUtils.incr(i)) = "IRRIGATION MODULE DATA:" Then
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "PlantAvailableWater" Then
                        Me.objSWMWBM_IM_InputParams.PAW = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "AllowableDeficit" Then
                        Me.objSWMWBM_IM_InputParams.AD = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "MinimumCriticalDeficit" Then
                        Me.objSWMWBM_IM_InputParams.CD = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "PeakApplicationRate" Then
                        Me.objSWMWBM_IM_InputParams.PAR = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "ApplicationDuration" Then
                        Me.objSWMWBM_IM_InputParams.AppD = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "RainThreshold" Then
                        Me.objSWMWBM_IM_InputParams.RT = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "SeasonStart" Then
                        Me.objSWMWBM_IM_InputParams.irrStart = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "SeasonEnd" Then
                        Me.objSWMWBM_IM_InputParams.irrEnd = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "CropCoefficientType" Then
                        Me.objSWMWBM_IM_InputParams.KcType = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "CropCoefficient" Then
                        Me.objSWMWBM_IM_InputParams.Kc = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "CropCoefficientMonthly" Then
                        ' Exactly twelve value lines follow this keyword, stored into KcMonthly(0)
                        ' to KcMonthly(11).
                        For k As Int32 = 0 To 11
                            Me.objSWMWBM_IM_InputParams.KcMonthly(k) = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                        Next
                    End If
                    If Me.arrFileTokens(nrmUtils.incr(i)) = "WiltingPoint" Then
                        Me.objSWMWBM_IM_InputParams.WP = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                    End If
                    ' EfficiencyFactor is read only if lines remain. A file that ends at
                    ' WiltingPoint gets "1.0".
                    If Me.arrFileTokens.Count > i Then 'this is an option as older versions of IM did not have efficiency factor
                        If Me.arrFileTokens(nrmUtils.incr(i)) = "EfficiencyFactor" Then
                            Me.objSWMWBM_IM_InputParams.EFF = CStr(Me.arrFileTokens(nrmUtils.incr(i)))
                        End If
                    Else
                        Me.objSWMWBM_IM_InputParams.EFF = "1.0"
                    End If
                End If

                'Data successfully read in - check input and run parameters
                Me.frmInput.SanityCheckSMWBMInputParams(Me.objSWMWBM_InputParams)
                Me.frmInput.SanityCheckSMWBM_IMInputParams(Me.objSWMWBM_IM_InputParams)
                Me.frmRun.SanityCheckRunParams(Me.objRunParams)

                'Everything seems to have worked OK, so return True
                Return True

            End If

            'If we get to this point, the number of lines in the project file is not high enough.
            'Save the default project values that will be loaded in a template and compare project files in notepad to repair.
            Me.SetDefaultProjParas()

            Me.objSWMWBM_InputParams.RainFile = nrmUtils.TrimAndRemoveQuotes(arrFileTokens(1))
            Me.objSWMWBM_InputParams.EvapFile = nrmUtils.TrimAndRemoveQuotes(arrFileTokens(2))
            strDate = nrmUtils.TrimAndRemoveQuotes(arrFileTokens(3))
            ' This flag is raised only while dates are converted, so that a conversion error
            ' reaches the date-format message in PrjFileError.
            rdDateInFile = True
            Me.objRunParams.StartDate = CDate(strDate)
            strDate = nrmUtils.TrimAndRemoveQuotes(arrFileTokens(4))
            Me.objRunParams.EndDate = CDate(strDate)
            rdDateInFile = False
            Me.objSWMWBM_InputParams.AreaUnits = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(5)))
            Me.objSWMWBM_InputParams.POW = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(6)))
            Me.objSWMWBM_InputParams.SL = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(7)))
            Me.objSWMWBM_InputParams.ST = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(8)))
            Me.objSWMWBM_InputParams.FT = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(9)))
            Me.objSWMWBM_InputParams.AI = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(10)))
            Me.objSWMWBM_InputParams.Zmin = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(11)))
            Me.objSWMWBM_InputParams.Zmax = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(12)))
            Me.objSWMWBM_InputParams.PI = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(13)))
            Me.objSWMWBM_InputParams.R = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(14)))
            Me.objSWMWBM_InputParams.DIV = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(15)))
            Me.objSWMWBM_InputParams.TL = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(16)))
            Me.objSWMWBM_InputParams.GL = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(17)))
            Me.objSWMWBM_InputParams.LAG = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(18)))
            Me.objSWMWBM_InputParams.QOBS = CSng(nrmUtils.TrimAndRemoveQuotes(arrFileTokens(19)))

            Return True

        End If

' Reached on any keyword mismatch. Returning False makes ProjLoad apply SetDefaultProjParas.
ErrorWithData:
        'If we get to this point, the number of lines and format of lines in the project file is not high enough.
        'Save the default project values that will be loaded in a template and compare project files in notepad to repair.
        Msg = "There are missing lines of data in the Project File." & _
        "  Save the default project values that will be loaded in a new file and compare project files in notepad to repair."
        MsgBox(Msg, , "Project File Error")
        Return False

PrjFileError:
        ' The example date is built with CDate and turned back into text, so it shows the date
        ' format of the current culture. 1 January is used because day and month are the same
        ' under d/m and m/d.
        If rdDateInFile Then
            Msg = "This date value has been entered in an unfamiliar format." & _
                vbCr & vbCr & _
                "Please manually edit this project file..." & _
                vbCr & vbCr & _
                strProjFile & _
                vbCr & vbCr & _
                "...and change the start and end dates to this format: " & CDate("1/1/2020")
        Else
            Select Case Err.Number
                Case 13   'Type mismatch.  Check date format and ?numeric values/strings.
                    Msg = "A value in the input file is not valid. Check the file values and retry"
                Case 53 'File not found.
                    Msg = "Check file directory/path in specified or INI file!"
                Case 70
                    Msg = "Close output file!"
                Case 75 'File in use - typically occurs when opening project file (if file was moved) and tries to find non-existent file
                    Msg = "One or more of the input/run files are in use so close them."
                Case 76 'File not found/Path not found.
                    Msg = "One or more of the project/input/run directories have moved."
                Case Else
                    Msg = ""
            End Select
        End If

        Msg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbNewLine & vbNewLine & _
            Msg & vbNewLine & vbNewLine & _
            "Reloading default data."
        MsgBox(Msg, , "Error")

        ' prjFileIn is set only once the StreamReader exists, so an error before that leaves
        ' nothing to close here.
        If Not IsNothing(prjFileIn) Then
            prjFileIn.Close()
        End If

        Return False

    End Function

    'Assigns default parameter values to the model if something goes wrong with the Project file.
    Private Sub SetDefaultProjParas()

        Me.objSWMWBM_InputParams.RainFile = "Unknown"
        Me.objSWMWBM_InputParams.EvapFile = "Unknown"
        Me.objSWMWBM_InputParams.AI = 0
        Me.objSWMWBM_InputParams.AreaUnits = 0
        Me.objSWMWBM_InputParams.POW = 0
        Me.objSWMWBM_InputParams.SL = 0
        Me.objSWMWBM_InputParams.ST = 0
        Me.objSWMWBM_InputParams.FT = 0
        Me.objSWMWBM_InputParams.AI = 0
        Me.objSWMWBM_InputParams.Zmin = 0
        Me.objSWMWBM_InputParams.Zmax = 0
        Me.objSWMWBM_InputParams.PI = 0
        Me.objSWMWBM_InputParams.R = 0
        Me.objSWMWBM_InputParams.DIV = 0
        Me.objSWMWBM_InputParams.TL = 0
        Me.objSWMWBM_InputParams.GL = 0
        Me.objSWMWBM_InputParams.LAG = 0
        Me.objSWMWBM_InputParams.QOBS = 0

        'FlowFile - no need to blank out until a new FlowFile is asked for in the GUI

        'Defaults for SMWBM_IM
        Me.objSWMWBM_IM_InputParams.PAW = ""   'PAW.Text
        Me.objSWMWBM_IM_InputParams.AD = ""    'AD.Text
        Me.objSWMWBM_IM_InputParams.CD = ""    'CD.Text
        Me.objSWMWBM_IM_InputParams.PAR = ""   'PAR.Text
        Me.objSWMWBM_IM_InputParams.AppD = ""  'AppD.Text
        Me.objSWMWBM_IM_InputParams.RT = ""    'RT.Text
        ' KcType is reset to fixed so that slot 11 goes to the model as 0 until the user chooses
        ' otherwise.
        Me.objSWMWBM_IM_InputParams.KcType = "FIX" ' Kc Type (fixed) - always on initialisation
        Me.objSWMWBM_IM_InputParams.Kc = ""
        For i As Int32 = 0 To 11
            Me.objSWMWBM_IM_InputParams.KcMonthly(i) = ""
        Next

        Me.objSWMWBM_IM_InputParams.WP = ""   'WP.Text
        Me.objSWMWBM_IM_InputParams.EFF = "" 'EFF.Text

        'Defaults for run times
        Me.objRunParams.StartDate = CDate("1/1/2008")
        Me.objRunParams.EndDate = CDate("1/1/2009")
        Me.objRunParams.bIncludeMeasuredFlow = False
        Me.objRunParams.bMeasuredFlowIsContinuousData = False
        Me.objRunParams.FlowFile = "Unknown"
        Me.objRunParams.bCalcStats = True
        'Default measured units are MM_DAY
        Me.objRunParams.MeasuredUnits = Utils.eUnits.MM_DAY
        ' Is matches only a Nothing reference, not "". When called from ProjLoad, an empty name
        ' has already been replaced by GetParasFromFile, so the Else branch derives the folder
        ' from that path.
        If Me.strProjFileName Is vbNullString Then
            Me.objRunParams.strLogFile = "Unknown"
            Me.objRunParams.bLogRunDetails = False
            Me.objRunParams.bLogStats = False
        Else
            ' The default log is Model.log in the project folder, e.g. C:\p\a.wbmi gives
            ' C:\p\Model.log.
            Me.strProjFolder = Left(Me.strProjFileName, Max(InStrRev(Me.strProjFileName, IO.Path.DirectorySeparatorChar) - 1, 0))
            Me.objRunParams.strLogFile = Me.strProjFolder & IO.Path.DirectorySeparatorChar & "Model.log"
            Me.objRunParams.bLogRunDetails = False
            Me.objRunParams.bLogStats = False
        End If
        'New values - already set by default
        Me.objRunParams.bOutputHourly = False
        Me.objRunParams.bUseExtendingIntervals = False
        Me.objRunParams.sngExtensionFactor = 1.2
        Me.objRunParams.bStreamflowOnly = False

    End Sub

    'Following 6 commands required for File menu links
    'Closes the current project and reloads default values
    Public Sub CloseProj()

        strProjFileName = ""
        Me.ProjLoad(Me.strProjFileName)
    End Sub

    'Saves current Project
    Public Sub SaveProj(ByVal bSaveAs As Boolean, ByVal bNeedPrompt As Boolean)
        Dim arrSaveTokens As ArrayList ' Array of files fields to output.
        Dim Ctr As Integer       ' File loop counter.
        Dim objFileOptDlg As System.Windows.Forms.SaveFileDialog   ' File Save As dialog box.
        Dim prjFileOut As StreamWriter
        Dim bDataChanged As Boolean

        ' An empty name is not Nothing, but File.Exists("") is False, so the dialog still opens.
        If bSaveAs Or (strProjFileName Is Nothing) Or Not System.IO.File.Exists(strProjFileName) Then

            ' Display the Save As dialog box
            objFileOptDlg = New SaveFileDialog()

            ' Filter Key
            objFileOptDlg.Filter = "Surface Water Balance Model Project Files (*.wbmi)|*.wbmi|All files (*.*)|*.*"
            objFileOptDlg.FilterIndex = 1

            ' Show the dialog and get result.
            If objFileOptDlg.ShowDialog() <> DialogResult.OK Then
                ' Exit sub if cancel is selected
                Exit Sub
            End If

            ' Reset current Project file name
            strProjFileName = objFileOptDlg.FileName
            'Reset GUI Title to show Project file name
            Dim strProjFileNoPath As String
            strProjFileNoPath = Right(strProjFileName, Len(strProjFileName) - InStrRev(strProjFileName, IO.Path.DirectorySeparatorChar))
            Me.MainWin.Text = strGUIVersion & strProjFileNoPath
            ' The user has just chosen a file, so the save goes ahead without asking again.
            bNeedPrompt = False
        End If

        Me.frmInput.GetFormValues(Me.objSWMWBM_InputParams)
        Me.frmInput.GetFormValues(Me.objSWMWBM_IM_InputParams)
        Me.frmRun.GetFormValues(Me.objRunParams)

        'Add file name and path, calibration and import file names and emulator name to array
        arrSaveTokens = New ArrayList()
        ' Each setting is written as a keyword line followed by its value line. The order must
        ' match the read sequence in GetParasFromFile exactly, because the loader checks keywords
        ' by position rather than searching for them.
        arrSaveTokens.Add("INPUT DATA:")
        arrSaveTokens.Add("RainFile")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.RainFile)
        arrSaveTokens.Add("EvapFile")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.EvapFile)
        arrSaveTokens.Add("FlowFile")
        arrSaveTokens.Add(Me.objRunParams.FlowFile)
        arrSaveTokens.Add("AI")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.AI.ToString)
        arrSaveTokens.Add("AreaUnits")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.AreaUnits.ToString)
        arrSaveTokens.Add("POW")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.POW.ToString)
        arrSaveTokens.Add("SL")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.SL.ToString)
        arrSaveTokens.Add("ST")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.ST.ToString)
        arrSaveTokens.Add("FT")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.FT.ToString)
        arrSaveTokens.Add("AI")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.AI.ToString)
        arrSaveTokens.Add("Zmin")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.Zmin.ToString)
        arrSaveTokens.Add("Zmax")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.Zmax.ToString)
        arrSaveTokens.Add("PI")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.PI.ToString)
        arrSaveTokens.Add("R")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.R.ToString)
        arrSaveTokens.Add("DIV")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.DIV.ToString)
        arrSaveTokens.Add("TL")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.TL.ToString)
        arrSaveTokens.Add("GL")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.GL.ToString)
        arrSaveTokens.Add("LAG")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.LAG.ToString)
        arrSaveTokens.Add("QOBS")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.QOBS.ToString)
        ' AA and BB are always written, even though the loader treats them as optional.
        arrSaveTokens.Add("AA")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.AA.ToString)
        arrSaveTokens.Add("BB")
        arrSaveTokens.Add(Me.objSWMWBM_InputParams.BB.ToString)
        ' Run parameters are read from the form a second time before the run section is written.
        Me.frmRun.GetFormValues(Me.objRunParams)
        ' ... and RUN PARAMETERS with file format - Keyword first then data
        arrSaveTokens.Add("RUN DATA:")
        arrSaveTokens.Add("StartDate")
        ' Dates are written with ToString in the current culture and read back with CDate, also in
        ' the current culture. A project saved under one date format and opened under another can
        ' fail at StartDate and show the date-format message.
        arrSaveTokens.Add(Me.objRunParams.StartDate.ToString)
        arrSaveTokens.Add("EndDate")
        arrSaveTokens.Add(Me.objRunParams.EndDate.ToString)
        arrSaveTokens.Add("LogFile")
        arrSaveTokens.Add(Me.objRunParams.strLogFile)
        arrSaveTokens.Add("LogRunDetails")
        arrSaveTokens.Add(Me.objRunParams.bLogRunDetails.ToString)
        arrSaveTokens.Add("LogStats")
        arrSaveTokens.Add(Me.objRunParams.bLogStats.ToString)
        arrSaveTokens.Add("IncludeMeasuredFlow")
        arrSaveTokens.Add(Me.objRunParams.bIncludeMeasuredFlow.ToString)
        arrSaveTokens.Add("CalcStats")
        arrSaveTokens.Add(Me.objRunParams.bCalcStats.ToString)
        arrSaveTokens.Add("MeasuredFlowIsContinuousData")
        arrSaveTokens.Add(Me.objRunParams.bMeasuredFlowIsContinuousData.ToString)
        arrSaveTokens.Add("MeasuredFlowUnits")
        ' The units are saved as the enum's integer value. The loader turns that text back into
        ' Utils.eUnits with CType.
        arrSaveTokens.Add(CInt(Me.objRunParams.MeasuredUnits).ToString)
        arrSaveTokens.Add("OutputHourly")
        arrSaveTokens.Add(Me.objRunParams.bOutputHourly.ToString)
        arrSaveTokens.Add("UseExtendingIntervals")
        arrSaveTokens.Add(Me.objRunParams.bUseExtendingIntervals.ToString)
        arrSaveTokens.Add("ExtensionFactor")
        arrSaveTokens.Add(Me.objRunParams.sngExtensionFactor.ToString)
        arrSaveTokens.Add("StreamflowOnly")
        arrSaveTokens.Add(Me.objRunParams.bStreamflowOnly.ToString)
        'SMWBM_IM
        arrSaveTokens.Add("IRRIGATION MODULE DATA:")
        arrSaveTokens.Add("PlantAvailableWater")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.PAW.ToString)
        arrSaveTokens.Add("AllowableDeficit")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.AD.ToString)
        arrSaveTokens.Add("MinimumCriticalDeficit")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.CD.ToString)
        arrSaveTokens.Add("PeakApplicationRate")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.PAR.ToString)
        arrSaveTokens.Add("ApplicationDuration")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.AppD.ToString)
        arrSaveTokens.Add("RainThreshold")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.RT.ToString)
        arrSaveTokens.Add("SeasonStart")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.irrStart.ToString)
        arrSaveTokens.Add("SeasonEnd")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.irrEnd.ToString)
        arrSaveTokens.Add("CropCoefficientType")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.KcType.ToString)
        arrSaveTokens.Add("CropCoefficient")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.Kc.ToString)
        arrSaveTokens.Add("CropCoefficientMonthly")
        For k As Int32 = 0 To 11
            arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.KcMonthly(k).ToString)
        Next
        arrSaveTokens.Add("WiltingPoint")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.WP.ToString)
        arrSaveTokens.Add("EfficiencyFactor")
        arrSaveTokens.Add(Me.objSWMWBM_IM_InputParams.EFF.ToString)

        'Only save project file if data asked for...
        bDataChanged = False
        ' The file is rewritten only when a line differs from the tokens last loaded or saved, or
        ' on Save As. Values re-formatted by ToString count as changes, e.g. "1.50" read from the
        ' file against "1.5" saved.
        If (arrFileTokens.Count <> arrSaveTokens.Count) Or bSaveAs Then
            bDataChanged = True
        Else
            'Need to make sure data in arrays are the same
            For Ctr = 0 To arrFileTokens.Count - 1
                If arrFileTokens(Ctr) <> arrSaveTokens(Ctr) Then
                    bDataChanged = True
                End If
            Next Ctr
        End If

        If bDataChanged Then
            Dim result As Boolean = True
            If bNeedPrompt Then result = MessageBox.Show("Project setting has been changed. Do you want to save the project file?", "Save", MessageBoxButtons.YesNo) = DialogResult.Yes
            If Not bNeedPrompt Or (result = True) Then
                ' FileMode.Create truncates an existing file. FileShare.None keeps other readers
                ' out while writing.
                Dim stream As FileStream = New FileStream(strProjFileName, FileMode.Create, FileAccess.Write, FileShare.None)
                prjFileOut = New StreamWriter(stream)
                prjFileOut.BaseStream.Seek(0, SeekOrigin.Begin)

                ' arrFileTokens is replaced before writing, so the next SaveProj compares against
                ' what is being written now.
                arrFileTokens = arrSaveTokens.Clone()
                For Ctr = 0 To arrSaveTokens.Count - 1
                    prjFileOut.WriteLine(arrSaveTokens(Ctr))
                Next Ctr

                prjFileOut.Close()
            End If
        End If

        'Save project details to registry
        Me.SaveProjFileRegistry()

    End Sub

    'Shows the About Form
    Public Sub AboutHelp(ByRef strAbout As String, ByRef strGUIVer As String, ByRef strTitle As String)
        ' The model version from SMWBM.GetVersion.
        Dim strSMWBMVersion As String = Me.SMWBM.GetVersion()
        Dim strIMVersion As String = Me.SMWBM_IM.GetVersion()

        MsgBox(strAbout & vbNewLine & vbNewLine & _
	           "  GUI Version:" & vbTab & vbTab & strGUIVer & vbNewLine & vbNewLine & _
	           "  SMWBM Version:" & vbTab & vbTab & strSMWBMVersion & vbNewLine & vbNewLine & _
	           "  Irrigation Module Version:" & vbTab & strIMVersion, , strTitle)
    End Sub

    'Saves the project file location and folder information to the registry
    Private Sub SaveProjFileRegistry()

        Dim regKey As Microsoft.Win32.RegistryKey

        ' Opened writable, and created under HKEY_CURRENT_USER when absent, so the last project
        ' path can always be stored.
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSMWBMRegKey, True)
        If regKey Is Nothing Then
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strSMWBMRegKey)
        End If

        If Not regKey Is Nothing Then
            regKey.SetValue("ProjectFile", Me.strProjFileName)
            regKey.Close()
        End If

    End Sub

    'Attempts to retrieve the last project file name using the registry
    Private Sub GetProjFileRegistry()
        Dim regKey As Microsoft.Win32.RegistryKey

        ' On first use the key is created empty, so GetValue returns "". ProjLoad then falls back
        ' to a default project.
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSMWBMRegKey, False)
        If regKey Is Nothing Then
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strSMWBMRegKey)
        End If

        If Not regKey Is Nothing Then
            Me.strProjFileName = CStr(regKey.GetValue("ProjectFile", ""))
            regKey.Close()
        End If
    End Sub

    'Function to convert from MM/YY to mdate for charting
    Public Function DateToString(ByVal month As Short, ByVal year As Short) As String

        Dim strMonth As String
        ' month is zero-based. For example, 0 gives "01", 8 gives "09", and month 2 with year 2021
        ' gives "01/03/2021".
        strMonth = CStr(month + 1)
        If month < 9 Then strMonth = "0" & (month + 1)
        Return "01/" & strMonth & "/" & CStr(year)

    End Function

    'Function to convert from mdate into MM/YY
    Public Function StringToDate(ByVal str As String, ByRef month As Short, ByRef year As Short) As Boolean

        Dim strdate() As String = Nothing
        Dim bSuccess As Boolean = False

        ' Expects day/month/year. The month comes back as written, e.g. 3 for "01/03/2021".
        strdate = str.Split("/")
        If strdate.GetLength(0) > 1 Then
            month = CShort(strdate(1))
            year = CShort(strdate(2))
            bSuccess = True
        End If
        Return bSuccess

    End Function

    'Saves GUI form positions to the registry
    Public Sub SaveDefaultFrmPos()
        'Save the input and run form positions in the registry
        Me.nrmUtils.SaveFrmPosToRegistry(Me.frmInput, Me.strSMWBMInputRegKey)
        Me.nrmUtils.SaveFrmPosToRegistry(Me.frmRun, Me.strSMWBMRunRegKey)
        'Save the default form positions in the registry
        Me.docOutput.SaveDefaultFrmPos(Me.docOutput.GetForm(FormType.TimeSeries))
    End Sub

    ' Initialises GUI form positions, sizes and states to default values
    Public Sub RestoreDefaultFrmPos()
        'Redraw the locations and sizes of the input form
        Me.frmInput.RestoreDefaultFrmPos()
        'Redraw the locations and sizes of the run form
        Me.frmRun.RestoreDefaultFrmPos()
        'Initialise the window state of all open output window to Free size
        Me.docOutput.RestoreDefaultFrmPos()
    End Sub

    'Passes input and run parameters to the NorleNorDLL module
    Private Function GetInputAndRunParams() As Boolean
        Dim strError As String

        ' The result starts as True. A failed check sets False but still runs on to SetRev before
        ' exiting.
        GetInputAndRunParams = True

        'Update input and run param values from GUI
        Me.frmInput.GetFormValues(Me.objSWMWBM_InputParams)
        Me.frmRun.GetFormValues(Me.objRunParams)

        If Not IO.File.Exists(Me.objSWMWBM_InputParams.RainFile) Then
            'Rainfall file doesn't exist
            strError = "The rainfall file " & Me.objSWMWBM_InputParams.RainFile & " does not exist.  Find the correct rainfall file and rerun the model"
            MsgBox(strError, , "Missing rainfall file")
            GetInputAndRunParams = False

        ElseIf Not IO.File.Exists(Me.objSWMWBM_InputParams.EvapFile) Then
            'Evaporation file doesn't exist
            strError = "The evaporation file " & Me.objSWMWBM_InputParams.EvapFile & " does not exist.  Find the correct evaporation file and rerun the model"
            MsgBox(strError, , "Missing evaporation file")
            GetInputAndRunParams = False

        ElseIf Me.objRunParams.bLogRunDetails Or Me.objRunParams.bLogStats Then
            'Logging has been turned on so check if log file is writeable
            'Make sure log file can be written to by seeing if it already exists
            'log file name has already been verified

            On Error GoTo LogError
            'Just open and close the file to see if it's writeable
            IO.File.Open(Me.objRunParams.strLogFile, IO.FileMode.OpenOrCreate).Close()

        End If

        Me.SMWBM_IM.SetRev(MainWindow.rev)
        Exit Function

' Reached only from the log file check. The file-existence failures above do not raise errors.
LogError:
        Select Case Err.Number
            Case 13 ' Type mismatch.
                strError = "Check file format (I15)"
            Case 53 'File not found.
                strError = "Check file directory/path in specified or INI file!"
            Case 70 'Permission denied.
                strError = "Close output file!"
            Case 75 'Path/File access error.
                strError = "The project file is in use, so close it and retry"
        End Select

        strError = "Log file error:" & Str(Err.Number) & ".   " & Err.Description & vbCr & "Make sure the log file path and name are valid and rerun the model" & strError
        MsgBox(strError, , "Bad log file")

        Return False

    End Function

    ' checks all SMWBM_IM parameters are OK or loaded model will crash
    Private Function GetSMWBM_IMInputAndRunParams() As Boolean
        'Passes SMWBM_IM input and run parameters to the NorleNorDLL modul
        GetSMWBM_IMInputAndRunParams = False
        'get SMWBM and run params
        If GetInputAndRunParams() And frmInput.SanityCheckBarChartParams(True) And frmInput.SanityCheckOtherIMParams(True) Then
            GetSMWBM_IMInputAndRunParams = True
            Me.frmInput.GetFormValues(Me.objSWMWBM_IM_InputParams)
        End If

    End Function

#Region "Data Output Document Functions"

    'Determines if the specified form is the map form
    Public Function IsFormTeeChart(ByRef frm As Form) As Boolean

        Return Me.docOutput.IsFormTeeChart(frm)

    End Function

    'Prints Output documents
    Public Sub Print(ByVal bPreview As Boolean)

        Me.docOutput.Print(bPreview)

    End Sub

    'Copies the map to the clipboard
    Public Sub CopyToClipboard()

        Me.docOutput.CopyToClipboard()

    End Sub


#End Region


    'Activates the GUI form which matches the enumeration name that's passed in
    Public Sub ActivateForm(ByVal eForm As FormType)
        Dim frm As System.Windows.Forms.Form
        'Retrieve the required form from the appropriate place
        Select Case eForm
            Case FormType.InputParams
                frm = Me.frmInput
            Case FormType.RunControl
                frm = Me.frmRun
            Case Else
                ' Forms that docOutput does not return leave frm as Nothing, and nothing is
                ' activated.
                frm = Me.docOutput.GetForm(eForm)
        End Select
        'Check form exists and is not nothing
        If Not frm Is Nothing Then
            'Make sure the form is visible
            If Not frm.Visible Then frm.Show()
            'Bring form to front
            frm.Activate()
        End If

    End Sub

End Class
End Namespace
