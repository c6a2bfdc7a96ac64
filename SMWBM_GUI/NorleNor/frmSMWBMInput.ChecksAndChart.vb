' Collects the form's text boxes into the water-balance and irrigation parameter objects, checks
' and corrects those values, and draws a single stacked bar showing soil moisture levels.
' GetFormValues copies the text into the objects; the SanityCheck methods then clamp or blank
' out-of-range fields in place and show one combined warning box. The bar chart has an ordering
' rule: InitializeBarChart must run first, because UpdateBarChartValues does nothing until
' bIntialized is set. UpdateBarChartValues only reads the boxes after SanityCheckBarChartParams
' confirms they convert to numbers. SetPAR lets another thread update the PAR box safely, and the
' menu handlers pass work to MainDoc.
Imports SMWBM.Common
Namespace NorleNor
Partial Public Class frmSMWBMInput
    Inherits System.Windows.Forms.Form

    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Each text value is assigned straight to the object's property, so any conversion happens on
    ''' assignment. The object is filled in place, so the caller sees the new values.
    ''' </summary>
    Public Sub GetFormValues(ByRef objInputParams As SMWBM_InputParams)
        With objInputParams
            .AreaUnits = txtboxArea.Text
            .TL = txtboxTL.Text
            .DIV = txtboxDIV.Text
            .R = txtboxR.Text
            .PI = txtboxPI.Text
            .Zmax = txtboxZmax.Text
            .Zmin = txtboxZmin.Text
            .AI = txtboxAI.Text
            .FT = txtboxFT.Text
            .ST = txtboxST.Text
            .SL = txtboxSL.Text
            .POW = txtboxPOW.Text
            .GL = txtboxGL.Text
            .LAG = txtboxLAG.Text
            .QOBS = txtboxQOBS.Text
            .AA = txtboxAACoEfficient.Text
            .BB = txtboxBBCoEfficient.Text

            ' The folder and the file name are joined with no separator added, so strProjFolder
            ' must already end in one for the path to be valid.
            .RainFile = strProjFolder & txtboxRainFile.Text
            .EvapFile = strProjFolder & txtboxEvapFile.Text
            .ProjectFolder = strProjFolder
        End With
    End Sub

    Public Sub GetFormValues(ByRef objInputParams As SMWBM_IM_InputParams)
        With objInputParams
            .PAW = txtboxPAW.Text
            .AD = txtboxAD.Text
            .CD = txtboxCD.Text
            .WP = txtboxWP.Text
            .PAR = txtboxPAR.Text
            .AppD = txtboxAppD.Text
            .RT = txtboxRT.Text
            .irrStart = cbIrrStartMonth.Text
            .irrEnd = cbIrrEndMonth.Text
            .Kc = txtboxKc.Text
            .EFF = txtboxEfficiencyFactor.Text
            ' Records "MONTHLY" when the monthly option is selected and "FIX" otherwise.
            .KcType = CStr(IIf(rbMonthlyKc.Checked, "MONTHLY", "FIX"))
        End With
    End Sub

    Public Sub UpdatePAR(ByRef str As String)
        SetPAR(str)
    End Sub

    ''' <summary>
    ''' Lets code running on another thread change the PAR box.
    ''' </summary>
    Private Sub SetPAR(ByVal [text] As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.txtboxPAR.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetPAR)
            ' Invoke runs this same method again on the form's thread, where InvokeRequired is
            ' false, so the second call takes the Else branch. The calling thread waits until that
            ' call finishes.
            Me.Invoke(d, New Object() {[text]})
        Else
            Me.txtboxPAR.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Changes the fields of the passed object directly and collects every change into one message.
    ''' For DIV and AI, only values above 1 are pulled back; POW is held within 0 to 10.
    ''' </summary>
    Public Sub SanityCheckSMWBMInputParams(ByRef objInputParams As SMWBM_InputParams)

        Dim strWarnings As String = "Warning: the following input parameters were outside the valid limits:" & vbCr & vbCr
        Dim bInvalid As Boolean = False
        With objInputParams
            '.DIV should be set in range from 0 to1 
            If .DIV > 1 Then
                strWarnings &= "DIV value changed from " & .DIV & " to 1" & vbCr
                .DIV = 1
                bInvalid = True
            End If
            '.AI should be set in range from 0 to 1
            If .AI > 1 Then
                strWarnings &= "AI value changed from " & .AI & " to 1" & vbCr
                .AI = 1
                bInvalid = True
            End If
            '.POW should be set in rang 0 to 10
            If .POW < 0 Then
                strWarnings &= "POW value changed from " & .POW & " to 0" & vbCr
                .POW = 0
                bInvalid = True
            ElseIf .POW > 10 Then
                strWarnings &= "POW value changed from " & .POW & " to 10" & vbCr
                .POW = 10
                bInvalid = True
            End If
            '.R should be either 0 or 1. Any values below 0.5 should be set as 0 and values more than 0.5 should be set to 1
            If .R <> 0 And .R <> 1 Then
                ' Rounds any R other than 0 or 1 to the nearer of the two, with 0.5 going to 1.
                ' For example, 0.3 becomes 0 and 0.7 becomes 1.
                If .R < 0.5 Then
                    strWarnings &= "R value changed from " & .R & " to 0" & vbCr
                    .R = 0
                Else
                    strWarnings &= "R value changed from " & .R & " to 1" & vbCr
                    .R = 1
                End If
                bInvalid = True
            End If
        End With
        ' Only one message box is shown, and only if at least one field was changed.
        If bInvalid Then
            MsgBox(strWarnings, vbOKOnly, "Input parameter fixed")
        End If
        'Can't seem to do anything about the rainfile and the evapfile, so we'll tell the user instead!
        With objInputParams
            ' A missing input file turns its box text red. This method sets red but never sets the
            ' colour back.
            If Not IO.File.Exists(.EvapFile) Then
                Me.txtboxEvapFile.ForeColor = Color.Red
            End If
            If Not IO.File.Exists(.RainFile) Then
                Me.txtboxRainFile.ForeColor = Color.Red
            End If
        End With
    End Sub

    ''' <summary>
    ''' The fields are tested as strings, and an empty string means "not set". A bad value is either
    ''' blanked or replaced with a clamped string.
    ''' </summary>
    Public Sub SanityCheckSMWBM_IMInputParams(ByRef objInputParams As SMWBM_IM_InputParams)
        Dim strWarnings As String = "Warning: the following Irrigation Module input parameters were outside the valid limits:" & vbCr & vbCr
        Dim bInvalid As Boolean = False
        Dim sglTemp As Single, sglCD As Single = 0
        With objInputParams
            ' CD is checked first so that AD is compared against the CD that survives. If CD is
            ' 100 or more it is discarded, sglCD goes back to 0, and AD then only has to be 100 or
            ' less.
            If .CD <> "" Then
                sglCD = .CD
                If sglCD >= 100 Then
                    strWarnings &= "Minimum/Critical Deficit value (" & sglCD & ") not a valid percentage, so has been discarded" & vbCr
                    .CD = ""
                    sglCD = 0
                    bInvalid = True
                End If
            End If
            ' For example, with CD 30 and AD 20, AD is below CD and is blanked. With AD 120 it is
            ' blanked because it is over 100.
            If .AD <> "" Then
                sglTemp = .AD
                If sglTemp > 100 Or sglTemp < sglCD Then
                    strWarnings &= "Allowable Deficit value (" & sglTemp & ") is not a valid percentage or is less than Minimum/Critical Deficit (" & sglCD & "), so has been discarded" & vbCr
                    .AD = ""
                    bInvalid = True
                End If
            End If
            ' Both limits are compared against the original sglTemp, so only one can fire. For
            ' example, 30 becomes "24" and 0.5 becomes "1".
            If .AppD <> "" Then
                sglTemp = .AppD
                If sglTemp > 24 Then
                    strWarnings &= "Application Duration (" & sglTemp & " hours) is changed to the maximum value of 24 hours" & vbCr
                    .AppD = "24"
                    bInvalid = True
                End If
                If sglTemp < 1 Then
                    strWarnings &= "Application Duration (" & sglTemp & " hour) is changed to the minium value of 1 hour" & vbCr
                    .AppD = "1"
                    bInvalid = True
                End If
            End If

        End With
        If bInvalid Then
            MsgBox(strWarnings, vbOKOnly, "Input parameter fixed")
        End If
    End Sub

    ''' <summary>
    ''' Moves the form to the top-left corner of the screen and sets it to 720 by 415.
    ''' </summary>
    Public Sub RestoreDefaultFrmPos()
        Dim pointOrigin As New Point
        pointOrigin.X = 0
        pointOrigin.Y = 0
        Me.Location = pointOrigin
        Me.Width = 720
        Me.Height = 415
    End Sub

    Public Sub InitializeBarChart()
        TChartSMC.Aspect.View3D = False
        TChartSMC.Axes.Left.Grid.Visible = False
        ' Bar1 is added here, and UpdateBarChartValues reads it back as series 0, so it must be
        ' the chart's first series.
        TChartSMC.Series.Add(Bar1)
        ' SelfStack stacks every point of Bar1 on top of the others in one column. Setting the
        ' width to the chart's width makes that column fill the chart.
        Bar1.MultiBar = Steema.TeeChart.Styles.MultiBars.SelfStack
        Bar1.BarStyle = Steema.TeeChart.Styles.BarStyles.Rectangle
        ' The bar is plotted against both vertical axes. The left axis gets labels in millimetres
        ' and the right axis gets percentage labels at the same heights.
        Bar1.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Both
        Bar1.CustomBarWidth = TChartSMC.Width
        Bar1.Marks.Visible = False
        Bar1.SideMargins = False
        ' Until this flag is set, UpdateBarChartValues does nothing, so it cannot run before the
        ' series exists.
        bIntialized = True
        UpdateBarChartValues()
    End Sub

    Public Sub UpdateBarChartValues()
        If bIntialized Then
            Dim lLoopindex As Integer
            '/// Ready to recieve any value from 0 to Saturation
            Dim SaturationLevel As Single = 0.01
            Dim PlantAvailableWateLevel As Single = 0.002
            Dim CriticalLevel As Single = 0.004
            Dim AllowableDeficitLevel As Single = 0.006
            Dim CriticalDeficit As Single = 0
            Dim AllowableDeficit As Single = 0
            Dim PermenantWiltingPoint As Single = 0.002
            '/// Check If the text boxes contain any valid values, if so get them in the right format
            Dim bValidData As Boolean = SanityCheckBarChartParams(False)
            ' The text is read again only after the check has shown that every box converts, so
            ' these conversions do not fail.
            If bValidData Then
                SaturationLevel = txtboxST2.Text
                ' The bottom segment is the water that plants cannot reach: saturation minus
                ' plant-available water. For example, 100 minus 60 gives 40.
                PlantAvailableWateLevel = SaturationLevel - txtboxPAW.Text
                CriticalLevel = txtboxCDmm.Text
                AllowableDeficitLevel = txtboxADmm.Text
                CriticalDeficit = txtboxCD.Text
                AllowableDeficit = txtboxAD.Text
                PermenantWiltingPoint = txtboxWPmm.Text
                Dim WiltingPoint As Single = txtboxWP.Text
            End If
            ' Shows the invalid-data notice whenever the defaults are being drawn.
            txtboxInvalid.Visible = IIf(bValidData, False, True)
            ' The points are cleared and added again each time, so this method can be called over
            ' and over.
            Bar1.Clear()

            '///Add  values
            Bar1.Add(0, 0) ' First column value MUST BE ZERO!!!
            '/// now add actual values
            Bar1.Add(1, PlantAvailableWateLevel, Color.FromArgb(&HFFADADA5))
            ' Each point after the first is the difference between two neighbouring levels.
            ' Stacking the points therefore puts each segment's top at the absolute level.
            Bar1.Add(2, PermenantWiltingPoint - PlantAvailableWateLevel, Color.FromArgb(&HFFBABBBD))
            Bar1.Add(3, CriticalLevel - PermenantWiltingPoint, Color.FromArgb(&HFFC7C9D5))
            Bar1.Add(4, AllowableDeficitLevel - CriticalLevel, Color.FromArgb(&HFF8C94A7))
            Bar1.Add(5, SaturationLevel - AllowableDeficitLevel, Color.FromArgb(&HFF576484))
            TChartSMC.Axes.Left.Minimum = 0
            TChartSMC.Axes.Right.Minimum = 0
            ' Both axes get the same range so their labels line up. The 0.5% headroom keeps the
            ' top segment and the saturation label inside the plot.
            TChartSMC.Axes.Left.Maximum = SaturationLevel * 1.005
            TChartSMC.Axes.Right.Maximum = SaturationLevel * 1.005
            Dim SegmentTop As Single = 0
            ' Custom label items replace the axis's automatic scale, so they must be cleared
            ' before each redraw.
            TChartSMC.Axes.Left.Labels.Items.Clear()
            TChartSMC.Axes.Right.Labels.Items.Clear()
            TChartSMC.Axes.Left.Labels.Items.Add(SegmentTop, "0.0 mm")
            TChartSMC.Axes.Right.Labels.Items.Add(SegmentTop, " ")
            ' The running total is the top of each stacked segment, which is the absolute level
            ' because each segment was added as a difference. With ST2=100, PAW=60, WPmm=45,
            ' CDmm=55 and ADmm=70 the segments are 40, 5, 10, 15 and 30, giving tops at 40, 45,
            ' 55, 70 and 100; the labels go on the last four. This reads series 0, so Bar1 must be
            ' the chart's first series.
            SegmentTop = SegmentTop + TChartSMC(0).YValues.Item(1) + TChartSMC(0).YValues.Item(2)
            ' Segments 1 and 2 are added together to reach the wilting point level, since segment
            ' 1 is only the part below plant-available water.
            TChartSMC.Axes.Left.Labels.Items.Add(SegmentTop, SegmentTop.ToString("0.0") & " mm")
            TChartSMC.Axes.Right.Labels.Items.Add(SegmentTop, "0% - Perm. Wilting Point")
            SegmentTop = SegmentTop + TChartSMC(0).YValues.Item(3)
            TChartSMC.Axes.Left.Labels.Items.Add(SegmentTop, SegmentTop.ToString("0.0") & " mm")
            TChartSMC.Axes.Right.Labels.Items.Add(SegmentTop, CriticalDeficit.ToString & "% - Critical Deficit")
            SegmentTop = SegmentTop + TChartSMC(0).YValues.Item(4)
            TChartSMC.Axes.Left.Labels.Items.Add(SegmentTop, SegmentTop.ToString("0.0") & " mm")
            TChartSMC.Axes.Right.Labels.Items.Add(SegmentTop, (AllowableDeficit.ToString & "% - Allowable Deficit"))
            SegmentTop = SegmentTop + TChartSMC(0).YValues.Item(5)
            TChartSMC.Axes.Left.Labels.Items.Add(SegmentTop, SegmentTop.ToString("0.0") & " mm")
            TChartSMC.Axes.Right.Labels.Items.Add(SegmentTop, "100% - Saturation")

            ' Both loops set the font size on every custom label after they have all been added.
            For lLoopindex = 0 To (TChartSMC.Axes.Right.Labels.Items.Count - 1)
                TChartSMC.Axes.Right.Labels.Items.Item(lLoopindex).Font.Size = 6
                TChartSMC.Axes.Right.Labels.Items.Item(lLoopindex).Font.SizeFloat = 6
            Next
            For lLoopindex = 0 To (TChartSMC.Axes.Left.Labels.Items.Count - 1)
                TChartSMC.Axes.Left.Labels.Items.Item(lLoopindex).Font.Size = 6
                TChartSMC.Axes.Left.Labels.Items.Item(lLoopindex).Font.SizeFloat = 6
            Next

            TChartSMC.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when all eight boxes convert to numbers and the levels are ordered: ST
    ''' above 0, PAW in the range 0 (exclusive) to ST, and WP ≤ CD ≤ AD ≤ 100.
    ''' </summary>
    Public Function SanityCheckBarChartParams(ByVal bAlertUser As Boolean) As Boolean
        Dim bDataOK As Boolean = False
        Dim strWarnings As String = "Warning: some of the values required for the irrigation module are either missing or invalid:" & vbCr & vbCr
        ' A failed string-to-Single conversion jumps straight to DataMissing, which skips the
        ' range checks.
        On Error GoTo DataMissing
        Dim bDataMissing As Boolean
        Dim txtbox As TextBox
        ' Empty boxes are turned pink before conversion. The range checks below then set the final
        ' colour of each box they test.
        SetTextBoxColour(txtboxST2, (txtboxST2.Text <> ""))
        SetTextBoxColour(txtboxPAW, (txtboxPAW.Text <> ""))
        SetTextBoxColour(txtboxCD, (txtboxCD.Text <> ""))
        SetTextBoxColour(txtboxAD, (txtboxAD.Text <> ""))
        SetTextBoxColour(txtboxWP, (txtboxWP.Text <> ""))
        'Check if values are numeric
        bDataMissing = True
        ' txtbox follows the box being converted, so if a conversion fails, the handler colours
        ' the right box.
        txtbox = txtboxST2
        Dim St2 As Single = txtboxST2.Text
        txtbox = txtboxPAW
        Dim PAW As Single = txtboxPAW.Text
        txtbox = txtboxCD
        Dim cr As Single = txtboxCD.Text
        txtbox = txtboxAD
        Dim ar As Single = txtboxAD.Text
        txtbox = txtboxCDmm
        Dim cdmm As Single = txtboxCDmm.Text
        txtbox = txtboxADmm
        Dim admm As Single = txtboxADmm.Text
        txtbox = txtboxWP
        Dim wp As Single = txtboxWP.Text
        txtbox = txtboxWPmm
        Dim wpmm As Single = txtboxWPmm.Text
        ' bDataMissing is True only while the conversions run, so the handler uses it to tell a
        ' conversion failure from a normal finish.
        bDataMissing = False
        bDataOK = True

        'MAX  soil moisture cannt be zero or -ves
        If St2 <= 0 Then
            strWarnings &= "Maximum soil moisture capacity (ST) is not a valid value in mm."
            bDataOK = False
            SetTextBoxColour(txtboxST2, False)
        Else
            SetTextBoxColour(txtboxST2, True)
        End If
        'Allowable soil moisture defecit cannt be less than Minimum/Critical moisture defecit
        If ar < cr Or ar > 100 Then
            ' The CD and WP checks below test the same order from the other side. For example, WP
            ' 10, CD 30 and AD 20 fails both the AD test and the CD test.
            strWarnings &= "Allowable Deficit value (" & ar & "%) must not be less than the Minimum/Critical Deficit or greater than 100%" & vbCrLf
            bDataOK = False
            SetTextBoxColour(txtboxAD, False)
        Else
            SetTextBoxColour(txtboxAD, True)
        End If
        'Minimum soil moisture defecit cannt be less than Wilting Point or greater than Allowable Deficit
        If cr < wp Or cr > ar Then
            ' CD must lie between WP and AD, which keeps the stacked segments drawn from these
            ' values in order.
            strWarnings &= "Minimum/Critical Deficit value (" & cr & "%) must not less than Wilting Point value or be greater than the Allowable Deficit value"
            bDataOK = False
            SetTextBoxColour(txtboxCD, False)
        Else
            SetTextBoxColour(txtboxCD, True)
        End If
        'Wilting Points should not be less than 0
        If wp < 0 Or wp > cr Then
            ' For example, WP 40 with CD 30 breaks this rule and also the rule checked just above.
            strWarnings &= "Wilting Point value (" & wp & "%) must not less than 0% or be greater than the Minimum/Critical Deficit value"
            bDataOK = False
            SetTextBoxColour(txtboxWP, False)
        Else
            SetTextBoxColour(txtboxWP, True)
        End If
        'Plant available water
        If PAW <= 0 Or PAW > St2 Then
            ' PAW can equal ST, which makes the bottom segment in UpdateBarChartValues zero.
            strWarnings &= "The Plant Available Water value (" & PAW & " mm) must be greater than 0 and less than the maximum soil moisture capacity"
            bDataOK = False
            SetTextBoxColour(txtboxPAW, False)
        Else
            SetTextBoxColour(txtboxPAW, True)
        End If

