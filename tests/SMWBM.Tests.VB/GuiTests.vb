Imports System.Windows.Forms
Imports SMWBM_GUI.NorleNor
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The GUI, made the way the program makes it: New MainWindow() builds the document and its
''' windows; the licence check runs in Load, which fires only when the main window is shown.
''' </summary>
Public Class GuiTests

    <Fact>
    Public Sub MainWindowMakesItsDocumentWithTheInputRunAndTimeSeriesWindows()
        Using objAnswers As New ModalAnswers
            Using frmMain As New MainWindow
                Dim doc As docSMWBMMain = GetDocument(frmMain)
                Assert.NotNull(doc)
                Assert.Same(frmMain, doc.frmInput.MdiParent)
                Assert.Same(frmMain, doc.frmRun.MdiParent)
                Dim frmTS As Form = doc.docOutput.GetForm(docSMWBMMain.FormType.TimeSeries)
                Assert.IsType(Of frmTimeSeriesGraph)(frmTS)
                Assert.Same(frmMain, frmTS.MdiParent)
                Assert.False(frmMain.Visible)
            End Using
        End Using
    End Sub

    Friend Shared Function GetDocument(ByVal frmMain As MainWindow) As docSMWBMMain
        Return CType(GetType(MainWindow).GetField("docSMWBM", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), docSMWBMMain)
    End Function

End Class
