Namespace NorleNor

Partial Class MainWindow

   Protected Overloads Overrides Sub Dispose( _
   ByVal disposing As Boolean)

      nrmUtils.SaveFrmPosToRegistry(parentWindow, strMainRegKey)
      If (Not IsNothing(docSMWBM)) Then docSMWBM.SaveDefaultFrmPos()

      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)

   End Sub

   Dim WithEvents statusBar1 As StatusBar
   Dim WithEvents ImageListZoom As ImageList
   Dim WithEvents toolbarNormal As ToolBar
   Dim WithEvents HelpButton1 As ToolBarButton
   Dim WithEvents PrintButton As ToolBarButton
   Dim WithEvents PreviewButton As ToolBarButton
   Dim WithEvents SaveButton As ToolBarButton
   Dim WithEvents OpenButton As ToolBarButton
   Dim WithEvents ReloadButton As ToolBarButton
   Dim WithEvents PlotDataButton As ToolBarButton
   Dim WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
   Private WithEvents MenuItemAbout As MenuItem
   Private WithEvents MenuItem37 As MenuItem
   Private WithEvents MenuItemTile As MenuItem
   Private WithEvents MenuItemCascade As MenuItem
   Private WithEvents MenuItemStatusbar As MenuItem
   Private WithEvents MenuItemToolbar As MenuItem
   Private WithEvents MenuItemPreview As MenuItem
   Private WithEvents MenuItemPrint As MenuItem
   Private WithEvents MenuItemHelp As MenuItem
   Private WithEvents MenuItemWindow As MenuItem
   Private WithEvents MenuItemView As MenuItem
   Private WithEvents MenuItemFile As MenuItem
   Private WithEvents mdiClient1 As MdiClient
   Private WithEvents ImageListToolbar As ImageList
   Private WithEvents ZoomInButton As ToolBarButton
   Private WithEvents MainMenu1 As MainMenu
   Friend WithEvents MenuItem3 As MenuItem
   Friend WithEvents MenuItem6 As MenuItem
   Friend WithEvents MenuHelpContents As MenuItem
   Friend WithEvents MenuHelpIndex As MenuItem
   Friend WithEvents MenuHelpSearch As MenuItem
   Friend WithEvents MenuFileOpenSMWBM As MenuItem
   Friend WithEvents MenuFileCloseSMWBM As MenuItem
   Friend WithEvents MenuFileSaveSMWBM As MenuItem
   Friend WithEvents MenuFileSaveAsSMWBM As MenuItem
   Friend WithEvents ofDialog As OpenFileDialog
   Private WithEvents MenuFileExit As MenuItem
   Friend WithEvents MenuWinRestore As MenuItem
   Friend WithEvents MenuItem1 As MenuItem
   Friend WithEvents MenuItemEdit As MenuItem
   Friend WithEvents MenuEditCopy As MenuItem
   Friend WithEvents MenuSMWBMRun As MenuItem
   Friend WithEvents hlpprvMain As System.Windows.Forms.HelpProvider
   Friend WithEvents MenuItem4 As MenuItem
   Friend WithEvents MenuItem2 As MenuItem
   Friend WithEvents MenuWinInputP As MenuItem
   Friend WithEvents MenuWinRunC As MenuItem
   Friend WithEvents MenuWinTSChart As MenuItem
   Friend WithEvents Separator As ToolBarButton
   Friend WithEvents MenuItemSMWBM As MenuItem
   Friend WithEvents MenuItemTools As MenuItem
   Friend WithEvents MenuToolsOptions As MenuItem
   Friend WithEvents MenuItem10 As MenuItem
   Friend WithEvents ToolBarButton1 As ToolBarButton
   Friend WithEvents MenuOutputCreateScatter As MenuItem
   Friend WithEvents MenuOutputSetUnits As MenuItem
   Friend WithEvents MenuOutputOverlapDataOnly As MenuItem
   Friend WithEvents MenuOutput As MenuItem
   Friend WithEvents MenuOutputCreateOutput As MenuItem
   Friend WithEvents MenuOutputResetOutput As MenuItem