' When a conversion failed, the detailed list is replaced by one general message, because no range
' checks ran.
DataMissing:
        If bDataMissing Then
            bDataOK = False
            SetTextBoxColour(txtbox, False)
            strWarnings = "Warning: some of the values required for the irrigation module are either missing or invalid."
        End If

        ' The message is shown only when the caller asks for it. UpdateBarChartValues passes
        ' False, so redrawing the chart stays silent.
        If Not bDataOK And bAlertUser Then MsgBox(strWarnings, MsgBoxStyle.OkOnly, "Invalid Irrigation Model Parameter(s)")

        SanityCheckBarChartParams = bDataOK
    End Function

    ''' <summary>
    ''' Uses the same conversion-and-handler pattern as SanityCheckBarChartParams, but for PAR, AppD
    ''' and RT.
    ''' </summary>
    Public Function SanityCheckOtherIMParams(ByVal bAlertUser As Boolean) As Boolean
        Dim bDataOK As Boolean = False
        Dim strWarnings As String = "Warning: some of the values required for the irrigation module are either missing or invalid:" & vbCr & vbCr
        On Error GoTo DataMissing
        Dim bDataMissing As Boolean
        Dim txtbox As TextBox
        ' Empty boxes are coloured pink before conversion, as in SanityCheckBarChartParams.
        SetTextBoxColour(txtboxPAR, (txtboxPAR.Text <> ""))
        SetTextBoxColour(txtboxAppD, (txtboxAppD.Text <> ""))
        SetTextBoxColour(txtboxRT, (txtboxRT.Text <> ""))
        'Check if values are numeric
        bDataMissing = True
        ' txtbox again tracks the box being converted, so a failed conversion colours the right
        ' one in the handler.
        txtbox = txtboxPAR
        Dim par As Single = txtboxPAR.Text
        txtbox = txtboxAppD
        Dim AppD As Single = txtboxAppD.Text
        txtbox = txtboxRT
        Dim RT As Single = txtboxRT.Text
        bDataMissing = False
        bDataOK = True

        ' A PAR of zero or less turns the box pink and adds warning text, but the result stays
        ' True. The text is therefore only shown if another check also fails and the caller asked
        ' for an alert.
        If par <= 0 Then
            strWarnings &= "You are attempting to run the irrigation module without irrigation, which is OK but may not give result expected if irrigation is required."
            bDataOK = True
            SetTextBoxColour(txtboxPAR, False)
        Else
            SetTextBoxColour(txtboxPAR, True)
        End If
        ' Any value above 0 up to 24 passes here. For example, 0.5 is accepted even though the
        ' message text gives 1 as the lowest value.
        If AppD <= 0 Or AppD > 24 Then
            strWarnings &= "Application Duration must be between 1 and 24 hours."
            bDataOK = False
            SetTextBoxColour(txtboxAppD, False)
        Else
            SetTextBoxColour(txtboxAppD, True)
        End If
        ' An RT of 0 is allowed; only negative values fail.
        If RT < 0 Then
            strWarnings &= "Rainfall Threshold (RT) must not be less than 0"
            bDataOK = False
            SetTextBoxColour(txtboxRT, False)
        Else
            SetTextBoxColour(txtboxRT, True)
        End If

