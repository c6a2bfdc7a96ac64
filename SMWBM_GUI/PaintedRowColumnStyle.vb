' Two DataGrid text-column styles that recolour cells by row. PaintedRowColumnStyle gives row 0 a
' fixed background and takes each row's text colour from a list indexed by row number.
' PaintedEmptyRowColumnStyle fills the background of any row whose first column in the supplied
' DataTable is blank. Both only swap brushes before handing off to the base Paint, so text layout
' and alignment come from the base column.
Imports System
Imports System.Runtime.InteropServices
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Imports System.Collections
Public Class PaintedRowColumnStyle
    Inherits DataGridTextBoxColumn

    Private dt As New DataTable
    ''' <summary>
    ''' Holds one Color or Nothing per grid row; rows at or beyond its Count keep the grid's text
    ''' brush.
    ''' </summary>
    Private arrColors As ArrayList
    Private colFirstRow As Color

    Public Sub New(ByRef datatable As DataTable, ByVal colFirst As Color, ByRef arrcols As ArrayList)
        MyBase.New()
        dt = datatable
        colFirstRow = colFirst
        arrColors = arrcols
    End Sub
    'Dangerous ????? to use this in merged grid
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        If (rowNum = 0) Then
            backBrush = New SolidBrush(colFirstRow)
        End If

        If (rowNum < arrColors.Count) Then
            Dim col As Color
            Dim val As Object = arrColors.Item(rowNum)
            ' A Nothing entry becomes the default empty Color.
            If (val Is Nothing) Then col = New Color Else col = CType(val, Color)
            foreBrush = New SolidBrush(col)
        End If

        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        ' The brushes made above are released once the cell is painted.
        If (rowNum = 0) Then backBrush.Dispose()
        If (rowNum < arrColors.Count) Then foreBrush.Dispose()

    End Sub

End Class

Public Class PaintedEmptyRowColumnStyle
    Inherits DataGridTextBoxColumn
  
    Private dt As New DataTable
    Private col As Color

    Public Sub New(ByRef datatable As DataTable, ByVal colr As Color)
        MyBase.New()
        dt = datatable
        col = colr

    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        ' The table row is looked up by the grid's row number.
        If (dt.Rows.Item(rowNum).Item(0).ToString = "") Then
            backBrush = New SolidBrush(col)
        End If
        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)

    End Sub

End Class
