Imports System.ComponentModel
Imports SMWBM
Imports SMWBM.Common

Namespace NorleNor

Partial Public Class frmSMWBMInput
    Inherits System.Windows.Forms.Form

    Dim bIntialized As Boolean = False
    Dim bIgnoreTextChange As Boolean = False  'Set when need to programatically change the text box value.
    ''' <summary>
    ''' Field initializers run before the constructor body, so these two files exist before MainDoc
    ''' or MainWin is assigned.
    ''' </summary>
    Dim RainFile As New clsDataFile("tempRainfall", clsDataFile.FileDataType.Rain)
    Dim EvapFile As New clsDataFile("tempEvapFile", clsDataFile.FileDataType.Evap)

    ''' <summary>
    ''' Parent must be a form with IsMdiContainer set, because assigning MdiParent to any other form
    ''' throws ArgumentException.
    ''' </summary>
    Public Sub New(ByVal Doc As docSMWBMMain, ByVal Parent As MainWindow)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.MainDoc = Doc
        Me.MdiParent = Parent
        MainWin = Parent
        ' This must follow InitializeComponent, which creates HelpProvider1; before that call the
        ' field is Nothing.
        Me.HelpProvider1.HelpNamespace = MainWindow.strHelpPath
    End Sub

    ''' <summary>
    ''' components holds designer components that are not child controls; they are released only on
    ''' the disposing path.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This always runs, even when disposing is False, so the base form can release its
        ' controls and window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
