Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Sets the height of one row of a DataGrid, which has no public member for it. The grid keeps its
''' rows in a list returned by its non-public get_DataGridRows (Mono and .NET alike), and each row
''' there has a Height; setting it moves the rows below.
''' </summary>
Public Class DataGridRowHeightSetter
    Private dgGrid As DataGrid
    Private miGetRows As MethodInfo

    Public Sub New(ByVal dg As DataGrid)
        dgGrid = dg
        miGetRows = GetType(DataGrid).GetMethod("get_DataGridRows", BindingFlags.NonPublic Or BindingFlags.Instance)
    End Sub

    Default Public WriteOnly Property RowHeight(ByVal nRow As Integer) As Integer
        Set(ByVal Value As Integer)
            Dim objRow As Object = CType(miGetRows.Invoke(dgGrid, Nothing), Array).GetValue(nRow)
            objRow.GetType().GetProperty("Height", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objRow, Value, Nothing)
        End Set
    End Property
End Class
