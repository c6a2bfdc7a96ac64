Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the windows that the program shows modally (message boxes, file dialogs, its own
''' dialogs), from a timer on the test's own thread, whose message loop the modal window runs.
''' Message boxes are answered from MessageAnswers (else OK, No or Cancel, whichever it has), file
''' dialogs from FileNames (else cancelled), other dialogs by the next action in DialogActions.
''' </summary>
Friend Class ModalAnswers
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly MessageAnswers As New Queue(Of DialogResult)
    Public ReadOnly FileNames As New Queue(Of String)
    Public ReadOnly DialogActions As New Queue(Of Action(Of Form))

    Private WithEvents tmrPoll As New Timer With {.Interval = 50}
    Private ReadOnly lstAnswered As New List(Of Form)
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        tmrPoll.Start()
    End Sub

    Private Sub tmrPoll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrPoll.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.Modal AndAlso frm.Visible AndAlso Not lstAnswered.Contains(frm) Then
                lstAnswered.Add(frm)
                Answer(frm)
            End If
        Next
    End Sub

    Private Sub Answer(ByVal frm As Form)
        Dim tForm As Type = frm.GetType()
        If tForm.Name = "MessageBoxForm" Then
            Messages.Add(CStr(tForm.GetField("msgbox_text", Flags).GetValue(frm)))
            Dim eButtons As MessageBoxButtons = CType(tForm.GetField("msgbox_buttons", Flags).GetValue(frm), MessageBoxButtons)
            If MessageAnswers.Count > 0 Then
                frm.DialogResult = MessageAnswers.Dequeue()
            ElseIf eButtons = MessageBoxButtons.YesNo Or eButtons = MessageBoxButtons.YesNoCancel Then
                frm.DialogResult = DialogResult.No
            ElseIf eButtons = MessageBoxButtons.OK Then
                frm.DialogResult = DialogResult.OK
            Else
                frm.DialogResult = DialogResult.Cancel
            End If
        ElseIf tForm.FullName = "System.Windows.Forms.CommonDialog+DialogForm" Then
            Dim dlg As Object = tForm.GetField("owner", Flags).GetValue(frm)
            If TypeOf dlg Is FileDialog AndAlso FileNames.Count > 0 Then
                CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dlg), ComboBox).Text = FileNames.Dequeue()
                CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(dlg), Button).PerformClick()
            Else
                frm.DialogResult = DialogResult.Cancel
            End If
        ElseIf DialogActions.Count > 0 Then
            frm.BeginInvoke(DialogActions.Dequeue(), frm)
        End If
    End Sub

    ''' <summary>
    ''' Clicks a control of a window that is made but not shown, where PerformClick does nothing.
    ''' </summary>
    Public Shared Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Flags).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>Types text into a box of a window that is not shown, then leaves the box.</summary>
    Public Shared Sub Enter(ByVal txtbox As TextBox, ByVal strText As String)
        txtbox.Text = strText
        GetType(Control).GetMethod("OnLeave", Flags).Invoke(txtbox, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs the message loop until bDone is true or the time is up.</summary>
    Public Shared Function WaitFor(ByVal bDone As Func(Of Boolean), Optional ByVal nSeconds As Integer = 60) As Boolean
        Dim dtEnd As Date = Date.Now.AddSeconds(nSeconds)
        Do Until bDone()
            If Date.Now > dtEnd Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrPoll.Stop()
        tmrPoll.Dispose()
    End Sub
End Class
