' The main MDI window of the application: it builds the window, works out the help file path next
' to the running exe, creates the shared docSMWBMMain document, loads it with the GUI version and
' restores the window position from the registry. On Load it checks the licence, records the
' licence revision and writes the .wbmi file association under the current user's registry hive.
' Most menu and toolbar handlers only forward to the shared document. The window itself keeps UI
' state in step: which print and copy commands are enabled, toolbar and status bar visibility, and
' Output menu state. Both the Exit menu and the Closing event go through ExitApp, which a flag
' lets run just once.
#Region " Imports "

Imports System
Imports System.IO
Imports System.Deployment
Imports System.Deployment.Application
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Reflection
Imports SMWBM_GUI.NorleNor.docSMWBMMain.FormType

Imports CodeProject.toolbar

#End Region 'Imports

Namespace NorleNor

#Region " Class Definition "

Public Class MainWindow
   Inherits Form

   ''' <summary>
   ''' Late-bound Object fields; field initializers run in declaration order before the constructor
   ''' body, so fi can use asm and strGUIDate is the exe's last write time converted to a string.
   ''' </summary>
   Private asm As Object = Assembly.GetExecutingAssembly
   Private fi As Object = New FileInfo(asm.Location)
   Public strGUIDate As String = fi.LastWriteTime             'gui version date
   ''' <summary>
   ''' AssemblyVersion is called from this initializer, so it runs before New.
   ''' </summary>
   Public strGUIVer As String = AssemblyVersion()             'gui version
   Public strAbout As String = "WELDAVIA's Soil Moisture Water Balance Model Irrigation"  '"About ..."
   Public strAboutTitle As String = "About SMWBM"             'Title for the About box
   ''' <summary>
   ''' rev is Shared, so whatever value it holds when the window is created is passed here; Load
   ''' later overwrites it with Licence.GetRev.
   ''' </summary>
   Private Licence As NRMLicence = New NRMLicence(NRMLicence.ModelType.SMWBM_IRRIv4, rev)
   Public Shared rev As Integer = 0

   Public Enum HelpType
      Contents
      Index
      Search
   End Enum

   ''' <summary>
   ''' Shared, so the process holds one main window and one document; New must set parentWindow
   ''' before CreateSMWBMDoc passes it to the document.
   ''' </summary>
   Private Shared parentWindow As MainWindow
   Private Shared docSMWBM As docSMWBMMain

   Private nrmUtils As New nrmUtilsClass

   ''' <summary>
   ''' Registry key under which nrmUtils stores and restores this form's position.
   ''' </summary>
   Private strMainRegKey As String = "Software\\QUARINIA_Models\\SMWBM_ZENVIRIX"

   Public Shared strHelpPath As String
   Public Shared strExePath As String

   Private toolbarManager As ToolBarManager
   ''' <summary>
   ''' Set by ExitApp on first entry so the save-and-close sequence never repeats.
   ''' </summary>
   Private bExiting As Boolean = False

#Region "Windows API "

   ''' <summary>
   ''' Shell notification entry point, called only from Load after the file association is written.
   ''' </summary>
   <Runtime.InteropServices.DllImport("shell32.dll")> _
   Public Shared Sub SHChangeNotify(ByVal wEventId As Integer, _
           ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer)
   End Sub

#End Region

#Region "Public Shared Sub Main()"
   ''' <summary>
   ''' Starts the Windows Forms message loop for the main window; it returns once Application.Exit
   ''' in ExitApp ends the loop.
   ''' </summary>
   Public Shared Sub Main()

      Application.Run(MainWindow)

   End Sub
#End Region 'Public Shared Sub Main()   

#Region " Assembly Version "
   ''' <summary>
   ''' Returns the ClickOnce deployment version when the app was network deployed, else the
   ''' assembly's own version; both give four dot-separated parts, such as 1.2.3.4.
   ''' </summary>
   Public Function AssemblyVersion() As String
      Dim v As Version
      Dim sAssemblyVersion As String

      ' Retrieve the version information using the CurrentVersion property of the 
      ' ApplicationDeployment object. When deploying an application that consists
      ' of multiple assemblies, it is necessary to increment the Revision and 
      ' Build numbers in the Application page of VS. .NET. Updating the version on
      ' the Application page will cause the AssemblyInfo version information to be
      ' overwritten.


      If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed = True Then
         v = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion
         sAssemblyVersion = String.Format("{0}.{1}.{2}.{3}", v.Major, v.Minor, v.Build, v.Revision)

      Else
         ' This is supplied so that when running in debug mode the Version string is not
         ' an empty string. Placed here to make it stand out to aid discovery when porting
         sAssemblyVersion = Assembly.GetExecutingAssembly.GetName.Version.ToString

      End If

      Return sAssemblyVersion
   End Function
