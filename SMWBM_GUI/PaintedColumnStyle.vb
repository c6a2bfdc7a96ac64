' Paints each cell of a DataGrid text column on one fixed background colour given at construction,
' in place of the brush the grid supplies.
Imports System
Imports System.Drawing
Imports System.Windows.Forms


Public Class PaintedColumnStyle
    Inherits DataGridTextBoxColumn
    Private backcolor As Color = New Color

    Public Sub New(ByRef col As Color)
        MyBase.New()
        backcolor = col
    End Sub


    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        ' A new brush is made per call and disposed after the base paint; the grid's own brush is
        ' left alone.
        backBrush = New SolidBrush(backcolor)
        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        backBrush.Dispose()

    End Sub

End Class
