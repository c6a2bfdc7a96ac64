Namespace NorleNor
Public Class frmSMWBMRun
    Inherits System.Windows.Forms.Form

    Private MainDoc As docSMWBMMain
    Private MainWin As MainWindow
    Private FlowFile As New clsDataFile("tempFlowFile", clsDataFile.FileDataType.Flow)

    Public Const c_strRunSMWBM As String = "Run SMWBM"
    Public Const c_strRunSMWBMAlt As String = "Alt SMWBM"
    Public Const c_strRunSMWBM_IM As String = "Run"
    Public Const c_strRunSMWBM_IMOPT As String = "Optimization"
    Public Const c_strCancelRun As String = "Cancel"
    '===========================================

#Region " Subs and Functions "

    Sub New(ByVal Doc As docSMWBMMain, ByVal Parent As MainWindow, ByRef objParams As SMWBM.Common.RunParams)
        MyBase.New()

        'This call is required by the Windows Form Designer.

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        MainDoc = Doc
        ' The form opens as an MDI child of the main window, and its help file comes from the
        ' shared MainWindow.strHelpPath.
        Me.MdiParent = Parent
        MainWin = Parent
        Me.HelpProvider1.HelpNamespace = MainWindow.strHelpPath

    End Sub

    Public Sub SetFormValues(ByRef objRunParams As SMWBM.Common.RunParams)
        ' Only the dates are pushed to the form; a date outside the picker's MinDate/MaxDate
        ' throws.
        dtpStartDate.Value = objRunParams.StartDate
        dtpEndDate.Value = objRunParams.EndDate

    End Sub

    ''' <summary>
    ''' Reads the run parameters from the form.  Returns False when the run dates were invalid
    ''' and have been switched.
    ''' </summary>
    ''' <param name="objRunParams"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFormValues(ByRef objRunParams As SMWBM.Common.RunParams) As Boolean
        ' These settings are fixed here, whatever the caller held, because the form has no
        ' controls for them.
        objRunParams.bIncludeMeasuredFlow = False
        objRunParams.bMeasuredFlowIsContinuousData = False
        objRunParams.FlowFile = ""
        objRunParams.bCalcStats = False

        objRunParams.StartDate = dtpStartDate.Value
        objRunParams.EndDate = dtpEndDate.Value
        objRunParams.MeasuredUnits = SMWBM.Common.Utils.eUnits.HydroMetric
        objRunParams.bOutputHourly = False
        objRunParams.bUseExtendingIntervals = False
        objRunParams.sngExtensionFactor = 1.2
        objRunParams.bStreamflowOnly = False

        ' An empty box gives 0. Non-numeric text makes CSng throw, and the text is parsed with the
        ' current culture.
        If Not txtboxParStart.Text = "" Then
            objRunParams.sngOptParStart = CSng(txtboxParStart.Text)
        Else
            objRunParams.sngOptParStart = 0.0
        End If
        If Not txtboxParEnd.Text = "" Then
            objRunParams.sngOptParEnd = CSng(txtboxParEnd.Text)
        Else
            objRunParams.sngOptParEnd = 0.0
        End If
        If Not txtboxTolerance.Text = "" Then
            objRunParams.sngOptTol = CSng(txtboxTolerance.Text)
        Else
            objRunParams.sngOptTol = 0.0
        End If

        ' When the dates were swapped, the pickers still show the old order; only objRunParams
        ' holds the corrected dates.
        Return SanityCheckRunParams(objRunParams)
    End Function

    Public Function UpdateProgressBar(ByVal Value1 As Single, ByVal Value2 As Single) As Boolean
        ' Update the progress bar from the doc
        Dim number As Long
        ' A Value2 of zero makes the quotient infinite or NaN and the conversion to Long throws.
        ' Otherwise it rounds to nearest, e.g. 37 / 150 * 100 = 24.67 gives 25. Value1 must stay
        ' within 0..Value2, since ProgressBar.Value outside its 0..100 range throws.
        number = Value1 / Value2 * 100


        '         Delegate for thread safety, in case we write a threaded routine later 
        SetProgressBar(number)

        Return True

    End Function

    Private Sub SetProgressBar(ByVal number As Long)
        ' A call from a worker thread is sent to the UI thread with Invoke, which blocks the
        ' caller until the update has run.
        If Me.ProgressBar.InvokeRequired Or lblPercentage.InvokeRequired Then
            Dim setNumCallback As New SetNumberCallback(AddressOf SetProgressBar)
            Me.Invoke(setNumCallback, New Object() {number})
        Else
            Me.ProgressBar.Value = number
            lblPercentage.Text = Format(number, 0) & "% Complete"

            ' Only on multiples of 10 (0, 10, 20...) is the whole main window repainted; every
            ' other step repaints just the bar and the label.
            If number Mod 10 < 0.1 Then
                MainWin.Refresh()
            Else
                Me.ProgressBar.Refresh()
                Me.lblPercentage.Refresh()
            End If
        End If
    End Sub

    Public Function UpdateTaskBar(ByVal strTask As String) As Boolean
        ' Update the task bar with the current task
        SetTaskBar(strTask)

        Return True
    End Function

    Private Sub SetTaskBar(ByVal text As String)
        If Me.lblStatus.InvokeRequired Then
            Dim setTextCallback As New SetTextCallback(AddressOf SetTaskBar)
            Me.Invoke(setTextCallback, New Object() {text})
        Else
            Me.lblStatus.Text = text
            Me.lblStatus.Refresh()
        End If
    End Sub

    Public Function UpdateProgressInfo(ByVal strInfo As String) As Boolean
        ' Update the progress info A string with a message the appears in the Property Parameters "Run Progress:" 
        ' section of the form

        SetProgressInfo(strInfo)

        Return True
    End Function

    ' Uses the SetTextCallback delegate
    Private Sub SetProgressInfo(ByVal text As String)
        If Me.txtProgress.InvokeRequired Then
            Dim setTextCallback As New SetTextCallback(AddressOf SetProgressInfo)
            Me.Invoke(setTextCallback, New Object() {text})
        Else
            ' An empty string clears the log instead of adding a blank line.
            If text = "" Then
                Me.txtProgress.Clear()
            Else
                ' Each entry looks like "14:03:07.042  message", with milliseconds padded to three
                ' digits.
                Me.txtProgress.AppendText(Date.Now.ToString("HH:mm:ss.fff") & "  " & text & vbCrLf)
            End If

            Me.txtProgress.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Restoring the caption makes the next click start an optimisation rather than cancel.
    ''' </summary>
    Public Sub ResetRunSMWBM_IMOPTLabel()
        SetOptimizationLabel(c_strRunSMWBM_IMOPT)
    End Sub

    Private Sub SetOptimizationLabel(ByVal text As String)
        If Me.btnRunSMWBM_IM_OPT.InvokeRequired Then
            Dim setTextCallback As New SetTextCallback(AddressOf SetOptimizationLabel)
            Me.Invoke(setTextCallback, New Object() {text})
        Else
            Me.btnRunSMWBM_IM_OPT.Text = text
        End If
    End Sub


    ''' <summary>
    ''' Restoring the caption makes the next click start a run rather than cancel.
    ''' </summary>
    Public Sub ResetRunSMWBM_IMLabel()
        SetRunSMWBM_IMLabel(c_strRunSMWBM_IM)
    End Sub

    Private Sub SetRunSMWBM_IMLabel(ByVal text As String)
        If Me.btnRunSMWBM_IM.InvokeRequired Then
            Dim setTextCallback As New SetTextCallback(AddressOf SetRunSMWBM_IMLabel)
            Me.Invoke(setTextCallback, New Object() {text})
        Else
            Me.btnRunSMWBM_IM.Text = text
        End If
    End Sub

    Public Sub UpdateStatusLabel(ByRef str As String)
        SetLabel(str)
    End Sub

    Private Sub SetLabel(ByVal text As String)
        ' Sets the status label of the form.

        If Me.lblStatus.InvokeRequired Then
            Dim setTextCallback As New SetTextCallback(AddressOf SetLabel)
            Me.Invoke(setTextCallback, New Object() {text})
        Else
            Me.lblStatus.Text = text
        End If
    End Sub

    ' A delegate (described as a "type safe fcn pointer") is a type for referencing a method.  
    ' Delegates are used pass methods as arguments to other methods 
    ' The SetBoolCallback delegate for the FinishRun method
    ' 1. Defined at the class level
    Public Delegate Sub SetBoolCallback(ByVal [bool] As Boolean)

    ' 2. Implement FinishRun to handle calls from other threads ... 
    '    when an SMWBM_Time_Series_Thread requested by "run" is complete
    '    FinishRun is executed, which launches Create Output From file

    Public Sub FinishRun(ByVal [bool] As Boolean)
        ' Output creation touches the form, so it is always run on the UI thread.
        If Me.InvokeRequired Then
            Dim setBoolCallback As New SetBoolCallback(AddressOf FinishRun)
            Me.Invoke(setBoolCallback, New Object() {[bool]})
        Else
            MainDoc.CreateOutputFromFile(False)
        End If
    End Sub

    ' The SetNumberCallback delegate for the progress bar

    Public Delegate Sub SetNumberCallback(ByVal number As Long)

    ' The SetTextCallback delegate for the labels and the progress text box

    Public Delegate Sub SetTextCallback(ByVal text As String)

    ' Delegates as members of classes of which multiple instances may exist must NOT be 
    ' marked as "shared".  Multiple instances of the parent class are permitted by design

    ' The helper subroutines check the InvokeRequired property, and if True they call Invoke
    ' with the delegate and New Object() {value}

    Public Function SanityCheckRunParams(ByRef objRunParams As SMWBM.Common.RunParams) As Boolean
        Dim bIsValid As Boolean = True
        ' Equal start and end dates pass. Reversed dates are swapped in place and the run is
        ' reported invalid.
        If objRunParams.StartDate > objRunParams.EndDate Then
            MsgBox("The start date is after the end date for this run.  The dates will be switched.  Check the dates and rerun the model", MsgBoxStyle.OkOnly, "Bad run dates")
            Dim dtTemp As Date = objRunParams.StartDate
            objRunParams.StartDate = objRunParams.EndDate
            objRunParams.EndDate = dtTemp
            bIsValid = False
        End If

        Return bIsValid
    End Function

    ''' <summary>
    ''' Fixed layout used to put the window back at the left edge below the upper area.
    ''' </summary>
    Public Sub RestoreDefaultFrmPos()
        Dim ptLocation As New System.Drawing.Point
        ptLocation.X = 0
        ptLocation.Y = 340
        Me.Location = ptLocation
        Me.Width = 720
        Me.Height = 415
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub frmSMWBMRun_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objToolTip As New ToolTip
        'Set up the delays for the ToolTip.
        objToolTip.AutoPopDelay = 5000
        objToolTip.InitialDelay = 1000
        objToolTip.ReshowDelay = 500
        'Force the ToolTip text to be displayed whether or not the form is active.
        objToolTip.ShowAlways = True
        'Set up the ToolTip text for the Object.
        objToolTip.SetToolTip(Me.btnRunSMWBM_IM, "Runs the SMWBM with Irrigation Module")
        objToolTip.SetToolTip(Me.btnCreateOutput, "Uses the results from the last run to create the output graphs and statistics")
        objToolTip.SetToolTip(Me.dtpStartDate, "Start date for the run")
        objToolTip.SetToolTip(Me.dtpEndDate, "End data for the run")
    End Sub

    Private Sub btnRunSMWBM_IM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunSMWBM_IM.Click
        ' The button caption is the run state: "Run" starts a run, and any other caption, such as
        ' Cancel, cancels it.
        If btnRunSMWBM_IM.Text = c_strRunSMWBM_IM Then
            MainDoc.RunSMWBM_IMInNewThread()
        Else ' == "Cancel" 
            MainDoc.CancelSMWBM_IMRun()
        End If
    End Sub

    Private Sub btnRunSMWBM_IM_OPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunSMWBM_IM_OPT.Click
        ' Both buttons cancel through the same CancelSMWBM_IMRun call.
        If btnRunSMWBM_IM_OPT.Text = c_strRunSMWBM_IMOPT Then
            MainDoc.RunSMWBM_IMOPTInNewThread()
        Else ' == "Cancel" 
            MainDoc.CancelSMWBM_IMRun()
        End If
    End Sub


    Private Sub btnCreateOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateOutput.Click
        MainDoc.CreateOutputFromFile(False)
    End Sub

    Private Sub btnResetOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetOutput.Click
        MainDoc.ResetOutput()
    End Sub

    Private Sub MenuSMWBMRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSMWBMRun.Click
        MainDoc.RunSMWBMInNewThread()
    End Sub

    Private Sub MenuSMWBMCreateOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSMWBMCreateOutput.Click
        MainDoc.CreateOutputFromFile(False)
    End Sub

    Private Sub MenuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpContents.Click
        System.Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.Topic)
    End Sub

    Private Sub txtboxFlowFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim txtboxTemp As TextBox = sender
        If Not System.IO.File.Exists(txtboxTemp.Text) Then
            ' InStrRev returns 0 when there is no directory separator, so the whole text is kept, e.g.
            ' "C:\data\flow.csv" gives "flow.csv".
            Dim strBasename As String = Strings.Right(txtboxTemp.Text, txtboxTemp.Text.Length - InStrRev(txtboxTemp.Text, IO.Path.DirectorySeparatorChar))
            ' The fallback looks in the process's current directory.
            Dim strDocFile As String = CurDir() & IO.Path.DirectorySeparatorChar & strBasename

            If Not System.IO.File.Exists(strDocFile) Then
                txtboxTemp.ForeColor = Color.Red
                Exit Sub
            Else
                If MsgBox("The MEASURED FLOW input file could not be found." & vbCr & vbCr & _
                "A file with the same name has been found at " & strDocFile & " - do you want to use this file instead?", MsgBoxStyle.YesNo, "File moved?") = MsgBoxResult.No Then

                    txtboxTemp.ForeColor = Color.Red
                    Exit Sub
                Else
                    ' Setting Text raises TextChanged again, and that pass now finds the file and
                    ' turns the text black.
                    txtboxTemp.Text = strDocFile
                End If
            End If
        End If

        txtboxTemp.ForeColor = Color.Black
    End Sub

    Private Sub txtboxFile_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txtboxTemp As TextBox = sender
        ' Empty text also fails this check and triggers the warning.
        If Not System.IO.File.Exists(txtboxTemp.Text) Then
            MsgBox("Warning: The file " & txtboxTemp.Text & " cannot be found.  Please re-enter a correct file.", MsgBoxStyle.OkOnly, "File not found")
            txtboxTemp.ForeColor = Color.Red
        Else
            txtboxTemp.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Closing is always cancelled and the window only hidden, so this one instance and its entered
    ''' values stay alive to be shown again.
    ''' </summary>
    Private Sub frmSMWBMRun_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        e.Cancel = True
    End Sub

#End Region

End Class
End Namespace
