' Handles data entry on the model input form: tooltips, picking the rainfall and evaporation
' files, filtering keystrokes and clamping parameter values, and filling the form from parameter
' objects. Choosing a data file sets strProjFolder, and the text box then shows only the short
' file name. The file-name handlers join that short name to strProjFolder and colour the box red
' when no file exists there. Parameter boxes are filtered on each key and clamped on Leave, and
' several of them also refresh derived values (deficit depths in mm and QOBS) through the Update
' routines. ST and ST2 are two boxes for one value and are kept in step.
Imports SMWBM.Common
Imports System.IO

Namespace NorleNor
Partial Public Class frmSMWBMInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads, and sets up one ToolTip that serves every control on the
    ''' form.
    ''' </summary>
    Private Sub frmSMWBMInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        Dim objTTip As New System.Windows.Forms.ToolTip()

        '
        ' Set up the tooltips
        '
        objTTip.AutoPopDelay = 5000
        ' Delays are in milliseconds: a tip appears after 1 s, stays for 5 s and takes 0.5 s to
        ' move between controls, and ShowAlways shows tips even when the form is not active.
        objTTip.InitialDelay = 1000
        objTTip.ReshowDelay = 500
        objTTip.ShowAlways = True

        objTTip.SetToolTip(cmdRainFile, "Select the file containing time-series rainfall data")
        objTTip.SetToolTip(cmdEvapFile, "Select the file containing monthly evaporation data")

        objTTip.SetToolTip(txtboxRainFile, "Select the file containing time-series rainfall data")
        objTTip.SetToolTip(txtboxEvapFile, "Select the file containing monthly evaporation data")

        ' Each parameter's tip is set on its text box and on two labels, so hovering over any of
        ' the three shows the same text.
        objTTip.SetToolTip(lblP1, "Catchment area")
        objTTip.SetToolTip(txtboxArea, "Catchment area")
        objTTip.SetToolTip(lblP2, "Catchment area")
        objTTip.SetToolTip(lblP3, "Soil moisture storage capacity")
        objTTip.SetToolTip(txtboxST, "Soil moisture storage capacity")
        objTTip.SetToolTip(lblP4, "Soil moisture storage capacity")
        objTTip.SetToolTip(lblP5, "Maximum groundwater percolation rate")
        objTTip.SetToolTip(txtboxFT, "Maximum groundwater percolation rate")
        objTTip.SetToolTip(lblP6, "Maximum groundwater percolation rate")
        objTTip.SetToolTip(lblP7, "Maximum infiltration rate")
        objTTip.SetToolTip(txtboxZmax, "Maximum infiltration rate")
        objTTip.SetToolTip(lblP8, "Maximum infiltration rate")
        objTTip.SetToolTip(lblP9, "Interception storage capacity")
        objTTip.SetToolTip(txtboxPI, "Interception storage capacity")
        objTTip.SetToolTip(lblP10, "Interception storage capacity")

        objTTip.SetToolTip(lblS1, "Impervious portion of catchments connected to drainages (% as a fraction of 1)")
        objTTip.SetToolTip(txtboxAI, "Impervious portion of catchments connected to drainages (% as a fraction of 1)")
        objTTip.SetToolTip(lblS2, "Impervious portion of catchments connected to drainages (% as a fraction of 1)")
        objTTip.SetToolTip(lblS3, "Minimum infiltration rate")
        objTTip.SetToolTip(txtboxZmin, "Minimum infiltration rate")
        objTTip.SetToolTip(lblS4, "Minimum infiltration rate")
        objTTip.SetToolTip(lblS5, "Soil evaporation equation option")
        objTTip.SetToolTip(txtboxR, "Soil evaporation equation option")
        objTTip.SetToolTip(lblS6, "Soil evaporation equation option")
        objTTip.SetToolTip(lblS7, "Proportion of infiltration excess (i.e. ponding) to eventually infiltrate as GW rather than SW")
        objTTip.SetToolTip(txtboxDIV, "Proportion of infiltration excess (i.e. ponding) to eventually infiltrate as GW rather than SW")
        objTTip.SetToolTip(lblS8, "Proportion of infiltration excess (i.e. ponding) to eventually infiltrate to GW rather than SW")
        objTTip.SetToolTip(lblS9, "Surface routing coefficient")
        objTTip.SetToolTip(txtboxTL, "Surface routing coefficient")
        objTTip.SetToolTip(lblS10, "Surface routing coefficient")
        objTTip.SetToolTip(lblS11, "Groundwater recession parameter")
        objTTip.SetToolTip(txtboxGL, "Groundwater recession parameter")
        objTTip.SetToolTip(lblS12, "Groundwater recession parameter")
        objTTip.SetToolTip(lblS13, "Catchment flow lag time")
        objTTip.SetToolTip(txtboxLAG, "Catchment flow lag time")
        objTTip.SetToolTip(lblS14, "Catchment flow lag time")
        objTTip.SetToolTip(lblS15, "Initial observed streamflow")
        objTTip.SetToolTip(txtboxQOBS, "Initial observed streamflow")
        objTTip.SetToolTip(lblS16, "Initial observed streamflow")
        objTTip.SetToolTip(lblS17, "Power of the soil moisture curve (typically between 1 and 2)")
        objTTip.SetToolTip(txtboxPOW, "Power of the soil moisture curve (typically between 1 and 2)")
        objTTip.SetToolTip(lblS18, "Power of the soil moisture curve (typically between 1 and 2)")
        objTTip.SetToolTip(lblS19, "Soil moisture storage where groundwater percolation ceases")
        objTTip.SetToolTip(txtboxSL, "Soil moisture storage where groundwater percolation ceases")
        objTTip.SetToolTip(lblS20, "Soil moisture storage where groundwater percolation ceases")

        ' ST2 is a second box for the same soil moisture capacity as txtboxST; the Leave handlers
        ' below copy each one into the other.
        objTTip.SetToolTip(txtboxST2, "Maximum soil moisture capacity (mm) - must be > 0")

        objTTip.SetToolTip(txtboxPAW, "Plant Available Water (mm) - must be < ST")
        objTTip.SetToolTip(txtboxAD, "Allowable Deficit (%PAW) - must be >= CD and <= 100")
        objTTip.SetToolTip(txtboxCD, "Minimum/Critical Deficit (%PAW) - must be >= WP and <= AD")
        objTTip.SetToolTip(txtboxWP, "Wilting Point (%PAW) - must be > 0 and <= CD")
        objTTip.SetToolTip(txtboxPAR, "Peak Application Rate (mm/day) - must be > 0")
        objTTip.SetToolTip(txtboxAppD, "Application Duration (hours) - must be > 1 and <= 24")
        objTTip.SetToolTip(txtboxRT, "RT = Rain Threshold (mm) - must be > 0")

        ' SetFormValues fills these month boxes with Jan and Dec when the stored values are blank.
        objTTip.SetToolTip(cbIrrStartMonth, "Season Start - irrigation will start on the first of month selected")
        objTTip.SetToolTip(cbIrrEndMonth, "Season End - irrigation will end on the last day of month selected")

        objTTip.SetToolTip(txtboxEfficiencyFactor, "Irrigation Efficiency Factor - must be > 0 and <= 1")

    End Sub

    ''' <summary>
    ''' Shared by both file buttons: the button caption picks the target text box and data-file
    ''' object. The chosen path is stored on the data-file object, and OpenDataFileDlg then asks how
    ''' to read the file; the form records the folder and short name only when that dialog is
    ''' accepted.
    ''' </summary>
    Private Sub buttons_SelectFileClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmdRainFile.Click, _
                    cmdEvapFile.Click

        Dim cButton As New Button
        Dim cTextBox As TextBox
        Dim dfDF As clsDataFile
        Dim strTitle As String

        ' A new Button exists only to supply a type to compare against, so a sender of any other
        ' type is ignored.
        If (sender.GetType Is cButton.GetType) Then
            cButton = CType(sender, Button)

            ' Dispatch depends on the caption text, so a caption other than these two reaches the
            ' Case Else assert and the click does nothing.
            Select Case cButton.Text
                Case "Rainfall:"
                    cTextBox = txtboxRainFile
                    dfDF = RainFile
                    strTitle = "Rainfall data file"
                Case "Evaporation:"
                    cTextBox = txtboxEvapFile
                    dfDF = EvapFile
                    strTitle = "Evaporation data file"
                Case Else
                    Trace.Assert(False)
                    Exit Sub
            End Select

            Dim dlgOpen As New OpenFileDialog()
            dlgOpen.FilterIndex = 1
            ' The filter string comes from the data-file object, so each kind of file offers its
            ' own file types.
            dlgOpen.Filter = dfDF.strFilter
            dlgOpen.CheckFileExists = True

            If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' SetName runs before the interpretation dialog is created, so the dialog is built
                ' from an object that already holds the chosen name.
                dfDF.SetName(dlgOpen.FileName)

                ' If we have an data file locked down, let's open the dialog to see
                ' how it should be interpreted
                Dim dlgInfo As New OpenDataFileDlg(dfDF)

                ' If the dialog failed to initialise or the user cancels it, the form is left as
                ' it was, but the data-file object keeps the new name.
                If (dlgInfo.bInitialisedOK) Then
                    ' InStrRev gives the 1-based position of the last separator. For
                    ' C:\data\rain.csv that is 8, so the folder is C:\data\ with the separator
                    ' kept, and the short name is the last 16 − 8 = 8 characters, rain.csv. The
                    ' folder is set before the short name because assigning the text box raises
                    ' txtboxFile_TextChanged, which joins strProjFolder and the name.
                    If dlgInfo.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                        ' Extract the project folder from the selected file
                        strProjFolder = Strings.Left(dlgOpen.FileName, (InStrRev(dlgOpen.FileName, IO.Path.DirectorySeparatorChar)))
                        ' Display the project folder in the form
                        txtboxProjFolder.Text = strProjFolder

                        ' Display the selected data filename without the full path in the form
                        Dim strShortFilename As String = Strings.Right(dlgOpen.FileName, (dlgOpen.FileName.Length - InStrRev(dlgOpen.FileName, IO.Path.DirectorySeparatorChar)))
                        'and display it in the appropriate textbox
                        cTextBox.Text = strShortFilename

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Colours a file box black when strProjFolder plus its text names an existing file, and red
    ''' otherwise. If the file is missing there but exists in the current working directory, the
    ''' user may switch to that copy, and the box then holds its full path.
    ''' </summary>
    Private Sub txtboxFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtboxRainFile.TextChanged, _
                                    txtboxEvapFile.TextChanged

        Dim objTBox As TextBox = sender

        ' strProjFolder ends in a directory separator, so plain concatenation forms the full path.
        If Not (File.Exists(strProjFolder & objTBox.Text)) Then
            ' Can't find the file: is it in the Current Folder perhaps?
            Dim strTestFolder As String = CurDir() & IO.Path.DirectorySeparatorChar & objTBox.Text
            ' CurDir is the process's current directory, which can differ from the project folder.
            If File.Exists(strTestFolder) Then
                ' Yes the file is in the same folder as the User-Interface!
                Dim strMsg As String
                If objTBox.Name Is "txtboxEvapFile" Then
                    strMsg = "The EVAPORATION input file could not be found."
                Else
                    strMsg = "The RAINFALL input File could not be found."
                End If
                strMsg &= vbCr & vbCr & "BUT, a file with the same name has been found at:" & vbCr & vbCr & strTestFolder & vbCr & vbCr & "Do you want to use this file instead?"
                If (MsgBox(strMsg, MsgBoxStyle.YesNo, "File moved?") = MsgBoxResult.No) Then
                    objTBox.ForeColor = Color.Red
                Else
                    ' Assigning the full path raises this handler again with the new text.
                    objTBox.Text = strTestFolder
                    objTBox.ForeColor = Color.Black
                End If
            Else
                objTBox.ForeColor = Color.Red
            End If

        Else
            objTBox.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Repeats the existence check when focus leaves the box and adds a message box; the
    ''' TextChanged check only changes the colour.
    ''' </summary>
    Private Sub txtboxFile_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtboxRainFile.Leave, _
                    txtboxEvapFile.Leave

        Dim objTBox As TextBox = sender

        ' The short name is resolved against strProjFolder, as the model runs resolve it.
        If Not File.Exists(strProjFolder & objTBox.Text) Then
            MsgBox("Warning: The file " & objTBox.Text & " cannot be found.  Please re-enter a correct file.", , "File not found")
            objTBox.ForeColor = Color.Red
        Else
            objTBox.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Allows digits, control keys such as Backspace, and at most one decimal point. Any other key,
    ''' including a minus sign, beeps and is discarded by setting Handled. Pasted text does not pass
    ''' through this filter, so textboxParam_Leave still has to cope with text that is not numeric.
    ''' </summary>
    Private Sub textboxParam_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles txtboxArea.KeyPress, _
                    txtboxST.KeyPress, _
                    txtboxFT.KeyPress, _
                    txtboxZmax.KeyPress, _
                    txtboxPI.KeyPress, _
                    txtboxQOBS.KeyPress, _
                    txtboxLAG.KeyPress, _
                    txtboxGL.KeyPress, _
                    txtboxZmin.KeyPress, _
                    txtboxAI.KeyPress, _
                    txtboxSL.KeyPress, _
                    txtboxPOW.KeyPress, _
                    txtboxTL.KeyPress, _
                    txtboxDIV.KeyPress, _
                    txtboxR.KeyPress, _
                    txtboxEfficiencyFactor.KeyPress, _
                    txtboxAppD.KeyPress, _
                    txtboxPAR.KeyPress, _
                    txtboxCD.KeyPress, _
                    txtboxAD.KeyPress, _
                    txtboxPAW.KeyPress, _
                    txtboxST2.KeyPress, _
                    txtboxRT.KeyPress, _
                    txtboxWP.KeyPress

        Dim cTextbox As TextBox = sender

        If Not (Char.IsNumber(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            ' R and AppD accept no point at all, so they take whole numbers only; in txtboxST,
            ' with 1.5 already typed, a second '.' fails the IndexOfAny test and is rejected.
            If (Not cTextbox.Name = "txtboxR") And _
                    (Not cTextbox.Name = "txtboxAppD") And _
                    (e.KeyChar = ".") And _
                    (cTextbox.Text.IndexOfAny(".") = -1) Then
                e.Handled = False
            Else
                Beep()
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates a parameter when focus leaves it. The text is converted to Single, and a value
    ''' outside its parameter's range is clamped. If anything changed, the handler beeps, reselects
    ''' the box and reports the change. Errors jump to ExitLeaveSub. A failed conversion happens
    ''' before bFixRequired is cleared, so blank or non-numeric text in a required box shows the
    ''' message with only its heading.
    ''' </summary>
    Private Sub textboxParam_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtboxArea.Leave, _
                    txtboxST.Leave, _
                    txtboxFT.Leave, _
                    txtboxZmax.Leave, _
                    txtboxPI.Leave, _
                    txtboxQOBS.Leave, _
                    txtboxLAG.Leave, _
                    txtboxGL.Leave, _
                    txtboxZmin.Leave, _
                    txtboxAI.Leave, _
                    txtboxSL.Leave, _
                    txtboxPOW.Leave, _
                    txtboxTL.Leave, _
                    txtboxDIV.Leave, _
                    txtboxR.Leave, _
                    txtboxEfficiencyFactor.Leave, _
                    txtboxAppD.Leave, _
                    txtboxPAR.Leave, _
                    txtboxCD.Leave, _
                    txtboxAD.Leave, _
                    txtboxPAW.Leave, _
                    txtboxST2.Leave, _
                    txtboxRT.Leave, _
                    txtboxWP.Leave

        Dim strMsg As String = "Warning: this input parameter was outside the valid limits:" & vbCr & vbCr
        Dim objTbox As TextBox = sender
        Dim bFixRequired As Boolean = True
        ' Besides the conversion of this box, the handler also catches failed conversions of the
        ' neighbouring AD, CD and WP boxes.
        On Error GoTo ExitLeaveSub
        Dim bFixed As Boolean = True
        Dim fChecked As Single

        ' Need to check the following conditions:
        If objTbox.Text = "" Then
            ' Only the irrigation boxes may be left blank; in any other box empty text falls
            ' through to the conversion, which fails.
            Select Case objTbox.Name
                Case "txtboxST2", "txtboxPAW", "txtboxAD", "txtboxCD", "txtboxWP", "txtboxPAR", "txtboxAppD", "txtboxRT"
                Case Else
                    bFixed = False
            End Select
            If bFixed Then
                ' OK, one of the parameters that don't have to be set so don't worry about it...
                bFixRequired = False
                GoTo ExitLeaveSub
            End If
        End If

        fChecked = CType(objTbox.Text, Single)

        ' From here on, a message is shown only if one of the cases below changes a value.
        bFixRequired = False

        Select Case objTbox.Name
            Case "txtboxDIV"
                If fChecked > 1 Then
                    strMsg &= "DIV value changed from " & CStr(fChecked) & " to 1" & vbCr
                    objTbox.Text = "1"
                    bFixRequired = True

                End If

            Case "txtboxAI"
                If fChecked > 1 Then
                    strMsg &= "AI value changed from " & CStr(fChecked) & " to 1" & vbCr
                    objTbox.Text = "1"
                    bFixRequired = True

                End If

            Case "txtboxPOW"
                If fChecked < 0 Then
                    strMsg &= "POW value changed from " & CStr(fChecked) & " to 0" & vbCr
                    objTbox.Text = "0"
                    bFixRequired = True
                ElseIf fChecked > 10 Then
                    strMsg &= "POW value changed from " & CStr(fChecked) & " to 10" & vbCr
                    objTbox.Text = "10"
                    bFixRequired = True
                End If

            ' R is snapped to the allowed options 0, 1 or 10 using thresholds of 0.5 and 5: for
            ' example, 3 becomes 1 and 7 becomes 10.
            Case "txtboxR"
                If ((fChecked <> 0) And (fChecked <> 1) And (fChecked <> 10)) Then
                    If fChecked < 0.5 Then
                        strMsg &= "R value changed from " & CStr(fChecked) & " to 0" & vbCr
                        objTbox.Text = "0"
                    ElseIf fChecked < 5 Then
                        strMsg &= "R value changed from " & CStr(fChecked) & " to 1" & vbCr
                        objTbox.Text = "1"
                    Else
                        strMsg &= "R value changed from " & CStr(fChecked) & " to 10" & vbCr
                        objTbox.Text = "10"
                    End If
                    bFixRequired = True
                End If

            ' The wilting point must not exceed CD: with WP 60 and CD 50 the box becomes 49. A CD
            ' of 0 is first raised to 1, so WP becomes 0 rather than negative. Above 100, WP is
            ' capped at 100 and AD is also set to 100 before the CD test.
            Case "txtboxWP"
                If fChecked > 100 Then
                    strMsg &= "Wilting Point value (" & fChecked & ") is not a valid percentage, so has been changed to 100" & vbCr
                    objTbox.Text = "100"
                    txtboxAD.Text = "100"
                    bFixRequired = True
                    fChecked = 100
                End If
                If Not (txtboxCD.Text = "") Then
                    Dim fCD As Single = CType(txtboxCD.Text, Single)
                    If fChecked > (fCD) Then
                        strMsg &= "Wilting Point value must be less than Minimum/Critical Deficit value"
                        If fCD = 0 Then
                            fCD = 1
                            txtboxCD.Text = "1"
                        End If
                        objTbox.Text = CStr(fCD - 1)
                        bFixRequired = True
                        GoTo ExitLeaveSub
                    End If
                End If

            ' AD is checked before WP, so CD is compared with WP once it is within AD.
            Case "txtboxCD"
                ' CD is kept between WP and AD. Above AD it becomes AD − 1, with an AD of 0 first
                ' raised to 1; below WP it becomes WP + 1, with a WP of 100 first lowered to 99.
                ' Over 100, CD is set to 100 together with AD. Each correction jumps straight to
                ' the report, so only one is applied per Leave.
                If fChecked > 100 Then
                    strMsg &= "Minimum/Critical Deficit value (" & fChecked & ") is not a valid percentage, so has been changed to 100" & vbCr
                    objTbox.Text = "100"
                    txtboxAD.Text = "100"
                    bFixRequired = True
                    GoTo ExitLeaveSub
                ElseIf Not (txtboxAD.Text = "") Then
                    Dim fAD As Single = CType(txtboxAD.Text, Single)
                    If fChecked > (fAD) Then
                        strMsg &= "Minimum/Critical Deficit value must be less than Allowable Deficit value"
                        If fAD = 0 Then
                            fAD = 1
                            txtboxAD.Text = "1"
                        End If
                        objTbox.Text = CStr(fAD - 1)
                        bFixRequired = True
                        GoTo ExitLeaveSub
                    End If
                End If
                If Not (txtboxWP.Text = "") Then
                    Dim fWP As Single = CType(txtboxWP.Text, Single)
                    If fChecked < (fWP) Then
                        strMsg &= "Minimum/Critical Deficit value must be larger than Wilting Point value"
                        If fWP = 100 Then
                            fWP = 99
                            txtboxWP.Text = "99"
                        End If
                        objTbox.Text = CStr(fWP + 1)
                        bFixRequired = True
                        GoTo ExitLeaveSub
                    End If
                End If

            ' AD must be at least CD: AD 40 with CD 50 becomes 51. A CD of 100 is first lowered to
            ' 99, so AD ends at 100 rather than 101.
            Case "txtboxAD"
                If fChecked > 100 Then
                    strMsg &= "Allowable Deficit value (" & fChecked & ") is not a valid percentage, so has been changed to 100" & vbCr
                    objTbox.Text = "100"
                    bFixRequired = True
                    GoTo ExitLeaveSub
                ElseIf Not (txtboxCD.Text = "") Then
                    Dim fCD As Single = CType(txtboxCD.Text, Single)
                    If fChecked < (fCD) Then
                        strMsg &= "Allowable Deficit value must be greater than Minimum/Critical Deficit value"
                        If fCD = 100 Then
                            fCD = 99
                            txtboxCD.Text = "99"
                        End If
                        objTbox.Text = CStr(fCD + 1)
                        bFixRequired = True
                        GoTo ExitLeaveSub
                    End If
                End If

            ' Both bounds test the original value, so at most one of them applies: 30 becomes 24
            ' and 0 becomes 1.
            Case "txtboxAppD"
                If fChecked > 24 Then
                    strMsg &= "Application Duration (" & fChecked & ") has been changed to the maximum value of 24 hours" & vbCr
                    objTbox.Text = "24"
                    bFixRequired = True
                End If
                If fChecked < 1 Then
                    strMsg &= "Application Duration (" & fChecked & ") has been changed to the minimum value of 1 hour" & vbCr
                    objTbox.Text = "1"
                    bFixRequired = True
                End If

            ' The efficiency factor is kept above 0 and at most 1: zero or less becomes 0.01, not
            ' 0.
            Case "txtboxEfficiencyFactor"
                If fChecked > 1 Then
                    strMsg &= "Efficiency Factor (" & fChecked & ") has been changed to the maximum value of 1.0" & vbCr
                    objTbox.Text = "1.0"
                    bFixRequired = True
                ElseIf fChecked <= 0 Then
                    strMsg &= "Efficiency Factor (" & fChecked & ") has been changed to the minimum value of 0.01" & vbCr
                    objTbox.Text = "0.01"
                    bFixRequired = True
                End If

        End Select

' Reached at the end, by GoTo or through On Error. Select puts focus back into the box during its
' own Leave, so the user sees the corrected text highlighted.
ExitLeaveSub:
        If bFixRequired Then
            Beep()
            objTbox.Select()
            objTbox.SelectAll()
            MsgBox(strMsg, , "Input parameter fixed")
        End If

    End Sub

    ''' <summary>
    ''' These boxes are also handled by textboxParam_Leave; this handler only refreshes the mm
    ''' deficit values and the bar chart.
    ''' </summary>
    Private Sub txtboxDeficitValues_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtboxST2.Leave, _
                    txtboxPAW.Leave, _
                    txtboxAD.Leave, _
                    txtboxCD.Leave, _
                    txtboxWP.Leave

        UpdateDeficitValues()
        UpdateBarChartValues()

    End Sub

    ''' <summary>
    ''' Area and FT are the two inputs of QOBS, so leaving either one recomputes QOBS and overwrites
    ''' any value typed into txtboxQOBS.
    ''' </summary>
    Private Sub txtboxQOBSInputs_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtboxArea.Leave, _
                    txtboxFT.Leave

        UpdateQOBSValues()

    End Sub

    ''' <summary>
    ''' Makes the same SanityCheckOtherIMParams(False) call that the irrigation SetFormValues makes.
    ''' </summary>
    Private Sub txtboxOtherValues_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtboxAppD.Leave, _
                    txtboxPAR.Leave, _
                    txtboxRT.Leave

        SanityCheckOtherIMParams(False)

    End Sub

    ''' <summary>
    ''' Leaving either ST box copies its text into the other. bIgnoreTextChange is set only around
    ''' the copy, and both mirror handlers skip their work while it is set.
    ''' </summary>
    Private Sub txtboxST2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtboxST2.Leave
        If Not bIgnoreTextChange Then
            bIgnoreTextChange = True
            txtboxST.Text = txtboxST2.Text
            bIgnoreTextChange = False

            UpdateBarChartValues()
        End If
    End Sub

    Private Sub txtboxST_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtboxST.Leave
        If Not bIgnoreTextChange Then
            bIgnoreTextChange = True
            txtboxST2.Text = txtboxST.Text
            bIgnoreTextChange = False

            UpdateBarChartValues()
        End If
    End Sub

#Region "Not Inputs"

    ''' <summary>
    ''' Converts the three percentages of PAW into soil moisture depths: each is ST2 − PAW plus that
    ''' percentage of PAW. For example, ST2 150, PAW 100, WP 20, CD 50 and AD 80 give 70, 100 and
    ''' 130. The boxes are cleared first, so a blank PAW or ST2 leaves all three blank; failed
    ''' conversions are not caught here.
    ''' </summary>
    Private Sub UpdateDeficitValues()

        txtboxCDmm.Text = ""
        txtboxADmm.Text = ""
        txtboxWPmm.Text = ""

        If (txtboxPAW.Text <> "") And _
                (txtboxST2.Text <> "") Then
            ' Recalculate the mm values for the 3 deficit values
            Dim fPAW As Single = CType(txtboxPAW.Text, Single)
            Dim fBase As Single = (CType(txtboxST2.Text, Single) - fPAW)

            If txtboxWP.Text <> "" Then
                txtboxWPmm.Text = CStr(fBase + (CType(txtboxWP.Text, Single) / 100) * fPAW)
            End If
            If txtboxCD.Text <> "" Then
                txtboxCDmm.Text = CStr(fBase + (CType(txtboxCD.Text, Single) / 100) * fPAW)
            End If
            If txtboxAD.Text <> "" Then
                txtboxADmm.Text = CStr(fBase + (CType(txtboxAD.Text, Single) / 100) * fPAW)
            End If
        End If

    End Sub

    ''' <summary>
    ''' QOBS = FT / 1000 × Area × 1,000,000, which is FT × Area × 1000, so FT 2 and Area 5 give
    ''' 10000. The box is cleared first and stays blank unless both inputs are set.
    ''' </summary>
    Private Sub UpdateQOBSValues()

        ' Derive the value for QOBS (Initial Observed Streamflow)
        txtboxQOBS.Text = ""
        If (txtboxFT.Text <> "") And _
                (txtboxArea.Text <> "") Then
            Dim fFT As Single = CType(txtboxFT.Text, Single)
            Dim fArea As Single = CType(txtboxArea.Text, Single)

            txtboxQOBS.Text = CStr(fFT / 1000 * fArea * 1000000)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Fills the catchment parameters from a SMWBM_InputParams object. QOBS is recomputed with the
    ''' same formula as UpdateQOBSValues and stored on the passed object as well as shown. ST2 is
    ''' copied from ST before the bar chart is refreshed.
    ''' </summary>
    Public Sub SetFormValues(ByRef objInputParams As SMWBM_InputParams)

        txtboxArea.Text = objInputParams.AreaUnits
        txtboxTL.Text = objInputParams.TL
        txtboxDIV.Text = objInputParams.DIV
        txtboxR.Text = objInputParams.R
        txtboxPI.Text = objInputParams.PI
        txtboxZmax.Text = objInputParams.Zmax
        txtboxZmin.Text = objInputParams.Zmin
        txtboxAI.Text = objInputParams.AI
        txtboxFT.Text = objInputParams.FT
        txtboxST.Text = objInputParams.ST
        txtboxSL.Text = objInputParams.SL
        txtboxPOW.Text = objInputParams.POW
        txtboxGL.Text = objInputParams.GL
        txtboxLAG.Text = objInputParams.LAG
        objInputParams.QOBS = objInputParams.FT / 1000 * objInputParams.AreaUnits * 1000000
        txtboxQOBS.Text = objInputParams.QOBS
        txtboxAACoEfficient.Text = objInputParams.AA
        txtboxBBCoEfficient.Text = objInputParams.BB

        ' Assigning the short names below raises txtboxFile_TextChanged, which checks them against
        ' strProjFolder rather than against this text box.
        txtboxProjFolder.Text = objInputParams.ProjectFolder
        ' Display the selected data filename without the full path in the form
        Dim strShortFilename As String = Strings.Right(objInputParams.RainFile, (objInputParams.RainFile.Length - InStrRev(objInputParams.RainFile, IO.Path.DirectorySeparatorChar)))
        ' Only the part after the last directory separator is shown. A name with none is shown
        ' whole, because InStrRev returns 0.
        txtboxRainFile.Text = strShortFilename
        ' The evaporation name is shortened the same way as the rainfall name above.
        strShortFilename = Strings.Right(objInputParams.EvapFile, (objInputParams.EvapFile.Length - InStrRev(objInputParams.EvapFile, IO.Path.DirectorySeparatorChar)))
        txtboxEvapFile.Text = strShortFilename

        txtboxST2.Text = txtboxST.Text

        UpdateBarChartValues()

    End Sub

    ''' <summary>
    ''' Fills the irrigation parameters from a SMWBM_IM_InputParams object, with blank season months
    ''' defaulting to Jan and Dec. This overload does not set ST2, so the deficit depths use
    ''' whatever ST2 already holds, such as the copy made by the catchment overload; ST is then set
    ''' back from ST2.
    ''' </summary>
    Public Sub SetFormValues(ByRef objInputParams As SMWBM_IM_InputParams)

        txtboxPAW.Text = objInputParams.PAW
        txtboxAD.Text = objInputParams.AD
        txtboxCD.Text = objInputParams.CD
        txtboxWP.Text = objInputParams.WP
        txtboxPAR.Text = objInputParams.PAR
        txtboxAppD.Text = objInputParams.AppD
        txtboxRT.Text = objInputParams.RT
        cbIrrStartMonth.Text = objInputParams.irrStart
        cbIrrEndMonth.Text = objInputParams.irrEnd

        If (cbIrrStartMonth.Text = "") Then
            cbIrrStartMonth.Text = "Jan"
        End If
        If (cbIrrEndMonth.Text = "") Then
            cbIrrEndMonth.Text = "Dec"
        End If

        txtboxKc.Text = objInputParams.Kc
        ' Equals is case-sensitive, so only a KcType of exactly FIX selects the fixed Kc; for
        ' example, fix selects monthly Kc.
        rbKc.Checked = objInputParams.KcType.Equals("FIX")
        rbMonthlyKc.Checked = Not rbKc.Checked

        UpdateDeficitValues()

        InitializeBarChart()

        SanityCheckOtherIMParams(False)

        txtboxST.Text = txtboxST2.Text

        txtboxEfficiencyFactor.Text = objInputParams.EFF

    End Sub


End Class
End Namespace
