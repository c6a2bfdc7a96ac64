' Lists the twelve monthly Kc values from the document's input parameters in a grid, one row per
' month, and writes the edited column back when Apply is clicked.
Imports SMWBM_GUI.NorleNor

Public Class frmKcMonthly
    Dim MainDoc As docSMWBMMain
    Dim MainWin As MainWindow

    Sub New(ByVal Doc As docSMWBMMain, ByVal Parent As MainWindow)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MainDoc = Doc
        MainWin = Parent
    End Sub

    Private Sub frmKcMonthly_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvKcMonthly.Rows.Clear()
        ' Row i is month i+1, so the grid's row order must stay aligned with KcMonthly for Apply
        ' to write each value back to the right month.
        For i = 0 To 11
            dgvKcMonthly.Rows.Add(MonthName(i + 1), MainDoc.objSWMWBM_IM_InputParams.KcMonthly(i))
        Next
    End Sub

    Private Sub btApply_Click(sender As Object, e As EventArgs) Handles btApply.Click
        For i = 0 To 11
            MainDoc.objSWMWBM_IM_InputParams.KcMonthly(i) = CStr(dgvKcMonthly.Rows(i).Cells("Kc").Value)
        Next
    End Sub


    Private Sub dgvKcMonthly_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvKcMonthly.CellValidating
        Dim sngVal As Single
        Try
            ' Column 0 holds the month name, so only later columns are checked; if CSng fails, the
            ' edit is cancelled and focus stays in the cell.
            If e.ColumnIndex > 0 Then sngVal = CSng(e.FormattedValue)
        Catch ex As Exception
            MsgBox("Input value invalid!", MsgBoxStyle.Exclamation, "Error")
            e.Cancel = True
        End Try
    End Sub
End Class