' If any conversion failed, the result is False and only the general message is kept.
DataMissing:
        If bDataMissing Then
            bDataOK = False
            SetTextBoxColour(txtbox, False)
            strWarnings = "Warning: some of the values required for the irrigation module are either missing or invalid."
        End If

        If Not bDataOK And bAlertUser Then MsgBox(strWarnings, MsgBoxStyle.OkOnly, "Invalid Irrigation Model Parameter(s)")

        SanityCheckOtherIMParams = bDataOK
    End Function

    ''' <summary>
    ''' Valid boxes get black text on white. Invalid boxes get a pale red background.
    ''' </summary>
    Private Sub SetTextBoxColour(ByRef txtbox As TextBox, ByVal bValid As Boolean)
        If bValid Then
            txtbox.BackColor = Color.White
            txtbox.ForeColor = Color.Black
        Else
            ' RGB 255, 212, 212 is the pale red used for every invalid box.
            txtbox.BackColor = Color.FromArgb(255, 212, 212)
            txtbox.ForeColor = SystemColors.Desktop
        End If
    End Sub

    ''' <summary>
    ''' The run is handed to MainDoc, which starts it on a new thread. Any PAR updates from that run
    ''' have to come back through UpdatePAR.
    ''' </summary>
    Private Sub MenuSMWBMRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSMWBMRun.Click
        MainDoc.RunSMWBMInNewThread()
    End Sub

    Private Sub MenuSMWBMCreateOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSMWBMCreateOutput.Click
        MainDoc.CreateOutputFromFile(False)
    End Sub

    Private Sub MenuHelpContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHelpContents.Click
        ' Opens the help file named in HelpProvider1 on its topic view.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.Topic)

    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form is hidden instead, so the same instance and its entered
    ''' values can be shown again.
    ''' </summary>
    Private Sub frmSMWBMInput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' The Kc box can be edited only while the fixed Kc option is selected.
    ''' </summary>
    Private Sub rbKc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbKc.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            txtboxKc.Enabled = True
        Else
            txtboxKc.Enabled = False
        End If
    End Sub

    Private Sub rbMonthlyKc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMonthlyKc.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            btnMonthlyKc.Enabled = True
        Else
            btnMonthlyKc.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the monthly Kc form as a modal dialog, so this form waits until it is closed.
    ''' </summary>
    Private Sub btnMonthlyKc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonthlyKc.Click
        Dim frmKcMonth As New frmKcMonthly(MainDoc, MainWin)
        frmKcMonth.ShowDialog()
    End Sub

End Class
End Namespace
