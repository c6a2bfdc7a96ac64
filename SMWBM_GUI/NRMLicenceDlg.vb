''' <summary>
''' Dialog that collects a 16-character licence code typed into four four-character boxes and hands
''' the joined code to the caller's NRMLicence object on OK. The caller constructs it with the
''' contact label, contact e-mail and product key, then calls SetLicence to pick the intro message
''' shown on load and SetClsRef to supply the object that receives the code. Key-press handlers cap
''' each box at four characters and move focus forward, and pasting a whole code into the first box
''' spreads it over all four. The link label and the e-mail button both open a licence-request
''' e-mail carrying the product key.
''' </summary>
Public Class NRMLicenceDlg

    ''' <summary>
    ''' Used only by CreateEmail to open the request e-mail.
    ''' </summary>
    Private nrmUtils As New nrmUtilsClass
    ''' <summary>
    ''' Chooses the intro text in dlg_Load and is set through SetLicence before the form is shown.
    ''' </summary>
    Dim sLicErr As NRMLicence.LicenceError
    Private clsLic As NRMLicence

    Dim strContactLabel As String
    Dim strContactEmail As String
    Dim strProductKey As String

    ''' <summary>
    ''' The three values are only copied into fields here, for use when the form loads and when an
    ''' e-mail is created, so the ByRef arguments are never written back.
    ''' </summary>
    Public Sub New(ByRef strContact As String, ByRef strEmail As String, ByRef strProdKey As String)
        MyBase.New()

        strContactLabel = strContact
        strContactEmail = strEmail
        strProductKey = strProdKey

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub SetLicence(ByVal licerr As NRMLicence.LicenceError)
        sLicErr = licerr
    End Sub

    ''' <summary>
    ''' Must be called before OK is clicked, because btnOk_Click writes the entered code into this
    ''' object.
    ''' </summary>
    Public Sub SetClsRef(ByRef cls As NRMLicence)
        clsLic = cls
    End Sub

    Private Sub dlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lnklblContact.Text = strContactLabel
        txtboxProductKey.Text = strProductKey

        ' AllOK raises an assertion failure because the dialog is expected only when there is a
        ' licence problem. A value not listed here leaves the designer's intro text unchanged.
        Select Case sLicErr
            Case NRMLicence.LicenceError.AllOK
                Trace.Assert(False)

            Case NRMLicence.LicenceError.Corrupt
                lblIntroText.Text = "The last licence entered was either incomplete or corrupt.  Check your licence carefully and re-enter your 16 digit/letter licence code now:"

            Case NRMLicence.LicenceError.NotFound
                lblIntroText.Text = "Welcome to WELDAVIA's Soil Moisture Water Balance Model (SMWBM) Irrigation.  Please enter your 16 digit/letter licence code now:"

            Case NRMLicence.LicenceError.OutOfDate
                lblIntroText.Text = "Your licence has expired.  Please enter an updated 16 digit/letter licence code now."

            Case NRMLicence.LicenceError.WrongComputer
                lblIntroText.Text = "The licence you have entered was not recognised for this computer.  Please re-enter a valid 16 digit/letter licence code now:"

            Case NRMLicence.LicenceError.WrongModel
                lblIntroText.Text = "The licence you have entered was recognised as being for a different model.  Please re-enter a 16 digit/letter licence for WELDAVIA's Soil Moisture Water Balance Model:"
        End Select

        ' Focus starts in the first code box so that typing or pasting begins there.
        txtboxLicence1.Select()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblContact.LinkClicked
        CreateEmail()
    End Sub


    ''' <summary>
    ''' KeyPress runs before the character is inserted, so Text holds only the earlier characters. A
    ''' printable key on a box that already holds four or more characters is dropped after the text
    ''' is trimmed to four. From three characters on, focus moves to the second box. Control keys
    ''' such as Backspace pass through untouched.
    ''' </summary>
    Private Sub txtboxLicence1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtboxLicence1.KeyPress
        Dim tb As TextBox = sender

        If Char.IsControl(e.KeyChar) = False Then
            If tb.Text.Length > 3 Then
                tb.Text = tb.Text.Substring(0, 4)
                e.Handled = True
            End If

            If tb.Text.Length >= 3 Then
                Me.txtboxLicence2.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the first box, except that focus moves to the third box.
    ''' </summary>
    Private Sub txtboxLicence2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtboxLicence2.KeyPress
        Dim tb As TextBox = sender

        If Char.IsControl(e.KeyChar) = False Then
            If tb.Text.Length > 3 Then
                tb.Text = tb.Text.Substring(0, 4)
                e.Handled = True
            End If

            If tb.Text.Length >= 3 Then
                Me.txtboxLicence3.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the first box, except that focus moves to the fourth box.
    ''' </summary>
    Private Sub txtboxLicence3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtboxLicence3.KeyPress
        Dim tb As TextBox = sender

        If Char.IsControl(e.KeyChar) = False Then
            If tb.Text.Length > 3 Then
                tb.Text = tb.Text.Substring(0, 4)
                e.Handled = True
            End If

            If tb.Text.Length >= 3 Then
                Me.txtboxLicence4.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The last box has no next box, so it only trims to four characters and swallows further
    ''' printable keys once four are present.
    ''' </summary>
    Private Sub txtboxLicence4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtboxLicence4.KeyPress
        Dim tb As TextBox = sender

        If Char.IsControl(e.KeyChar) = False Then
            If tb.Text.Length > 3 Then
                tb.Text = tb.Text.Substring(0, 4)
            End If

            If tb.Text.Length >= 4 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a full code pasted into the first box, so "ABCD1234EFGH5678" becomes ABCD, 1234,
    ''' EFGH and 5678. Setting Text here raises this event again with four characters, which matches
    ''' neither branch and stops the repetition. Any other length over four keeps only the first
    ''' four characters.
    ''' </summary>
    Private Sub txtboxLicence1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtboxLicence1.TextChanged
        Dim str As String = Me.txtboxLicence1.Text

        If str.Length = 16 Then
            Me.txtboxLicence1.Text = str.Substring(0, 4)
            Me.txtboxLicence2.Text = str.Substring(4, 4)
            Me.txtboxLicence3.Text = str.Substring(8, 4)
            Me.txtboxLicence4.Text = str.Substring(12, 4)
        ElseIf str.Length > 4 Then
            Me.txtboxLicence1.Text = str.Substring(0, 4)
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The code is the four boxes joined in order with no separators, e.g. "ABCD" & "1234" &
        ' "EFGH" & "5678" gives "ABCD1234EFGH5678".
        clsLic.strLic = Me.txtboxLicence1.Text & Me.txtboxLicence2.Text & _
                        Me.txtboxLicence3.Text & Me.txtboxLicence4.Text
    End Sub

    Private Sub btnCreateEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateEmail.Click
        CreateEmail()
    End Sub

    ''' <summary>
    ''' With no Product ID, the user can confirm to send a trial request whose ID is the word TRIAL,
    ''' and cancelling sends nothing. Otherwise the typed ID is used.
    ''' </summary>
    Sub CreateEmail()
        Dim strSubject As String
        Dim strBody As String

        If txtboxProdID.Text = "" Then
            If MessageBox.Show("Please input your Product ID sent by software@modelvendor.example." + ControlChars.Cr + ControlChars.Cr + _
                               "If you don't have one, do you want to it right now?" + ControlChars.Cr + _
                               "Click " + Chr(34) + "OK" + Chr(34) + " to request a 180-days trial license directly.", "Create Mail", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then

                strSubject = "Request for new/updated SMWBM Irrigation license"
                ' %0A is the percent-encoded line feed that separates the body lines.
                strBody = "The product ID is: TRIAL" & "%0A"
                strBody = strBody & "The product key generated for this computer is:  " & Me.strProductKey & "%0A"
                strBody = strBody & "<write the rest of your message below>" & "%0A%0A"
                nrmUtils.OpenEmail(strContactEmail, strSubject, strBody)
            End If
        Else
            strSubject = "Request for new/updated SMWBM Irrigation license"
            strBody = "The product ID is: " & txtboxProdID.Text & "%0A"
            strBody = strBody & "The product key generated for this computer is:  " & Me.strProductKey & "%0A"
            strBody = strBody & "<write the rest of your message below>" & "%0A%0A"
            nrmUtils.OpenEmail(strContactEmail, strSubject, strBody)
        End If

    End Sub

End Class
