' Small independent helpers for the GUI: number and string tidying, saving and restoring a form's
' position and size under a HKEY_CURRENT_USER subkey, and handing mailto and web addresses to the
' shell. The members share no state; the registry pair only needs the same key path so restore
' reads what save wrote.
Option Explicit On

Imports Microsoft.Win32

Friend Class nrmUtilsClass

    ''' <summary>
    ''' Running maximum: MaxValue only ever rises, so 3, then 7, then 5 leaves 7.
    ''' </summary>
    Sub UpdateMaxValue(ByVal NewValue As Single, ByRef MaxValue As Single)
        If (NewValue > MaxValue) Then
            MaxValue = NewValue
        End If

    End Sub
    ''' <summary>
    ''' ASCII 0-9 (48-57), A-Z (65-90) and a-z (97-122); every other byte returns False.
    ''' </summary>
    Public Function IsByteLetterOrDigit(ByVal by As Byte) As Boolean
        If by >= 48 And by <= 57 Then
            Return True
        ElseIf by >= 65 And by <= 90 Then
            Return True
        ElseIf by >= 97 And by <= 122 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub SaveFrmPosToRegistry(ByRef frm As System.Windows.Forms.Form, ByRef keyValue As String)
        Dim regSoftwareKey As RegistryKey

        regSoftwareKey = Registry.CurrentUser.OpenSubKey(keyValue, True)

        ' Opening for write gives Nothing when the key is absent, so it is created on first save.
        If regSoftwareKey Is Nothing Then regSoftwareKey = Registry.CurrentUser.CreateSubKey(keyValue)

        If Not (regSoftwareKey Is Nothing) Then
            regSoftwareKey.SetValue("WinPosX", frm.Location.X)
            regSoftwareKey.SetValue("WinPosY", frm.Location.Y)
            regSoftwareKey.SetValue("WinWidth", frm.Width)
            regSoftwareKey.SetValue("WinHeight", frm.Height)
            regSoftwareKey.Close()
        End If
    End Sub


    Public Function RestoreFrmPosFromRegistry(ByRef frm As System.Windows.Forms.Form, ByRef keyValue As String) As Boolean
        Dim regSoftwareKey As RegistryKey
        Dim formPosition As Point

        regSoftwareKey = Registry.CurrentUser.OpenSubKey(keyValue, False)

        If regSoftwareKey Is Nothing Then
            RestoreFrmPosFromRegistry = False
            Return False
        Else
            ' Missing position values default to 0; missing size values keep the form's current
            ' size.
            formPosition.X = regSoftwareKey.GetValue("WinPosX", 0)
            formPosition.Y = regSoftwareKey.GetValue("WinPosY", 0)
            frm.Location = formPosition
            frm.Width = regSoftwareKey.GetValue("WinWidth", frm.Width)
            frm.Height = regSoftwareKey.GetValue("WinHeight", frm.Height)
            regSoftwareKey.Close()
            RestoreFrmPosFromRegistry = True
            Return True
        End If
    End Function

    ''' <summary>
    ''' Post-increment: returns the old value and advances index, so calls from 0 yield 0, 1, 2.
    ''' </summary>
    Function incr(ByRef index As Byte) As Byte
        index = index + 1
        Return index - 1
    End Function

    ''' <summary>
    ''' Strips at most one leading and one trailing quote after trimming; str is ByRef, so the
    ''' caller's variable changes too. A lone quote becomes empty, which the length check guards.
    ''' </summary>
    Function TrimAndRemoveQuotes(ByRef str As String) As String
        str = Trim(str)
        If str.Length = 0 Then
            Return str
        End If
        If (str.Chars(0) = """"c) Then
            str = str.Remove(0, 1)
        End If
        If (str.Length > 0) Then
            If (str.Chars(str.Length - 1) = """"c) Then
                str = str.Remove(str.Length - 1, 1)
            End If
        End If
        Return str
    End Function

    ''' <summary>
    ''' Returns the fractional part and passes the whole part back through nQuotient; 7 / 2 gives
    ''' nQuotient 3 and returns 0.5. Any negative input returns -1 and leaves nQuotient untouched.
    ''' </summary>
    Function mthDivRevSng(ByVal sngDividend As Single, ByVal nDivisor As Integer, ByRef nQuotient As Integer) As Single
        'Like QBs DivRev
        Dim sngQuotient As Single


        If sngDividend < 0 Or nDivisor < 0 Or nQuotient < 0 Then
            mthDivRevSng = -1
            Return -1
        End If

        sngQuotient = sngDividend / nDivisor
        nQuotient = Math.Floor(sngQuotient)
        mthDivRevSng = sngQuotient - nQuotient
        Return mthDivRevSng
    End Function

    Public Function OpenEmail(ByVal strEmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean
        'Couldn't get ShellExecute API working in 64-bit Windows 7, so decided to open emails using Shell command instead

        Dim emailOK As Boolean = True
        Dim cmd As String = strEmailAddress

        ' The check is case-insensitive, so a MAILTO: prefix is not added twice.
        If LCase(Left(cmd, 7)) <> "mailto:" Then cmd = "mailto:" & cmd
        If Subject <> "" Then cmd &= "?subject=" & Uri.EscapeDataString(Subject)
        If Body <> "" Then
            ' The body joins with ? when no subject started the query, otherwise with &.
            cmd &= IIf(Subject = "", "?", "&")
            cmd &= "body=" & Uri.EscapeDataString(Body)
            'vbLf is a line break - hasn't worked in email as yet
        End If

        Try
            ' Any exception from Process.Start yields False instead of propagating.
            System.Diagnostics.Process.Start(cmd) 'OK to open default browser

        Catch
            emailOK = False
        End Try
        Return emailOK

    End Function

    Public Function OpenWebsite(ByVal strWebsite As String) As Boolean
        'Couldn't get ShellExecute API working in 64-bit Windows 7, so decided to open website using Shell command instead
        Dim websiteOK As Boolean = True
        Dim cmd As String = strWebsite

        ' Addresses already starting with http in any case pass unchanged.
        If LCase(Left(cmd, 4)) <> "http" Then cmd = "https://" & cmd


        Try
            System.Diagnostics.Process.Start(cmd) 'OK to open default browser

        Catch
            websiteOK = False
        End Try
        Return websiteOK
    End Function

End Class
