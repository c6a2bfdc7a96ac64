Namespace NorleNor
Partial Class frmTimeSeriesGraph
    Inherits System.Windows.Forms.Form

    Friend WithEvents TChartTS As Steema.TeeChart.TChart
    Friend WithEvents TSFastLineMeasured As Steema.TeeChart.Styles.FastLine
    Friend WithEvents TSPointsMeasured As Steema.TeeChart.Styles.Points
    Friend WithEvents TSFastLineSimulated As Steema.TeeChart.Styles.FastLine
    Friend WithEvents TSVolumeDailyIrrigation As Steema.TeeChart.Styles.Volume
    Friend WithEvents TSFastLineAllowableDeficit As Steema.TeeChart.Styles.FastLine
    Friend WithEvents TSFastLineCriticalDeficit As Steema.TeeChart.Styles.FastLine
    Friend WithEvents TSFastLineWiltingPoint As Steema.TeeChart.Styles.FastLine
    Friend WithEvents TSFastLineSimulatedZenvirix As Steema.TeeChart.Styles.FastLine

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'call document class to save results list window mode, size and position
        ResultsDoc.SaveDefaultFrmPos(Me)
        'remove view
        ResultsDoc.ViewList.Remove(Me)
        MdiParent = Nothing
        If disposing Then
            If Not (Components Is Nothing) Then
                Components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private Components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFilePrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOutputPlotData As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOutputSetUnits As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents MenuSwitchTraceColours As System.Windows.Forms.MenuItem
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimeSeriesGraph))
        Me.TChartTS = New Steema.TeeChart.TChart()
        Me.TSFastLineMeasured = New Steema.TeeChart.Styles.FastLine()
        Me.TSPointsMeasured = New Steema.TeeChart.Styles.Points()
        Me.TSFastLineSimulated = New Steema.TeeChart.Styles.FastLine()
        Me.TSVolumeDailyIrrigation = New Steema.TeeChart.Styles.Volume()
        Me.TSFastLineAllowableDeficit = New Steema.TeeChart.Styles.FastLine()
        Me.TSFastLineCriticalDeficit = New Steema.TeeChart.Styles.FastLine()
        Me.TSFastLineWiltingPoint = New Steema.TeeChart.Styles.FastLine()
        Me.TSFastLineSimulatedZenvirix = New Steema.TeeChart.Styles.FastLine()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuEditCopy = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuFilePrint = New System.Windows.Forms.MenuItem()
        Me.MenuFilePrintPreview = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuOutputPlotData = New System.Windows.Forms.MenuItem()
        Me.MenuOutputSetUnits = New System.Windows.Forms.MenuItem()
        Me.MenuSwitchTraceColours = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuHelpContents = New System.Windows.Forms.MenuItem()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'TChartTS
        '
        Me.TChartTS.Aspect.ElevationFloat = 345.0R
        Me.TChartTS.Aspect.RotationFloat = 345.0R
        Me.TChartTS.Aspect.View3D = False
        Me.TChartTS.Axes.Bottom.Automatic = True
        Me.TChartTS.Axes.Bottom.AxisPen.Width = 1
        Me.TChartTS.Axes.Bottom.Grid.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TChartTS.Axes.Bottom.Grid.ZPosition = 0.0R
        Me.TChartTS.Axes.Bottom.Labels.DateTimeFormat = "dd/MM/yy"
        Me.TChartTS.Axes.Bottom.Labels.Separation = 20
        Me.TChartTS.Axes.Bottom.MinorTickCount = 0
        Me.TChartTS.Axes.Bottom.MinorTicks.Length = 0
        Me.TChartTS.Axes.Bottom.Ticks.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TChartTS.Axes.Bottom.Ticks.Length = 2
        Me.TChartTS.Axes.Bottom.Title.Font.Bold = True
        Me.TChartTS.Axes.Bottom.Title.Lines = New String() {""}
        Me.TChartTS.Axes.Depth.Automatic = True
        Me.TChartTS.Axes.Depth.Grid.ZPosition = 0.0R
        Me.TChartTS.Axes.DepthTop.Automatic = True
        Me.TChartTS.Axes.DepthTop.Grid.ZPosition = 0.0R
        Me.TChartTS.Axes.DrawBehind = False
        Me.TChartTS.Axes.Left.Automatic = True
        Me.TChartTS.Axes.Left.AxisPen.Width = 1
        Me.TChartTS.Axes.Left.Grid.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TChartTS.Axes.Left.Grid.ZPosition = 0.0R
        Me.TChartTS.Axes.Left.Labels.Separation = 25
        Me.TChartTS.Axes.Left.MinorTicks.Length = 0
        Me.TChartTS.Axes.Left.Ticks.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TChartTS.Axes.Left.Ticks.Length = 2
        Me.TChartTS.Axes.Left.Title.Caption = "Soil Moisture Content (mm)"
        Me.TChartTS.Axes.Left.Title.Font.Bold = True
        Me.TChartTS.Axes.Left.Title.Lines = New String() {"Soil Moisture Content (mm)"}
        Me.TChartTS.Axes.Right.Automatic = True
        Me.TChartTS.Axes.Right.Grid.ZPosition = 0.0R
        Me.TChartTS.Axes.Right.Visible = False
        Me.TChartTS.Axes.Top.Automatic = True
        Me.TChartTS.Axes.Top.Grid.ZPosition = 0.0R
        Me.TChartTS.Axes.Top.TickOnLabelsOnly = False
        Me.TChartTS.Axes.Top.Ticks.Length = 1
        Me.TChartTS.Axes.Top.Visible = False
        Me.TChartTS.BackColor = System.Drawing.Color.White
        Me.TChartTS.ContextMenu = Me.ContextMenu1
        Me.TChartTS.Cursor = System.Windows.Forms.Cursors.Default
        Me.TChartTS.Header.Lines = New String() {"Flow-Duration Curve"}
        Me.TChartTS.Header.Visible = False
        Me.TChartTS.Legend.Alignment = Steema.TeeChart.LegendAlignments.Top
        Me.TChartTS.Legend.CheckBoxes = True
        Me.TChartTS.Legend.LegendStyle = Steema.TeeChart.LegendStyles.Series
        Me.TChartTS.Legend.Pen.Visible = False
        Me.TChartTS.Legend.Symbol.Squared = True
        Me.TChartTS.Legend.Title.Font.Bold = True
        Me.TChartTS.Legend.Title.Pen.Visible = False
        Me.TChartTS.Legend.Title.Visible = False
        Me.TChartTS.Legend.TopLeftPos = 20
        Me.TChartTS.Legend.VertMargin = 3
        Me.TChartTS.Location = New System.Drawing.Point(0, 0)
        Me.TChartTS.Name = "TChartTS"
        Me.TChartTS.Panel.Bevel.Outer = Steema.TeeChart.Drawing.BevelStyles.None
        Me.TChartTS.Panel.Brush.Color = System.Drawing.Color.White
        Me.TChartTS.Panel.ImageBevel.Width = 1
        Me.TChartTS.Panel.MarginBottom = 3.0R
        Me.TChartTS.Panel.MarginLeft = 2.0R
        Me.TChartTS.Panel.MarginRight = 2.0R
        Me.TChartTS.Panel.MarginTop = 3.0R
        Me.TChartTS.Printer.Landscape = True
        Me.TChartTS.Series.Add(Me.TSFastLineMeasured)
        Me.TChartTS.Series.Add(Me.TSPointsMeasured)
        Me.TChartTS.Series.Add(Me.TSFastLineSimulated)
        Me.TChartTS.Series.Add(Me.TSFastLineSimulatedZenvirix)
        Me.TChartTS.Series.Add(Me.TSVolumeDailyIrrigation)
        Me.TChartTS.Series.Add(Me.TSFastLineAllowableDeficit)
        Me.TChartTS.Series.Add(Me.TSFastLineCriticalDeficit)
        Me.TChartTS.Series.Add(Me.TSFastLineWiltingPoint)
        Me.TChartTS.Size = New System.Drawing.Size(653, 332)
        Me.TChartTS.TabIndex = 0
        Me.TChartTS.Walls.Back.AutoHide = False
        Me.TChartTS.Walls.Bottom.AutoHide = False
        Me.TChartTS.Walls.Left.AutoHide = False
        Me.TChartTS.Walls.Right.AutoHide = False
        Me.TChartTS.Zoom.Animated = True
        Me.TChartTS.Zoom.AnimatedSteps = 5
        '
        'TSFastLineMeasured
        '
        Me.TSFastLineMeasured.LinePen.Color = System.Drawing.Color.Red
        Me.TSFastLineMeasured.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSFastLineMeasured.Marks.Callout.ArrowHeadSize = 8
        Me.TSFastLineMeasured.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSFastLineMeasured.Marks.Callout.Distance = 0
        Me.TSFastLineMeasured.Marks.Callout.Draw3D = False
        Me.TSFastLineMeasured.Marks.Callout.Length = 10
        Me.TSFastLineMeasured.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSFastLineMeasured.Title = "Measured Flow (startdate - enddate)"
        Me.TSFastLineMeasured.XValues.DataMember = "X"
        Me.TSFastLineMeasured.XValues.DateTime = True
        Me.TSFastLineMeasured.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSFastLineMeasured.YValues.DataMember = "Y"
        '
        'TSPointsMeasured
        '
        Me.TSPointsMeasured.LinePen.Color = System.Drawing.Color.Blue
        Me.TSPointsMeasured.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSPointsMeasured.Marks.Callout.ArrowHeadSize = 8
        Me.TSPointsMeasured.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSPointsMeasured.Marks.Callout.Distance = 0
        Me.TSPointsMeasured.Marks.Callout.Draw3D = False
        Me.TSPointsMeasured.Marks.Callout.Length = 0
        Me.TSPointsMeasured.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSPointsMeasured.Pointer.Brush.Color = System.Drawing.Color.Blue
        Me.TSPointsMeasured.Pointer.Dark3D = False
        Me.TSPointsMeasured.Pointer.Draw3D = False
        Me.TSPointsMeasured.Pointer.Pen.Color = System.Drawing.Color.Blue
        Me.TSPointsMeasured.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Diamond
        Me.TSPointsMeasured.Pointer.Visible = True
        Me.TSPointsMeasured.ShowInLegend = False
        Me.TSPointsMeasured.Title = "Measured Flow (startdate - enddate)"
        Me.TSPointsMeasured.XValues.DataMember = "X"
        Me.TSPointsMeasured.XValues.DateTime = True
        Me.TSPointsMeasured.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSPointsMeasured.YValues.DataMember = "Y"
        '
        'TSFastLineSimulated
        '
        Me.TSFastLineSimulated.LinePen.Color = System.Drawing.Color.Green
        Me.TSFastLineSimulated.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSFastLineSimulated.Marks.Callout.ArrowHeadSize = 8
        Me.TSFastLineSimulated.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSFastLineSimulated.Marks.Callout.Distance = 0
        Me.TSFastLineSimulated.Marks.Callout.Draw3D = False
        Me.TSFastLineSimulated.Marks.Callout.Length = 10
        Me.TSFastLineSimulated.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSFastLineSimulated.Title = "SMC (Natural)"
        Me.TSFastLineSimulated.XValues.DataMember = "X"
        Me.TSFastLineSimulated.XValues.DateTime = True
        Me.TSFastLineSimulated.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSFastLineSimulated.YValues.DataMember = "Y"
        '
        'TSFastLineSimulatedZenvirix
        '
        Me.TSFastLineSimulatedZenvirix.LinePen.Color = System.Drawing.Color.Green
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.ArrowHeadSize = 8
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.Distance = 0
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.Draw3D = False
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.Length = 10
        Me.TSFastLineSimulatedZenvirix.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSFastLineSimulatedZenvirix.Title = "SMC (Irrigated)"
        Me.TSFastLineSimulatedZenvirix.XValues.DataMember = "X"
        Me.TSFastLineSimulatedZenvirix.XValues.DateTime = True
        Me.TSFastLineSimulatedZenvirix.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSFastLineSimulatedZenvirix.YValues.DataMember = "Y"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditCopy, Me.MenuItem1, Me.MenuFilePrint, Me.MenuFilePrintPreview, Me.MenuItem2, Me.MenuOutputPlotData, Me.MenuOutputSetUnits, Me.MenuSwitchTraceColours, Me.MenuItem3, Me.MenuHelpContents})
        '
        'MenuEditCopy
        '
        Me.MenuEditCopy.Index = 0
        Me.MenuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuEditCopy.Text = "&Copy"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'MenuFilePrint
        '
        Me.MenuFilePrint.Index = 2
        Me.MenuFilePrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.MenuFilePrint.Text = "&Print"
        '
        'MenuFilePrintPreview
        '
        Me.MenuFilePrintPreview.Index = 3
        Me.MenuFilePrintPreview.Text = "Print Pre&view"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'MenuOutputPlotData
        '
        Me.MenuOutputPlotData.Index = 5
        Me.MenuOutputPlotData.Text = "&Plot Data"
        '
        'MenuOutputSetUnits
        '
        Me.MenuOutputSetUnits.Index = 6
        Me.MenuOutputSetUnits.Text = "Set &Units"
        '
        'MenuSwitchTraceColours
        '
        Me.MenuSwitchTraceColours.Index = 7
        Me.MenuSwitchTraceColours.Text = "Switch Trace Colours"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 8
        Me.MenuItem3.Text = "-"
        '
        'MenuHelpContents
        '
        Me.MenuHelpContents.Index = 9
        Me.MenuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuHelpContents.Text = "&Help"
        '
        'TSVolumeDailyIrrigation
        '
        Me.TSVolumeDailyIrrigation.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TSVolumeDailyIrrigation.ClickableLine = False
        Me.TSVolumeDailyIrrigation.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TSVolumeDailyIrrigation.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSVolumeDailyIrrigation.Marks.Callout.ArrowHeadSize = 8
        Me.TSVolumeDailyIrrigation.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSVolumeDailyIrrigation.Marks.Callout.Distance = 0
        Me.TSVolumeDailyIrrigation.Marks.Callout.Draw3D = False
        Me.TSVolumeDailyIrrigation.Marks.Callout.Length = 10
        Me.TSVolumeDailyIrrigation.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSVolumeDailyIrrigation.Marks.Shadow.Visible = True
        Me.TSVolumeDailyIrrigation.Marks.Symbol.Shadow.Visible = True
        Me.TSVolumeDailyIrrigation.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TSVolumeDailyIrrigation.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSVolumeDailyIrrigation.Title = "Daily Irrigation"
        Me.TSVolumeDailyIrrigation.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
        Me.TSVolumeDailyIrrigation.XValues.DataMember = "X"
        Me.TSVolumeDailyIrrigation.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSVolumeDailyIrrigation.YValues.DataMember = "Y"
        Me.TSVolumeDailyIrrigation.GetVertAxis.SetMinMax(0.0R, 36.0R)
        Me.TSVolumeDailyIrrigation.GetVertAxis.Visible = True
        Me.TSVolumeDailyIrrigation.GetVertAxis.Grid.Visible = False
        Me.TSVolumeDailyIrrigation.GetVertAxis.Title.Angle = 90
        Me.TSVolumeDailyIrrigation.GetVertAxis.Title.Caption = "Daily Application Rate (mm)"
        Me.TSVolumeDailyIrrigation.GetVertAxis.Title.Font.Bold = True
        Me.TSVolumeDailyIrrigation.GetVertAxis.Title.Lines = New String() {"Daily Application Rate (mm)"}
        '
        'TSFastLineAllowableDeficit
        '
        Me.TSFastLineAllowableDeficit.LinePen.Color = System.Drawing.Color.Black
        Me.TSFastLineAllowableDeficit.LinePen.Style = System.Drawing.Drawing2D.DashStyle.Dot
        Me.TSFastLineAllowableDeficit.LinePen.Width = 2
        Me.TSFastLineAllowableDeficit.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSFastLineAllowableDeficit.Marks.Callout.ArrowHeadSize = 8
        Me.TSFastLineAllowableDeficit.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSFastLineAllowableDeficit.Marks.Callout.Distance = 0
        Me.TSFastLineAllowableDeficit.Marks.Callout.Draw3D = False
        Me.TSFastLineAllowableDeficit.Marks.Callout.Length = 10
        Me.TSFastLineAllowableDeficit.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSFastLineAllowableDeficit.Title = "Allowable Deficit"
        Me.TSFastLineAllowableDeficit.XValues.DataMember = "X"
        Me.TSFastLineAllowableDeficit.XValues.DateTime = True
        Me.TSFastLineAllowableDeficit.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSFastLineAllowableDeficit.YValues.DataMember = "Y"
        '
        'TSFastLineCriticalDeficit
        '
        Me.TSFastLineCriticalDeficit.LinePen.Color = System.Drawing.Color.Black
        Me.TSFastLineCriticalDeficit.LinePen.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TSFastLineCriticalDeficit.LinePen.Width = 2
        Me.TSFastLineCriticalDeficit.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSFastLineCriticalDeficit.Marks.Callout.ArrowHeadSize = 8
        Me.TSFastLineCriticalDeficit.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSFastLineCriticalDeficit.Marks.Callout.Distance = 0
        Me.TSFastLineCriticalDeficit.Marks.Callout.Draw3D = False
        Me.TSFastLineCriticalDeficit.Marks.Callout.Length = 10
        Me.TSFastLineCriticalDeficit.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSFastLineCriticalDeficit.Title = "Critical Deficit"
        Me.TSFastLineCriticalDeficit.XValues.DataMember = "X"
        Me.TSFastLineCriticalDeficit.XValues.DateTime = True
        Me.TSFastLineCriticalDeficit.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSFastLineCriticalDeficit.YValues.DataMember = "Y"
        '
        'TSFastLineWiltingPoint
        '
        Me.TSFastLineWiltingPoint.LinePen.Color = System.Drawing.Color.OrangeRed
        Me.TSFastLineWiltingPoint.LinePen.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TSFastLineWiltingPoint.LinePen.Width = 2
        Me.TSFastLineWiltingPoint.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.TSFastLineWiltingPoint.Marks.Callout.ArrowHeadSize = 8
        Me.TSFastLineWiltingPoint.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.TSFastLineWiltingPoint.Marks.Callout.Distance = 0
        Me.TSFastLineWiltingPoint.Marks.Callout.Draw3D = False
        Me.TSFastLineWiltingPoint.Marks.Callout.Length = 10
        Me.TSFastLineWiltingPoint.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TSFastLineWiltingPoint.Title = "Wilting Point"
        Me.TSFastLineWiltingPoint.XValues.DataMember = "X"
        Me.TSFastLineWiltingPoint.XValues.DateTime = True
        Me.TSFastLineWiltingPoint.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.TSFastLineWiltingPoint.YValues.DataMember = "Y"
        '
        'frmTimeSeriesGraph
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(664, 348)
        Me.Controls.Add(Me.TChartTS)
        Me.HelpProvider1.SetHelpKeyword(Me, "Form - Time Series Graph.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTimeSeriesGraph"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Time-Series Graph"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