#End Region 'Assembly Version

#Region " Implementation "

   ''' <summary>
   ''' Order matters: parentWindow before the document is created, InitializeComponent before
   ''' hlpprvMain is used, and the document loaded before the button update, output creation and
   ''' position restore, which all call into it.
   ''' </summary>
   Public Sub New()
      MyBase.New()

      Try
         MainWindow.parentWindow = Me

         ' Enabling Visual Styles 
         Application.EnableVisualStyles()
         Application.DoEvents()
         strExePath = System.Reflection.Assembly.GetExecutingAssembly.Location
         Dim I As Integer = strExePath.LastIndexOf(IO.Path.DirectorySeparatorChar)
         strHelpPath = strExePath.Remove(I, strExePath.Length - I) & _
                       IO.Path.DirectorySeparatorChar & "SMWBMHelp.chm"
         InitializeComponent()
         hlpprvMain.HelpNamespace = strHelpPath

         docSMWBM = CreateSMWBMDoc()
         docSMWBM.docSMWBMMain_Load(strGUIVer)

         UpdateEnableTeeChartButtons()

         docSMWBM.CreateOutputFromFile(True)

         ' Falls back to the fixed default layout when no saved position can be restored.
         If (Not nrmUtils.RestoreFrmPosFromRegistry(parentWindow, strMainRegKey)) Then
            RestoreDefaultFrmPos()
         End If

         ' Applied after either branch, so the default height of 1036 ends as 1016.
         Height -= 20

         toolbarManager = New ToolBarManager(Me, Me)

         toolbarNormal.Text = "Standard Bar"
         toolbarManager.AddControl(toolbarNormal)

      Catch ex As Exception
         ' A failure skips every remaining step but still creates the window, so docSMWBM can be
         ' Nothing; only MenuOutput_Popup and the overlap and plot handlers test for that.
         MsgBox(ex.Message)
      End Try

   End Sub

#End Region 'Implementation

#Region "Method"

#Region "Form Events"

   Private Sub frmMainWindow_Load(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MyBase.Load

      ' Close does not return early, so the rest of Load still runs after a failed check. It is
      ' posted, as a window closed inside its own Load cannot then be shown (Mono throws).
      If (Not Licence.Check) Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
      ' Runs even when the check failed, because the posted Close only takes effect after Load
      ' returns.
      rev = Licence.GetRev()
      '----------------------------------------
      '--- Adds file assoc in registry

      With Microsoft.Win32.Registry.CurrentUser

         'create/open key: Software\Classes
         Dim key As Microsoft.Win32.RegistryKey = _
           .CreateSubKey("Software\\Classes", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)

         Dim strExtension, strFileTypeKey, strFileTypeName As String

         ' The extension key's default value names the file type key; that key holds the display
         ' name, the icon and the open command. The association is rewritten on every load.
         strExtension = ".wbmi"
         strFileTypeKey = "SmwbmZenvirixProject"
         strFileTypeName = "SMWBM ZENVIRIX Project File"

         Try
            'create key for the project file extension
            key.CreateSubKey(strExtension) _
              .SetValue("", strFileTypeKey) 'and set sub-key's default value to the file type key

            'create the file type key
            Dim FileTypeKey As Microsoft.Win32.RegistryKey = _
              key.CreateSubKey(strFileTypeKey)

            'set FileTypeKey's default value to the file type name
            FileTypeKey.SetValue("", strFileTypeName)
            'create key DefaultIcon and set default value to the exe path for icon 0 
            FileTypeKey.CreateSubKey("DefaultIcon").SetValue("", strExePath & ", 0")

            'create subtree with value for executing the file type with the SMWBM app
            FileTypeKey.CreateSubKey("shell\\open\\command").SetValue("", """" & strExePath & """" & " ""%1""")

            'notify windows about the new file extension (refreshes the registry).
            'shell32.dll SHChangeNotify( event ID, flags, item1, item2 )
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SHChangeNotify(&H8000000, 0, 0, 0)
         Catch ex As Exception
            ' Only this message is shown; loading goes on.
            MsgBox(ex.Message)
         End Try
      End With

   End Sub

   ''' <summary>
   ''' Buttons are matched by reference; any button not listed is ignored. The toolbar Save passes
   ''' False, so it saves without a prompt.
   ''' </summary>
   Private Sub toolbarNormal_ButtonClick(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles toolbarNormal.ButtonClick
      If e.Button Is ReloadButton Then
         ReloadSMWBMProj()
      ElseIf e.Button Is OpenButton Then
         OpenSMWBMProj()
      ElseIf e.Button Is SaveButton Then
         SaveSMWBMProj(False)
      ElseIf e.Button Is PreviewButton Then
         PrintPreview()
      ElseIf e.Button Is PrintButton Then
         Print()
      ElseIf e.Button Is HelpButton1 Then
         ShowHelpTopics(HelpType.Contents)
      ElseIf e.Button Is PlotDataButton Then
         docSMWBM.OutputPlotData()
      End If
   End Sub

#End Region 'Form Events

   Private Sub AboutHelp()
      ' The version and the exe write time are joined with ", " into one line for the About box.
      docSMWBM.AboutHelp(strAbout, strGUIVer & ", " & strGUIDate, strAboutTitle)
   End Sub

   Private Sub ShowHelpTopics(ByVal TypeOfHelp As HelpType)

      ' Tests the path set in New before any help call, so a missing .chm gives one warning
      ' instead of a Help call on a file that is not there.
      If (Not File.Exists(hlpprvMain.HelpNamespace)) Then
         MsgBox("The help file cannot be found.  Check that the file SMWBMHelp.chm exists in the app exe directory.", _
                  MsgBoxStyle.Exclamation, "Help file not found")
         Exit Sub
      End If

      Select Case TypeOfHelp
         Case HelpType.Index 'HelpProvider
            Help.ShowHelp(Me, hlpprvMain.HelpNamespace, HelpNavigator.Index)
         Case HelpType.Contents 'HelpProvider
            Help.ShowHelp(Me, hlpprvMain.HelpNamespace, HelpNavigator.TableOfContents)
         Case HelpType.Search
            ' Find is passed an empty string, so the search pane opens with no search term.
            Help.ShowHelp(Me, hlpprvMain.HelpNamespace, HelpNavigator.Find, "")
      End Select

   End Sub 'ShowHelpTopics(ByVal TypeOfHelp As HelpType)

   Private Sub Print()
      Try
         ' False prints directly and True (in PrintPreview) shows a preview; any exception from
         ' the document is shown and the app carries on.
         docSMWBM.Print(False)
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try
   End Sub

   Private Sub PrintPreview()
      Try
         docSMWBM.Print(True)
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try
   End Sub

   ''' <summary>
   ''' Closing does not set e.Cancel, so exit cannot be cancelled here. On the first call it saves
   ''' with a prompt, closes every MDI child and ends the message loop. The Closing event that this
   ''' causes re-enters and returns at once.
   ''' </summary>
   Private Sub ExitApp()

      ' Application.Exit closes this window again, whose Closing handler comes back here: exit once.
      If bExiting Then Exit Sub
      bExiting = True
      Beep()

      SaveSMWBMProj(True)

      Dim frmTemp As Form
      For Each frmTemp In MdiChildren
         frmTemp.Close()
      Next frmTemp

      Application.Exit()

   End Sub

   Private Sub Tile()
      LayoutMdi(MdiLayout.TileHorizontal)
   End Sub

   Private Sub Cascade()
      LayoutMdi(MdiLayout.Cascade)
   End Sub

   Private Sub OpenSMWBMProj()
      ' The dialog stores the chosen file name in the document before ProjLoad reads it back.
      If (OpenProjDialog() = DialogResult.OK) Then
         docSMWBM.ProjLoad(docSMWBM.strProjFileName)
      End If
      ' Runs even when the dialog is cancelled, so output is reset whether or not a project was
      ' opened.
      docSMWBM.ResetOutput()
   End Sub

   Public Function OpenProjDialog() As DialogResult
      Dim Dialog As DialogResult
      ofDialog.Filter = _
        "Surface Water Balance Model Files (*.wbmi)|*.wbmi|All files (*.*)|*.*"
      ' Index 1 picks the *.wbmi filter first; CheckFileExists makes the dialog refuse names of
      ' files that do not exist.
      ofDialog.FilterIndex = 1
      ofDialog.CheckFileExists = True
      ofDialog.CheckPathExists = True
      Dialog = ofDialog.ShowDialog
      ' strProjFileName changes only on OK, so a cancel leaves the current project name as it was.
      If Dialog = DialogResult.OK Then docSMWBM.strProjFileName = ofDialog.FileName
      Return Dialog
   End Function

   Private Sub ReloadSMWBMProj()
      docSMWBM.ProjReload()
   End Sub

   Private Sub CloseSMWBMProj()
      docSMWBM.CloseProj()
   End Sub

   ''' <summary>
   ''' bNeedPrompt is True only from ExitApp; the first argument is False here and True in
   ''' SaveAsSMWBMProj.
   ''' </summary>
   Private Sub SaveSMWBMProj(ByVal bNeedPrompt As Boolean)
      docSMWBM.SaveProj(False, bNeedPrompt)
   End Sub

   Private Sub SaveAsSMWBMProj()
      docSMWBM.SaveProj(True, False)
   End Sub

   Private Function CreateSMWBMDoc() As docSMWBMMain
      Return New docSMWBMMain(parentWindow)
   End Function

   Public Sub ActiveFormChanged(ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles MyBase.MdiChildActivate
      UpdateEnableTeeChartButtons()
   End Sub

   ''' <summary>
   ''' Print, preview and copy are enabled only when an MDI child is active and the document reports
   ''' it as a chart form. This is called at startup and on every MDI child activation.
   ''' </summary>
   Public Sub UpdateEnableTeeChartButtons()
      Dim blnIsFormTeeChart As Boolean = False
      Dim frmActive As Form = Me.ActiveMdiChild

      ' AndAlso keeps IsFormTeeChart from being called with Nothing when no child is open.
      blnIsFormTeeChart = (frmActive IsNot Nothing) AndAlso docSMWBM.IsFormTeeChart(frmActive)

      If (blnIsFormTeeChart) Then

         Me.MenuItemPrint.Enabled = True
         Me.MenuItemPreview.Enabled = True
         Me.PreviewButton.Enabled = True
         Me.PrintButton.Enabled = True
         Me.MenuEditCopy.Enabled = True
      Else

         Me.MenuItemPrint.Enabled = False
         Me.MenuItemPreview.Enabled = False
         Me.PreviewButton.Enabled = False
         Me.PrintButton.Enabled = False
         Me.MenuEditCopy.Enabled = False

      End If

   End Sub

   ''' <summary>
   ''' Puts the main window at the top-left corner at 1172 by 1036, then lets the document reset its
   ''' own windows.
   ''' </summary>
   Private Sub RestoreDefaultFrmPos()

      Dim tempPoint As Point
      tempPoint.X = 0
      tempPoint.Y = 0
      Me.DesktopLocation = (tempPoint)
      Me.Width = 1172
      Me.Height = 1036

      docSMWBM.RestoreDefaultFrmPos()

   End Sub

#Region "Handle click on menu items"

   Private Sub MenuFileOpenSMWBM_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuFileOpenSMWBM.Click
      OpenSMWBMProj()
   End Sub

   Private Sub MenuFileCloseSMWBM_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuFileCloseSMWBM.Click
      CloseSMWBMProj()
      docSMWBM.ResetOutput()
   End Sub

   Private Sub MenuFileSaveSMWBM_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuFileSaveSMWBM.Click
      SaveSMWBMProj(False)
   End Sub

   Private Sub MenuFileSaveAsSMWBM_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles MenuFileSaveAsSMWBM.Click
      SaveAsSMWBMProj()
   End Sub

   Private Sub MenuFileExit_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuFileExit.Click
      ExitApp()
   End Sub

   Private Sub ClosingMainAppHandler(ByVal Sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
      ExitApp()
   End Sub

   Private Sub MenuItemPrint_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuItemPrint.Click
      Print()
   End Sub

   Private Sub MenuItemPreview_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuItemPreview.Click
      PrintPreview()
   End Sub

   Private Sub MenuItemToolbar_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuItemToolbar.Click
      ' The check mark and the toolbar's visibility are flipped together, so they always match
      ' after a click; the starting state comes from the designer.
      If MenuItemToolbar.Checked Then
         MenuItemToolbar.Checked = False
         toolbarNormal.Visible = False
      Else
         MenuItemToolbar.Checked = True
         toolbarNormal.Visible = True
      End If
   End Sub

   Private Sub MenuItemStatusbar_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuItemStatusbar.Click
      ' Same toggle as the toolbar item, applied to the status bar.
      If MenuItemStatusbar.Checked Then
         MenuItemStatusbar.Checked = False
         statusBar1.Visible = False
      Else
         MenuItemStatusbar.Checked = True
         statusBar1.Visible = True
      End If
   End Sub

   Private Sub MenuItemCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCascade.Click
      Cascade()
   End Sub

   Private Sub MenuItemTile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTile.Click
      Tile()
   End Sub

   Private Sub MenuItemHelpTopics_Click(ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles MenuHelpContents.Click, MenuHelpIndex.Click, MenuHelpSearch.Click
      ' The three help items are told apart by their text, including the ampersand mnemonic; any
      ' other text falls through to Contents.
      Dim st As Object = sender.text
      If st = "&Index" Then
         ShowHelpTopics(HelpType.Index)
      ElseIf st = "&Search" Then
         ShowHelpTopics(HelpType.Search)
      Else
         ShowHelpTopics(HelpType.Contents)
      End If
   End Sub

   Private Sub MenuWinRestore_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuWinRestore.Click
      RestoreDefaultFrmPos()
   End Sub

   Private Sub MenuEditCopy_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuEditCopy.Click
      docSMWBM.CopyToClipboard()
   End Sub

   Private Sub MenuSMWBMRun_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuSMWBMRun.Click
      docSMWBM.RunSMWBMInNewThread()
   End Sub

   Private Sub MenuWinInputP_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuWinInputP.Click

      docSMWBM.ActivateForm(docSMWBMMain.FormType.InputParams)
   End Sub

   Private Sub MenuWinRunC_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuWinRunC.Click
      docSMWBM.ActivateForm(docSMWBMMain.FormType.RunControl)
   End Sub

   Private Sub MenuWinTSChart_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles MenuWinTSChart.Click
      docSMWBM.ActivateForm(docSMWBMMain.FormType.TimeSeries)
   End Sub

   ''' <summary>
   ''' Runs each time the Output menu opens. It enables its commands only when the document has an
   ''' output object, and sets the overlap check from the stored option.
   ''' </summary>
   Private Sub MenuOutput_Popup(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles MenuOutput.Popup
      Dim blnHasData As Boolean
      blnHasData = False
      If (Not docSMWBM Is Nothing) Then
         If (Not docSMWBM.docOutput Is Nothing) Then
            With docSMWBM.docOutput.OutputOptions.sDataPeriod
               MenuOutputOverlapDataOnly.Checked = .bOverlapDataOnly
            End With
            blnHasData = True
         End If
      End If

      If blnHasData Then
         MenuOutputCreateOutput.Enabled = True
         MenuOutputResetOutput.Enabled = True
         MenuOutputOverlapDataOnly.Enabled = True
         MenuOutputSetUnits.Enabled = True
      Else
         MenuOutputCreateOutput.Enabled = False
         MenuOutputResetOutput.Enabled = False
         MenuOutputOverlapDataOnly.Enabled = False
         MenuOutputSetUnits.Enabled = False
      End If
   End Sub

   Private Sub MenuOutputCreateOutput_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles MenuOutputCreateOutput.Click
      docSMWBM.CreateOutputFromFile(False)
   End Sub

   Private Sub MenuOutputResetOutput_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles MenuOutputResetOutput.Click
      docSMWBM.ResetOutput()
   End Sub

   Private Sub MenuOutputPlotData_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs)
      ' Plots only when the document exists; with no document the call does nothing.
      If (Not docSMWBM Is Nothing) Then
         docSMWBM.OutputPlotData()
      End If
   End Sub

   Private Sub MenuOutputOverlapDataOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOutputOverlapDataOnly.Click
      If (Not docSMWBM Is Nothing) AndAlso (Not docSMWBM.docOutput Is Nothing) Then
         ' Passes the item's current check state to the output object, then reads the stored flag
         ' back so the check mark shows what the document kept.
         docSMWBM.docOutput.SetOverlapDataOnlyFlag(MenuOutputOverlapDataOnly.Checked)
         MenuOutputOverlapDataOnly.Checked = docSMWBM.docOutput.OutputOptions.sDataPeriod.bOverlapDataOnly
      End If
   End Sub

   Private Sub MenuOutputSetUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOutputSetUnits.Click
      docSMWBM.OutputSetUnits()
   End Sub

   Private Sub MenuItemAbout_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles MenuItemAbout.Click
      AboutHelp()
   End Sub

#End Region 'Handle click on menu items

#End Region 'Method

End Class 'MainWindow

#End Region 'Class Definition

End Namespace
