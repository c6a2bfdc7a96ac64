Namespace NorleNor
Partial Class frmSMWBMInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declares the labels, text boxes and group boxes of a Windows Forms input form as Friend
    ''' WithEvents fields of the form class. WithEvents lets the class's methods subscribe to a
    ''' control's events through Handles clauses bound to these field names. Because each field is
    ''' Friend, other code in the same assembly can also reach the controls, for example to read or
    ''' set a box's Text.
    ''' </summary>
    Friend WithEvents lblP10 As System.Windows.Forms.Label
    Friend WithEvents txtboxArea As System.Windows.Forms.TextBox
    Friend WithEvents txtboxST As System.Windows.Forms.TextBox
    Friend WithEvents txtboxFT As System.Windows.Forms.TextBox
    Friend WithEvents txtboxZmax As System.Windows.Forms.TextBox
    Friend WithEvents txtboxPI As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Assigning a new instance to a WithEvents field such as this group box detaches any
    ''' Handles-bound handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents grpboxSecondary As System.Windows.Forms.GroupBox
    Friend WithEvents lblS1 As System.Windows.Forms.Label
    Friend WithEvents lblS2 As System.Windows.Forms.Label
    Friend WithEvents lblS3 As System.Windows.Forms.Label
    Friend WithEvents lblS4 As System.Windows.Forms.Label
    Friend WithEvents lblS5 As System.Windows.Forms.Label
    Friend WithEvents lblS6 As System.Windows.Forms.Label
    Friend WithEvents lblS7 As System.Windows.Forms.Label
    Friend WithEvents lblS8 As System.Windows.Forms.Label
    Friend WithEvents lblS9 As System.Windows.Forms.Label
    Friend WithEvents lblS10 As System.Windows.Forms.Label
    Friend WithEvents lblS11 As System.Windows.Forms.Label
    Friend WithEvents lblS12 As System.Windows.Forms.Label
    Friend WithEvents lblS13 As System.Windows.Forms.Label
    Friend WithEvents lblS14 As System.Windows.Forms.Label
    Friend WithEvents lblS15 As System.Windows.Forms.Label
    Friend WithEvents lblS16 As System.Windows.Forms.Label
    Friend WithEvents lblS17 As System.Windows.Forms.Label
    Friend WithEvents lblS18 As System.Windows.Forms.Label
    Friend WithEvents lblS19 As System.Windows.Forms.Label
    Friend WithEvents lblS20 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each text box field stays Nothing until an instance is assigned to it, so reading its Text
    ''' before that throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents txtboxQOBS As System.Windows.Forms.TextBox
    Friend WithEvents txtboxLAG As System.Windows.Forms.TextBox
    Friend WithEvents txtboxGL As System.Windows.Forms.TextBox
    Friend WithEvents txtboxZmin As System.Windows.Forms.TextBox
    Friend WithEvents txtboxAI As System.Windows.Forms.TextBox
    Friend WithEvents txtboxSL As System.Windows.Forms.TextBox
    Friend WithEvents txtboxPOW As System.Windows.Forms.TextBox
    Friend WithEvents txtboxTL As System.Windows.Forms.TextBox
    Friend WithEvents txtboxDIV As System.Windows.Forms.TextBox
    Friend WithEvents txtboxR As System.Windows.Forms.TextBox
    ''' <summary>
    ''' GroupBox1 and Label1 through Label6 keep their generic names. Renaming any field breaks
    ''' every Handles clause and reference that uses the old name.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Friend access lets any code in this assembly read or replace these boxes directly, not only
    ''' this form's own methods.
    ''' </summary>
    Friend WithEvents txtboxAppD As System.Windows.Forms.TextBox
    Friend WithEvents txtboxPAR As System.Windows.Forms.TextBox
    Friend WithEvents txtboxCD As System.Windows.Forms.TextBox
    Friend WithEvents txtboxAD As System.Windows.Forms.TextBox
    Friend WithEvents txtboxPAW As System.Windows.Forms.TextBox
End Class
End Namespace
