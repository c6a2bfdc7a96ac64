Imports SMWBM.Common
Imports SMWBM_GUI.NorleNor.docSMWBMOutput

Namespace NorleNor
Public Class frmSetUnits
    Inherits System.Windows.Forms.Form
    Public Options As clsOutputOptions
#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Units As Utils.eUnits)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Units is used as the list index, so eUnits order must match the five items, and values
        ' outside 0 to 4 throw.
        cmboUnits.SelectedIndex = Units
        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
End Namespace