#Region " Private Sub InitializeComponent() "

   Private components As System.ComponentModel.IContainer
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
      Me.toolbarNormal = New System.Windows.Forms.ToolBar()
      Me.ReloadButton = New System.Windows.Forms.ToolBarButton()
      Me.OpenButton = New System.Windows.Forms.ToolBarButton()
      Me.SaveButton = New System.Windows.Forms.ToolBarButton()
      Me.Separator = New System.Windows.Forms.ToolBarButton()
      Me.PrintButton = New System.Windows.Forms.ToolBarButton()
      Me.PreviewButton = New System.Windows.Forms.ToolBarButton()
      Me.ImageListToolbar = New System.Windows.Forms.ImageList(Me.components)
      Me.PlotDataButton = New System.Windows.Forms.ToolBarButton()
      Me.HelpButton1 = New System.Windows.Forms.ToolBarButton()
      Me.ImageListZoom = New System.Windows.Forms.ImageList(Me.components)
      Me.MenuFileExit = New System.Windows.Forms.MenuItem()
      Me.MenuItemPrint = New System.Windows.Forms.MenuItem()
      Me.MenuItemCascade = New System.Windows.Forms.MenuItem()
      Me.MenuItemFile = New System.Windows.Forms.MenuItem()
      Me.MenuFileOpenSMWBM = New System.Windows.Forms.MenuItem()
      Me.MenuFileCloseSMWBM = New System.Windows.Forms.MenuItem()
      Me.MenuItem3 = New System.Windows.Forms.MenuItem()
      Me.MenuFileSaveSMWBM = New System.Windows.Forms.MenuItem()
      Me.MenuFileSaveAsSMWBM = New System.Windows.Forms.MenuItem()
      Me.MenuItem6 = New System.Windows.Forms.MenuItem()
      Me.MenuItemPreview = New System.Windows.Forms.MenuItem()
      Me.MenuItem1 = New System.Windows.Forms.MenuItem()
      Me.statusBar1 = New System.Windows.Forms.StatusBar()
      Me.MenuItemView = New System.Windows.Forms.MenuItem()
      Me.MenuItemToolbar = New System.Windows.Forms.MenuItem()
      Me.MenuItemStatusbar = New System.Windows.Forms.MenuItem()
      Me.PrintDoc = New System.Drawing.Printing.PrintDocument()
      Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
      Me.MenuItemEdit = New System.Windows.Forms.MenuItem()
      Me.MenuEditCopy = New System.Windows.Forms.MenuItem()
      Me.MenuItemSMWBM = New System.Windows.Forms.MenuItem()
      Me.MenuSMWBMRun = New System.Windows.Forms.MenuItem()
      Me.MenuItem4 = New System.Windows.Forms.MenuItem()
      Me.MenuOutput = New System.Windows.Forms.MenuItem()
      Me.MenuOutputCreateOutput = New System.Windows.Forms.MenuItem()
      Me.MenuOutputResetOutput = New System.Windows.Forms.MenuItem()
      Me.MenuItem10 = New System.Windows.Forms.MenuItem()
      Me.MenuOutputOverlapDataOnly = New System.Windows.Forms.MenuItem()
      Me.MenuOutputSetUnits = New System.Windows.Forms.MenuItem()
      Me.MenuItemTools = New System.Windows.Forms.MenuItem()
      Me.MenuToolsOptions = New System.Windows.Forms.MenuItem()
      Me.MenuItemWindow = New System.Windows.Forms.MenuItem()
      Me.MenuWinRestore = New System.Windows.Forms.MenuItem()
      Me.MenuItemTile = New System.Windows.Forms.MenuItem()
      Me.MenuItem2 = New System.Windows.Forms.MenuItem()
      Me.MenuWinInputP = New System.Windows.Forms.MenuItem()
      Me.MenuWinRunC = New System.Windows.Forms.MenuItem()
      Me.MenuWinTSChart = New System.Windows.Forms.MenuItem()
      Me.MenuItemHelp = New System.Windows.Forms.MenuItem()
      Me.MenuHelpContents = New System.Windows.Forms.MenuItem()
      Me.MenuHelpIndex = New System.Windows.Forms.MenuItem()
      Me.MenuHelpSearch = New System.Windows.Forms.MenuItem()
      Me.MenuItem37 = New System.Windows.Forms.MenuItem()
      Me.MenuItemAbout = New System.Windows.Forms.MenuItem()
      Me.hlpprvMain = New System.Windows.Forms.HelpProvider()
      Me.mdiClient1 = New System.Windows.Forms.MdiClient()
      Me.ofDialog = New System.Windows.Forms.OpenFileDialog()
      Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
      Me.SuspendLayout()
      '
      'toolbarNormal
      '
      Me.toolbarNormal.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
      Me.toolbarNormal.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ReloadButton, Me.OpenButton, Me.SaveButton, Me.Separator, Me.PrintButton, Me.PreviewButton, Me.Separator})
      Me.toolbarNormal.ButtonSize = New System.Drawing.Size(23, 22)
      Me.toolbarNormal.Divider = False
      Me.toolbarNormal.Dock = System.Windows.Forms.DockStyle.Fill
      Me.toolbarNormal.DropDownArrows = True
      Me.toolbarNormal.ImageList = Me.ImageListToolbar
      Me.toolbarNormal.Location = New System.Drawing.Point(0, 0)
      Me.toolbarNormal.Name = "toolbarNormal"
      Me.toolbarNormal.ShowToolTips = True
      Me.toolbarNormal.Size = New System.Drawing.Size(1144, 25)
      Me.toolbarNormal.TabIndex = 1
      '
      'ReloadButton
      '
      Me.ReloadButton.ImageIndex = 0
      Me.ReloadButton.Name = "ReloadButton"
      Me.ReloadButton.ToolTipText = "Reload Project"
      '
      'OpenButton
      '
      Me.OpenButton.ImageIndex = 1
      Me.OpenButton.Name = "OpenButton"
      Me.OpenButton.ToolTipText = "Open Existing Project"
      '
      'SaveButton
      '
      Me.SaveButton.ImageIndex = 2
      Me.SaveButton.Name = "SaveButton"
      Me.SaveButton.ToolTipText = "Save This Project"
      '
      'Separator
      '
      Me.Separator.Name = "Separator"
      Me.Separator.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
      '
      'PrintButton
      '
      Me.PrintButton.ImageIndex = 3
      Me.PrintButton.Name = "PrintButton"
      Me.PrintButton.ToolTipText = "Print"
      '
      'PreviewButton
      '
      Me.PreviewButton.ImageIndex = 4
      Me.PreviewButton.Name = "PreviewButton"
      Me.PreviewButton.ToolTipText = "Print Preview"
      '
      'ImageListToolbar
      '
      Me.ImageListToolbar.ImageStream = CType(resources.GetObject("ImageListToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ImageListToolbar.TransparentColor = System.Drawing.Color.Fuchsia
      Me.ImageListToolbar.Images.SetKeyName(0, "Toolbar1.bmp")
      Me.ImageListToolbar.Images.SetKeyName(1, "Toolbar2.bmp")
      Me.ImageListToolbar.Images.SetKeyName(2, "Toolbar3.bmp")
      Me.ImageListToolbar.Images.SetKeyName(3, "Toolbar4.bmp")
      Me.ImageListToolbar.Images.SetKeyName(4, "Toolbar5.bmp")
      '
      'PlotDataButton
      '
      Me.PlotDataButton.Name = "PlotDataButton"
      '
      'HelpButton1
      '
      Me.HelpButton1.ImageIndex = 6
      Me.HelpButton1.Name = "HelpButton1"
      Me.HelpButton1.ToolTipText = "Plot Data to view in output graphs"
      '
      'ImageListZoom
      '
      Me.ImageListZoom.ImageStream = CType(resources.GetObject("ImageListZoom.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ImageListZoom.TransparentColor = System.Drawing.Color.Transparent
      Me.ImageListZoom.Images.SetKeyName(0, "")
      Me.ImageListZoom.Images.SetKeyName(1, "")
      '
      'MenuFileExit
      '
      Me.MenuFileExit.Index = 9
      Me.MenuFileExit.Text = "&Exit"
      '
      'MenuItemPrint
      '
      Me.MenuItemPrint.Index = 6
      Me.MenuItemPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
      Me.MenuItemPrint.Text = "&Print..."
      '
      'MenuItemCascade
      '
      Me.MenuItemCascade.Index = 1
      Me.MenuItemCascade.Text = "&Cascade"
      '
      'MenuItemFile
      '
      Me.MenuItemFile.Index = 0
      Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFileOpenSMWBM, Me.MenuFileCloseSMWBM, Me.MenuItem3, Me.MenuFileSaveSMWBM, Me.MenuFileSaveAsSMWBM, Me.MenuItem6, Me.MenuItemPrint, Me.MenuItemPreview, Me.MenuItem1, Me.MenuFileExit})
      Me.MenuItemFile.Text = "&File"
      '
      'MenuFileOpenSMWBM
      '
      Me.MenuFileOpenSMWBM.Index = 0
      Me.MenuFileOpenSMWBM.Shortcut = System.Windows.Forms.Shortcut.CtrlO
      Me.MenuFileOpenSMWBM.Text = "&Open SMWBM Project"
      '
      'MenuFileCloseSMWBM
      '
      Me.MenuFileCloseSMWBM.Index = 1
      Me.MenuFileCloseSMWBM.Text = "&Close SMWBM Project"
      '
      'MenuItem3
      '
      Me.MenuItem3.Index = 2
      Me.MenuItem3.Text = "-"
      '
      'MenuFileSaveSMWBM
      '
      Me.MenuFileSaveSMWBM.Index = 3
      Me.MenuFileSaveSMWBM.Shortcut = System.Windows.Forms.Shortcut.CtrlS
      Me.MenuFileSaveSMWBM.Text = "&Save SMWBM Project"
      '
      'MenuFileSaveAsSMWBM
      '
      Me.MenuFileSaveAsSMWBM.Index = 4
      Me.MenuFileSaveAsSMWBM.Shortcut = System.Windows.Forms.Shortcut.CtrlA
      Me.MenuFileSaveAsSMWBM.Text = "Save SMWBM Project &As"
      '
      'MenuItem6
      '
      Me.MenuItem6.Index = 5
      Me.MenuItem6.Text = "-"
      '
      'MenuItemPreview
      '
      Me.MenuItemPreview.Index = 7
      Me.MenuItemPreview.Text = "Print Pre&view"
      '
      'MenuItem1
      '
      Me.MenuItem1.Index = 8
      Me.MenuItem1.Text = "-"
      '
      'statusBar1
      '
      Me.statusBar1.Font = New System.Drawing.Font("Arial", 8.0!)
      Me.statusBar1.Location = New System.Drawing.Point(0, 712)
      Me.statusBar1.Name = "statusBar1"
      Me.statusBar1.Size = New System.Drawing.Size(1144, 16)
      Me.statusBar1.TabIndex = 2
      Me.statusBar1.Text = "For Help,  press F1"
      '
      'MenuItemView
      '
      Me.MenuItemView.Index = 2
      Me.MenuItemView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemToolbar, Me.MenuItemStatusbar})
      Me.MenuItemView.Text = "&View"
      '
      'MenuItemToolbar
      '
      Me.MenuItemToolbar.Checked = True
      Me.MenuItemToolbar.Index = 0
      Me.MenuItemToolbar.Text = "&Toolbar"
      '
      'MenuItemStatusbar
      '
      Me.MenuItemStatusbar.Checked = True
      Me.MenuItemStatusbar.Index = 1
      Me.MenuItemStatusbar.Text = "&Status Bar"
      '
      'MainMenu1
      '
      Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemEdit, Me.MenuItemView, Me.MenuItemSMWBM, Me.MenuOutput, Me.MenuItemTools, Me.MenuItemWindow, Me.MenuItemHelp})
      '
      'MenuItemEdit
      '
      Me.MenuItemEdit.Index = 1
      Me.MenuItemEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditCopy})
      Me.MenuItemEdit.Text = "&Edit"
      '
      'MenuEditCopy
      '
      Me.MenuEditCopy.Index = 0
      Me.MenuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
      Me.MenuEditCopy.Text = "&Copy Graph"
      '
      'MenuItemSMWBM
      '
      Me.MenuItemSMWBM.Index = 3
      Me.MenuItemSMWBM.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSMWBMRun, Me.MenuItem4})
      Me.MenuItemSMWBM.Text = "&SMWBM"
      '
      'MenuSMWBMRun
      '
      Me.MenuSMWBMRun.Index = 0
      Me.MenuSMWBMRun.Shortcut = System.Windows.Forms.Shortcut.CtrlR
      Me.MenuSMWBMRun.Text = "&Run SMWBM"
      '
      'MenuItem4
      '
      Me.MenuItem4.Index = 1
      Me.MenuItem4.Text = "-"
      '
      'MenuOutput
      '
      Me.MenuOutput.Index = 4
      Me.MenuOutput.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOutputCreateOutput, Me.MenuOutputResetOutput, Me.MenuItem10, Me.MenuOutputOverlapDataOnly, Me.MenuOutputSetUnits})
      Me.MenuOutput.Text = "Output"
      '
      'MenuOutputCreateOutput
      '
      Me.MenuOutputCreateOutput.Index = 0
      Me.MenuOutputCreateOutput.Text = "&Create Output"
      '
      'MenuOutputResetOutput
      '
      Me.MenuOutputResetOutput.Index = 1
      Me.MenuOutputResetOutput.Text = "&Reset Output"
      '
      'MenuItem10
      '
      Me.MenuItem10.Index = 2
      Me.MenuItem10.Text = "-"
      '
      'MenuOutputOverlapDataOnly
      '
      Me.MenuOutputOverlapDataOnly.Index = 3
      Me.MenuOutputOverlapDataOnly.Text = "Overlap Data Only"
      '
      'MenuOutputSetUnits
      '
      Me.MenuOutputSetUnits.Index = 4
      Me.MenuOutputSetUnits.Text = "Set &Units"
      '
      'MenuItemTools
      '
      Me.MenuItemTools.Index = 5
      Me.MenuItemTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuToolsOptions})
      Me.MenuItemTools.Text = "&Tools"
      '
      'MenuToolsOptions
      '
      Me.MenuToolsOptions.Enabled = False
      Me.MenuToolsOptions.Index = 0
      Me.MenuToolsOptions.Text = "&Options"
      '
      'MenuItemWindow
      '
      Me.MenuItemWindow.Index = 6
      Me.MenuItemWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuWinRestore, Me.MenuItemCascade, Me.MenuItemTile, Me.MenuItem2, Me.MenuWinInputP, Me.MenuWinRunC, Me.MenuWinTSChart})
      Me.MenuItemWindow.Text = "&Window"
      '
      'MenuWinRestore
      '
      Me.MenuWinRestore.Index = 0
      Me.MenuWinRestore.Text = "&Restore Default Positions"
      '
      'MenuItemTile
      '
      Me.MenuItemTile.Index = 2
      Me.MenuItemTile.Text = "&Tile"
      '
      'MenuItem2
      '
      Me.MenuItem2.Index = 3
      Me.MenuItem2.Text = "-"
      '
      'MenuWinInputP
      '
      Me.MenuWinInputP.Index = 4
      Me.MenuWinInputP.Text = "&Input Parameters"
      '
      'MenuWinRunC
      '
      Me.MenuWinRunC.Index = 5
      Me.MenuWinRunC.Text = "R&un Control"
      '
      'MenuWinTSChart
      '
      Me.MenuWinTSChart.Index = 6
      Me.MenuWinTSChart.Text = "Time-Series Chart"
      '
      'MenuItemHelp
      '
      Me.MenuItemHelp.Index = 7
      Me.MenuItemHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelpContents, Me.MenuHelpIndex, Me.MenuHelpSearch, Me.MenuItem37, Me.MenuItemAbout})
      Me.MenuItemHelp.Text = "&Help"
      '
      'MenuHelpContents
      '
      Me.MenuHelpContents.Index = 0
      Me.MenuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
      Me.MenuHelpContents.Text = "&Contents"
      '
      'MenuHelpIndex
      '
      Me.MenuHelpIndex.Index = 1
      Me.MenuHelpIndex.Text = "&Index"
      '
      'MenuHelpSearch
      '
      Me.MenuHelpSearch.Index = 2
      Me.MenuHelpSearch.Text = "&Search"
      '
      'MenuItem37
      '
      Me.MenuItem37.Index = 3
      Me.MenuItem37.Text = "-"
      '
      'MenuItemAbout
      '
      Me.MenuItemAbout.Index = 4
      Me.MenuItemAbout.Text = "&About SMWBM"
      '
      'mdiClient1
      '
      Me.mdiClient1.Dock = System.Windows.Forms.DockStyle.Fill
      Me.mdiClient1.Location = New System.Drawing.Point(0, 0)
      Me.mdiClient1.Name = "mdiClient1"
      Me.mdiClient1.Size = New System.Drawing.Size(1144, 712)
      Me.mdiClient1.TabIndex = 0
      '
      'ToolBarButton1
      '
      Me.ToolBarButton1.ImageIndex = 0
      Me.ToolBarButton1.Name = "ToolBarButton1"
      '
      'MainWindow
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.BackColor = System.Drawing.SystemColors.Control
      Me.ClientSize = New System.Drawing.Size(1144, 728)
      Me.Controls.Add(Me.toolbarNormal)
      Me.Controls.Add(Me.statusBar1)
      Me.hlpprvMain.SetHelpString(Me, "")
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.IsMdiContainer = True
      Me.Menu = Me.MainMenu1
      Me.Name = "MainWindow"
      Me.hlpprvMain.SetShowHelp(Me, True)
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub

#End Region 'Private Sub InitializeComponent()

End Class

End Namespace
