Imports SMWBM
Imports Microsoft.Win32
Imports System.Text

Public Class NRMLicence
    'nrmUtils class for accessing common NRM functions (IsDigit etc)
    Private nrmUtils As New nrmUtilsClass
    Enum ModelType
        Other = 0
        SMWBMv4 = 1
        SMWBM_IRRIv4 = 2
        FWMv1 = 3
    End Enum

    Private strLicRegKey As String
    Private strAdminEmailAddress As String
    Private strAdminEmailContact As String
    Private strProductKey As String
    Private LicError As LicenceError
    Private ProdCrunchingArray() As Byte = {&H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1}
    Private LicCrunchingArray() As Byte = {&H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1, &H1}
    Private dtExpiryDate As Date
    Public strLic As String 'Master licence key
    Private bIsValid As Boolean = False
    Private sModelType As ModelType
    Private nModelRevision As Integer

    Enum LicenceError As Integer
        AllOK = 0
        Corrupt = 1
        OutOfDate = 2
        WrongComputer = 3
        WrongModel = 4
        NotFound = 5
    End Enum

    Sub New(ByVal Type As ModelType, ByVal Rev As Integer)
        If sModelType > 16 Then sModelType = 16
        sModelType = Type
        If Rev > 16 Then Rev = 16 : ' Sanity check..we only use one character
        nModelRevision = Rev
        LicError = LicenceError.AllOK
    End Sub

    ' ********************************************
    ' * Check
    ' * This function is the main access function
    ' * used to test a licence key against the
    ' * current computer/date/time and model type
    ' * Can display a dialog if necessary.
    ' * Returns TRUE if licence is ok to proceed,
    ' * or FALSE if user wants to quit this app
    ' ********************************************
    Public Function Check() As Boolean
        Dim bCheckAgain As Boolean = True
        Dim lic As LicenceError
        SetAdmin()
        strProductKey = GenerateProductKey()
        strLic = RestoreLicenceFromRegistry()
        While bCheckAgain
            lic = CheckLicence()
            If lic = LicenceError.AllOK Then
                If System.DateTime.Compare(dtExpiryDate.AddMonths(-1), System.DateTime.Today) < 0 Then
                    ' time to start showing license expiry warnings
                    Dim tsTest As TimeSpan : tsTest = dtExpiryDate.Subtract(Date.Today)
                    MsgBox("Warning: Your licence is due to expire in " & tsTest.Days & " days.", MsgBoxStyle.Exclamation, "Licence Expiry Warning")
                End If
                bCheckAgain = False
                'we must have an OK licence, so save it to registry
                SaveLicenceToRegistry()
            Else
                Dim LicDlg As New NRMLicenceDlg(strAdminEmailContact, strAdminEmailAddress, strProductKey)
                LicDlg.SetLicence(lic)
                LicDlg.SetClsRef(Me)
                Dim dr As DialogResult : dr = LicDlg.ShowDialog()
                If dr <> DialogResult.OK Then
                    'stop looping, quit
                    bCheckAgain = False
                End If
            End If
        End While
        If lic = LicenceError.AllOK Then
            Return True
        Else
            Return False
        End If
    End Function

    ' ********************************************
    ' * SetAdmin
    ' * Returns admin details for display in
    ' * warning/info dialogs.
    ' ********************************************
    Public Sub SetAdmin()
        strLicRegKey = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX\\License"
        strAdminEmailContact = "Software Department (WELDAVIA)"
        strAdminEmailAddress = "software@weldavia.example"
    End Sub

    Private Function GenerateProductKey() As String

        Dim sProductKey As String
        Dim arrayBytes() As Byte

        'If I change the merging or crunching code here
        'it's vital that the change is made in the programs
        'that access the database too. 

        'convert string to byte array
        sProductKey = GenerateKeyString()
        ReDim arrayBytes(sProductKey.Length - 1)
        For X As Integer = 0 To sProductKey.Length - 1
            arrayBytes(X) = 0
        Next
        StrToByteArray(sProductKey, arrayBytes)
        'crunch the byte array
        sProductKey = CrunchBytes(arrayBytes, ProdCrunchingArray)
        Return sProductKey

    End Function

    Public Function GenerateLicence(ByRef strLicOut As String, ByVal strcomp As String, ByVal strdate As String, ByVal strmodel As String) As String

        Dim arrayBytes() As Byte

        'strcomp is string of length 5
        System.Diagnostics.Trace.Assert(strcomp.Length = 5)
        'strmodel is string of length 2
        System.Diagnostics.Trace.Assert(strmodel.Length = 2)
        'strdate is string of length 8
        strdate = strdate.Replace("/", "")
        System.Diagnostics.Trace.Assert(strdate.Length = 8)

        'join the three parts together in a licence key
        strLicOut = strcomp & strdate & strmodel

        ReDim arrayBytes(strLicOut.Length - 1)
        For X As Integer = 0 To strLicOut.Length - 1
            arrayBytes(X) = 0
        Next
        StrToByteArray(strLicOut, arrayBytes)
        Return CrunchBytes(arrayBytes, LicCrunchingArray)

    End Function

    Public Function CheckLicence() As LicenceError

        Dim strUnCrunchedLic As String = ""

        CheckLicence = LicenceError.AllOK

        If strLic = "" Then
            'flag lic file not found
            CheckLicence = LicenceError.NotFound
        ElseIf strLic.Length < 16 Then
            'too short
            CheckLicence = LicenceError.Corrupt
        End If

        Dim arrayBytes(strLic.Length - 1) As Byte
        For X As Integer = 0 To strLic.Length - 1
            arrayBytes(X) = 0
        Next

        'convert string to byte array
        If CheckLicence = LicenceError.AllOK Then StrToByteArray(strLic, arrayBytes)

        'uncrunch the byte array
        If CheckLicence = LicenceError.AllOK AndAlso UnCrunchBytes(arrayBytes, strUnCrunchedLic, LicCrunchingArray) = False Then
            'flag licence as corrupt if the licence is less than 16 bytes or if it fails the checksum
            'or contains any weird characters
            CheckLicence = LicenceError.Corrupt
        End If

        If CheckLicence = LicenceError.AllOK Then CheckLicence = BreakAndTestLicenceString(strUnCrunchedLic)

    End Function

    Public Function GetUncrunchedProdKeyStr(ByRef strCrunchedProdKey As String, ByRef strUncrunchedProdKey As String) As LicenceError

        Dim sCompName As String = ""
        Dim sDate As String = ""
        Dim sModel As String = ""

        GetUncrunchedProdKeyStr = LicenceError.AllOK

        If strCrunchedProdKey = "" Then
            'flag lic file not found
            GetUncrunchedProdKeyStr = LicenceError.NotFound
        ElseIf strCrunchedProdKey.Length < 16 Then
            'too short
            GetUncrunchedProdKeyStr = LicenceError.Corrupt
        End If

        Dim arrayBytes(strCrunchedProdKey.Length - 1) As Byte
        For X As Integer = 0 To strCrunchedProdKey.Length - 1
            arrayBytes(X) = 0
        Next

        'convert string to byte array
        If GetUncrunchedProdKeyStr = LicenceError.AllOK Then StrToByteArray(strCrunchedProdKey, arrayBytes)

        'uncrunch the byte array
        If GetUncrunchedProdKeyStr = LicenceError.AllOK AndAlso UnCrunchBytes(arrayBytes, strUncrunchedProdKey, ProdCrunchingArray) = False Then
            'flag licence as corrupt if the licence is less than 16 bytes or if it fails the checksum
            'or contains any weird characters
            GetUncrunchedProdKeyStr = LicenceError.Corrupt
        End If

        If GetUncrunchedProdKeyStr = LicenceError.AllOK Then
            BreakApartKeyString(strUncrunchedProdKey, sCompName, sDate, sModel)

            If sDate.Length <> 8 Then GetUncrunchedProdKeyStr = LicenceError.Corrupt
            For Each ch As Char In sDate
                If Not Char.IsDigit(ch) Then
                    GetUncrunchedProdKeyStr = LicenceError.Corrupt
                    Exit For
                End If
            Next
        End If

    End Function

    Private Function GenerateKeyString(Optional ByRef strComp As String = "", Optional ByRef strDate As String = "", Optional ByRef strModel As String = "") As String

        'Check the string to see if it is valid
        If strComp = "" Then strComp = System.Windows.Forms.SystemInformation.ComputerName
        For X As Integer = strComp.Length - 1 To 0 Step -1
            If Char.IsLetterOrDigit(strComp(strComp.Length - X - 1)) = False Then strComp = strComp.Remove(strComp.Length - X - 1, 1)
        Next
        'Now make the string a max of 5 characters
        Dim sComp As String
        If strComp.Length >= 3 Then
            sComp = New String(strComp.ToCharArray(0, 2)) & New String(strComp.ToCharArray(strComp.Length - 3, 3))
        Else
            sComp = strComp.PadLeft(5)
        End If
        System.Diagnostics.Trace.Assert(sComp.Length = 5)

        'strdate is string of length 8
        If strDate = "" Then strDate = System.DateTime.Today.ToString("ddMMyyyy")
        System.Diagnostics.Trace.Assert(strDate.Length = 8)

        ' Build MMModel descriptor string
        '(e.g. 1-1, 1-2, 2-1 ...
        '  1st number is model type: 1 = SMWBMv4
        '                            2 = SMWBM_IRRIv4
        '                            3 = FWMv1
        '  2nd number is model revision
        If strModel = "" Then strModel = Hex(sModelType) & Hex(nModelRevision)
        'strModel is hex string of length 2
        System.Diagnostics.Trace.Assert(strModel.Length = 2)

        'join the three parts together in a licence key
        Dim st As String : st = sComp & strDate & strModel
        System.Diagnostics.Trace.Assert(st.Length = 15)
        Return st

    End Function

    ' ********************************************
    ' * BreakAndTestLicenceString
    ' * INPUT   - Uncrunched string
    ' * OUTPUT  - LicenceError (e.g. Corrupt, OutOfDate,
    ' *           NotFound, WrongModel, WrongComputer,
    ' *           AllOK
    ' * PURPOSE - Takes an uncrunched license string
    ' *           and compares it to the current
    ' *           computer, date and model - the function
    ' *           returns a LicenceError value to indicate
    ' *           any problems, or zero if all checks OK
    ' * SIDE FX - May set dtExpiryDate if licence has
    ' *           the 'Infinite' expiry date code
    ' ********************************************
    Private Function BreakAndTestLicenceString(ByRef strLic As String) As LicenceError

        Dim sCheckComp As String = ""
        Dim sCompName As String = ""
        Dim sDate As String = ""
        Dim sModel As String = ""

        BreakAndTestLicenceString = LicenceError.AllOK

        'break apart string and extract information
        '
        BreakApartKeyString(strLic, sCheckComp, sDate, sModel)

        'check computer name
        sCompName = System.Windows.Forms.SystemInformation.ComputerName

        ' extract only the alphanumeric chars from computer name
        For X As Integer = sCompName.Length - 1 To 0 Step -1
            If Char.IsLetterOrDigit(sCompName(sCompName.Length - X - 1)) = False Then sCompName = sCompName.Remove(sCompName.Length - X - 1, 1)
        Next
        ' extract the first 2 characters and last 3 characters
        If sCompName.Length >= 3 Then
            sCompName = New String(sCompName.ToCharArray(0, 2)) & New String(sCompName.ToCharArray(sCompName.Length - 3, 3))
        Else
            sCompName = sCompName.PadLeft(5)
        End If
        If sCheckComp <> sCompName Then
            BreakAndTestLicenceString = LicenceError.WrongComputer
        End If

        'now we need to check the day is not towards the end of the 
        'valid key (unless it is infinite)
        'the expiry date has to be converted to UK for a valid (base ten) number
        'to be calculated ddmmyyyy
        If sDate.Length <> 8 Then
            BreakAndTestLicenceString = LicenceError.Corrupt
        ElseIf sDate.ToLower = "infinite" Then
            dtExpiryDate = CDate("1/1/3000")
        Else
            Dim sBreakDate As String = sDate
            sDate = sBreakDate.Substring(0, 2) & "/" & sBreakDate.Substring(2, 2) & "/" & sBreakDate.Substring(4, 4)
            dtExpiryDate = CDate(sDate)
            If System.DateTime.Compare(dtExpiryDate, System.DateTime.Today) < 0 Then
                BreakAndTestLicenceString = LicenceError.OutOfDate
            End If
        End If

        If BreakAndTestLicenceString = LicenceError.AllOK Then
            ' compare model and version
            '
            If sModel.Length < 1 Then
                BreakAndTestLicenceString = LicenceError.Corrupt
            Else
                If Hex(sModelType) <> sModel.Chars(0).ToString Then
                    BreakAndTestLicenceString = LicenceError.WrongModel
                End If
                nModelRevision = sModel.Chars(1).ToString
            End If
        End If

        Return BreakAndTestLicenceString
    End Function

    Public Sub BreakApartKeyString(ByRef strLic As String, ByRef strComp As String, ByRef strDate As String, ByRef strModel As String)
        'extract computer name, build date and model name
        If strLic.Length >= 5 Then
            strComp = strLic.Substring(0, 5)
        Else
            strComp = ""
        End If
        If strLic.Length >= 13 Then
            strDate = strLic.Substring(5, 8)
        Else
            strDate = ""
        End If
        If strLic.Length >= 15 Then
            strModel = strLic.Substring(13, 2)
        Else
            strModel = ""
        End If

    End Sub

    Private Sub StrToByteArray(ByRef strKey As String, ByRef arrayBytes() As Byte)
        'converts string of length 16 (the size of the dataarray)
        'into array of 16 bytes
        'Using the Encoding.ASCII.GetBytes because we know the license key is composed of ASCII only numbers and characters
        System.Diagnostics.Trace.Assert(strKey.Length = arrayBytes.GetLength(0))
        arrayBytes = Encoding.ASCII.GetBytes(strKey.ToCharArray(), 0, strKey.Length)
    End Sub

    Private Function CrunchBytes(ByRef byteArrayIn() As Byte, ByRef CrunchingArray() As Byte) As String
        'compresses the array of 16 bytes into 15,
        'adding a byte containing the value of the
        'sum of the other bytes
        'then bit twiddles each byte so  
        'that it represents an alphanumeric ascii char

        Dim sKey As String
        Dim bCrunchedProdString(15) As Byte
        Dim byTemp As Byte
        Dim byTemp2 As Byte
        Dim iByte As Integer

        'for each byte in array
        For iByte = 0 To 14
            'add the crunching value
            byTemp = SafeByteAddition(byteArrayIn(iByte), CrunchingArray(iByte))
            'we want the result to be a letter or number 
            'if it isn't increment the value 
            'until it is 
            While nrmUtils.IsByteLetterOrDigit(byTemp) = False
                byTemp = SafeByteAddition(byTemp, CrunchingArray(iByte))
            End While
            'this char is allowable so add to return string
            bCrunchedProdString(iByte) = byTemp
        Next
        'now we need to add the checksum byte as the 16th byte
        'get the total of the other characters
        byTemp = 0
        For iByte = 0 To 14
            'this is a checksum, so the total wraps
            'if it is above 255
            byTemp = SafeByteAddition(byTemp, bCrunchedProdString(iByte))
        Next
        'make the checksum value fit alphanumeric
        While nrmUtils.IsByteLetterOrDigit(byTemp) = False
            byTemp = SafeByteAddition(byTemp, CrunchingArray(15))
        End While
        bCrunchedProdString(15) = byTemp

        'byte array as text for debug
        Dim strLine As String = "Crunched product bytes are: "
        For Each by In bCrunchedProdString
            strLine += by & " "
        Next


        'convert back to string 
        sKey = Encoding.ASCII.GetString(bCrunchedProdString)
        System.Diagnostics.Trace.Assert(sKey.Length = 16)
        'check all chars are alphanumeric
        For Each ch As Char In sKey
            System.Diagnostics.Trace.Assert(Char.IsLetterOrDigit(ch))
        Next

        Return sKey

    End Function

    Private Function UnCrunchBytes(ByRef byteArrayIn() As Byte, ByRef strUnCrunchedKey As String, ByRef CrunchingArray() As Byte) As Boolean

        'uncompresses the array of 16 bytes into 15 bytes,
        'testing the byte containing the value of the
        'sum of the other bytes
        'then reverses the bit twiddling of each byte so  
        'that it represents an numeric byte value in the 
        'array

        Dim byTotal As Byte
        Dim byTemp As Byte
        Dim iByte As Integer
        Dim byUnCrunched(14) As Byte

        'byte array as text for debug
        Dim strLine As String = "Crunched product bytes are: "
        For Each by In byteArrayIn
            strLine += by & " "
        Next

        'get the checksum total
        byTotal = 0
        For iByte = 0 To 14
            'add each byte to the total
            byTotal = SafeByteAddition(byTotal, byteArrayIn(iByte))
        Next

        'make the checksum value fit alphanumeric
        While nrmUtils.IsByteLetterOrDigit(byTotal) = False
            byTotal = SafeByteAddition(byTotal, CrunchingArray(15))
        End While
        'check this against the byte at position 15
        If byTotal <> byteArrayIn(15) Then
            'checksum failed, return false
            Return False
        End If
        For iByte = 0 To 14
            'takaway the crunching value
            byTemp = SafeByteSubtraction(byteArrayIn(iByte), CrunchingArray(iByte))

            'we want the result to be a letter or number 
            ' if it ends up as another character, 
            'decrement the value until it is acceptable
            While nrmUtils.IsByteLetterOrDigit(byTemp) = False
                byTemp = SafeByteSubtraction(byTemp, CrunchingArray(iByte))
            End While
            'this char is allowable so add to uncrunched array
            byUnCrunched(iByte) = byTemp
        Next

        'convert uncrunched array to string
        strUnCrunchedKey = Encoding.ASCII.GetString(byUnCrunched)

        'byte array as text for debugging
        strLine = "Uncrunched product bytes are: "
        For Each by In byUnCrunched
            strLine += by & " "
        Next


        System.Diagnostics.Trace.Assert(strUnCrunchedKey.Length = 15)
        For Each ch As Char In strUnCrunchedKey
            If Char.IsLetterOrDigit(ch) = False Then Return False
        Next
        Return True

    End Function

    Public Function GetModelAndRevText(strModelAndRev As String) As String

        ' convert 2-character model and version code into a string
        '
        Dim iModelType As Integer
        Dim iModelRev As Integer

        GetModelAndRevText = "Unknown"

        If strModelAndRev.Length > 0 Then
            iModelType = Val("&H" & strModelAndRev.Chars(0))
            Select Case iModelType
                Case ModelType.SMWBMv4 : GetModelAndRevText = "SMWBMv4"
                Case ModelType.SMWBM_IRRIv4 : GetModelAndRevText = "SMWBM_IRRIv4"
                Case ModelType.FWMv1 : GetModelAndRevText = "FWMv1"
                Case Else : GetModelAndRevText = "Unknown Model"
            End Select
            If strModelAndRev.Length > 1 Then
                iModelRev = Val("&H" & strModelAndRev.Chars(1))
                GetModelAndRevText &= " Rev" & iModelRev
            End If
        End If

    End Function

    Private Function SafeByteAddition(ByVal by1 As Byte, ByVal by2 As Byte) As Byte

        'adds two bytes together, but if the value is
        'bigger than 255, it subtracts 256 from the 
        'result totalke a byte(like a second vector
        'value)
        Dim intTmp As Integer
        intTmp = CInt(by1) + by2
        If intTmp > 255 Then
            SafeByteAddition = intTmp - 256
        Else
            SafeByteAddition = intTmp
        End If

    End Function

    Private Function SafeByteSubtraction(ByVal by1 As Byte, ByVal by2 As Byte) As Byte

        'subtracts by2 from by1, but when the result is below  
        'zero it adds 256 to the result to make it a positive
        'number(like a second vector value)

        Dim intTmp As Integer
        intTmp = CInt(by1) - by2
        If intTmp < 0 Then
            SafeByteSubtraction = intTmp + 256
        Else
            SafeByteSubtraction = intTmp
        End If

    End Function

    Public Function RestoreLicenceFromRegistry() As String
        ' Open key if it exists

        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(strLicRegKey)

        If key Is Nothing Then
            Return ""
        Else
            Return key.GetValue("License", "")
        End If

    End Function

    Public Sub SaveLicenceToRegistry()
        ' Register this launch:
        Dim key As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey(strLicRegKey, True)

        ' The previous call succeeds only if the key exists; if key hasn't already been created, then create it:
        If key Is Nothing Then key = Registry.CurrentUser.CreateSubKey(strLicRegKey)

        If Not key Is Nothing Then
            key.SetValue("License", strLic)
        End If

    End Sub

    Public Function GetRev() As Integer
        Return nModelRevision
    End Function

End Class
