Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherPraesentation
    Inherits Galnelio.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim appTeilbetrachtung As Infragistics.UltraChart.Resources.Appearance.AxisItem
        Dim appTeilbetrachtungFinanzielleRentabilitaet As Infragistics.UltraChart.Resources.Appearance.AxisItem
        Dim axisItem1 As Infragistics.UltraChart.Resources.Appearance.AxisItem
        Dim appChartAreaSpeicherFinanzierung As Infragistics.UltraChart.Resources.Appearance.ChartArea
        Dim clap1 As Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance
        Dim clap2 As Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance
        Dim appCLAColumnLine As Infragistics.UltraChart.Resources.Appearance.ColumnLineChartAppearance
        Dim appCompositeLegend As Infragistics.UltraChart.Resources.Appearance.CompositeLegend
        Dim appVerlauf As Infragistics.UltraChart.Resources.Appearance.DoughnutChartAppearance
        Dim GanttChartAppearance1 As Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance
        Dim appVerlaufBackgroundGradient As Infragistics.UltraChart.Resources.Appearance.GradientEffect
        Dim appLegend As Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim appBubbleBorder As Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim appValueFinancing As Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim appValueFinancingBackground As Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim appValueFinancingBorder As Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim appBarOneBorder As Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim RadarChartAppearance1 As Infragistics.UltraChart.Resources.Appearance.RadarChartAppearance
        Dim resources As System.ComponentModel.ComponentResourceManager
        Dim appChartCol3 As Infragistics.UltraChart.Resources.Appearance.SplineAreaChart3DAppearance
        Dim SplineChart3DAppearance1 As Infragistics.UltraChart.Resources.Appearance.SplineChart3DAppearance
        Dim appTreeMapChart As Infragistics.UltraChart.Resources.Appearance.TreeMapChartAppearance
        appLegend = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        appCLAColumnLine = New Infragistics.UltraChart.Resources.Appearance.ColumnLineChartAppearance()
        appChartAreaSpeicherFinanzierung = New Infragistics.UltraChart.Resources.Appearance.ChartArea()
        appTeilbetrachtung = New Infragistics.UltraChart.Resources.Appearance.AxisItem()
        appTeilbetrachtungFinanzielleRentabilitaet = New Infragistics.UltraChart.Resources.Appearance.AxisItem()
        axisItem1 = New Infragistics.UltraChart.Resources.Appearance.AxisItem()
        appBubbleBorder = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        appValueFinancing = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        clap1 = New Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance()
        clap2 = New Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance()
        appCompositeLegend = New Infragistics.UltraChart.Resources.Appearance.CompositeLegend()
        appValueFinancingBackground = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        appVerlauf = New Infragistics.UltraChart.Resources.Appearance.DoughnutChartAppearance()
        appVerlaufBackgroundGradient = New Infragistics.UltraChart.Resources.Appearance.GradientEffect()
        GanttChartAppearance1 = New Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance()
        appValueFinancingBorder = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        appBarOneBorder = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        RadarChartAppearance1 = New Infragistics.UltraChart.Resources.Appearance.RadarChartAppearance()
        appChartCol3 = New Infragistics.UltraChart.Resources.Appearance.SplineAreaChart3DAppearance()
        SplineChart3DAppearance1 = New Infragistics.UltraChart.Resources.Appearance.SplineChart3DAppearance()
        appTreeMapChart = New Infragistics.UltraChart.Resources.Appearance.TreeMapChartAppearance()
        resources = New System.ComponentModel.ComponentResourceManager(GetType(UserPVSpeicherPraesentation))
        Me.UltraChartSpeicher = New Infragistics.Win.UltraWinChart.UltraChart()
        Me.pnlChart = New Galnelio.Controls.Panel()
        Me.pnlNavigation = New Galnelio.Controls.Panel()
        Me.btnZurueck = New Galnelio.Controls.ButtonLanguage()
        Me.dtpLastgangTag = New System.Windows.Forms.DateTimePicker()
        Me.btnVorwaerts = New Galnelio.Controls.ButtonLanguage()
        Me.btnJahresuebersicht = New Galnelio.Controls.ButtonLanguage()
        Me.tlpPictureSave = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.UltraChartSpeicher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlChart.SuspendLayout()
        Me.pnlNavigation.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraChartSpeicher
        '
        Me.UltraChartSpeicher.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraChartSpeicher.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        appLegend.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        appLegend.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.UltraChartSpeicher.Axis.PE = appLegend
        Me.UltraChartSpeicher.Axis.X.Labels.Font = New System.Drawing.Font("", 7.0!)
        Me.UltraChartSpeicher.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.X.Labels.ItemFormatString = ""
        Me.UltraChartSpeicher.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChartSpeicher.Axis.X.Labels.SeriesLabels.FormatString = ""
        Me.UltraChartSpeicher.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.X.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChartSpeicher.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChartSpeicher.Axis.X.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.X.MajorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChartSpeicher.Axis.X.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.X.MinorGridLines.Visible = False
        Me.UltraChartSpeicher.Axis.X.Visible = True
        Me.UltraChartSpeicher.Axis.X2.Labels.Font = New System.Drawing.Font("", 7.0!)
        Me.UltraChartSpeicher.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChartSpeicher.Axis.X2.Labels.ItemFormatString = ""
        Me.UltraChartSpeicher.Axis.X2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChartSpeicher.Axis.X2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChartSpeicher.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChartSpeicher.Axis.X2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChartSpeicher.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.X2.Labels.Visible = False
        Me.UltraChartSpeicher.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChartSpeicher.Axis.X2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.X2.MajorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChartSpeicher.Axis.X2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.X2.MinorGridLines.Visible = False
        Me.UltraChartSpeicher.Axis.X2.Visible = False
        Me.UltraChartSpeicher.Axis.Y.Labels.Font = New System.Drawing.Font("", 7.0!)
        Me.UltraChartSpeicher.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChartSpeicher.Axis.Y.Labels.ItemFormatString = ""
        Me.UltraChartSpeicher.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.UltraChartSpeicher.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChartSpeicher.Axis.Y.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Transparent
        Me.UltraChartSpeicher.Axis.Y.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Y.MajorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Y.MinorGridLines.Color = System.Drawing.Color.Transparent
        Me.UltraChartSpeicher.Axis.Y.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Y.MinorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.Y.TickmarkInterval = 50.0R
        Me.UltraChartSpeicher.Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.UltraChartSpeicher.Axis.Y.Visible = True
        Me.UltraChartSpeicher.Axis.Y2.Labels.Font = New System.Drawing.Font("", 7.0!)
        Me.UltraChartSpeicher.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.Y2.Labels.ItemFormatString = ""
        Me.UltraChartSpeicher.Axis.Y2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChartSpeicher.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.Y2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Y2.Labels.Visible = False
        Me.UltraChartSpeicher.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChartSpeicher.Axis.Y2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Y2.MajorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChartSpeicher.Axis.Y2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Y2.MinorGridLines.Visible = False
        Me.UltraChartSpeicher.Axis.Y2.Visible = False
        Me.UltraChartSpeicher.Axis.Z.Labels.Font = New System.Drawing.Font("", 7.0!)
        Me.UltraChartSpeicher.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.Z.Labels.ItemFormatString = ""
        Me.UltraChartSpeicher.Axis.Z.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.Z.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChartSpeicher.Axis.Z.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Z.MajorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChartSpeicher.Axis.Z.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Z.MinorGridLines.Visible = False
        Me.UltraChartSpeicher.Axis.Z.Visible = False
        Me.UltraChartSpeicher.Axis.Z2.Labels.Font = New System.Drawing.Font("", 7.0!)
        Me.UltraChartSpeicher.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.Z2.Labels.ItemFormatString = ""
        Me.UltraChartSpeicher.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.Axis.Z2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChartSpeicher.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChartSpeicher.Axis.Z2.Labels.Visible = False
        Me.UltraChartSpeicher.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChartSpeicher.Axis.Z2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Z2.MajorGridLines.Visible = True
        Me.UltraChartSpeicher.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChartSpeicher.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChartSpeicher.Axis.Z2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.UltraChartSpeicher.Axis.Z2.MinorGridLines.Visible = False
        Me.UltraChartSpeicher.Axis.Z2.Visible = False
        Me.UltraChartSpeicher.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UltraChartSpeicher.Border.CornerRadius = 5
        Me.UltraChartSpeicher.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.Composite
        Me.UltraChartSpeicher.ColorModel.AlphaLevel = CType(150, Byte)
        appCLAColumnLine.Column.ColumnSpacing = 0
        Me.UltraChartSpeicher.ColumnLineChart = appCLAColumnLine
        appTeilbetrachtung.DataType = Infragistics.UltraChart.Shared.Styles.AxisDataType.String
        appTeilbetrachtung.Extent = 50
        appTeilbetrachtung.Key = "xAchse"
        appTeilbetrachtung.Labels.Font = New System.Drawing.Font("", 6.0!)
        appTeilbetrachtung.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        appTeilbetrachtung.Labels.ItemFormatString = ""
        appTeilbetrachtung.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        appTeilbetrachtung.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        appTeilbetrachtung.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        appTeilbetrachtung.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Near
        appTeilbetrachtung.Labels.VerticalAlign = System.Drawing.StringAlignment.Near
        appTeilbetrachtung.LineThickness = 1
        appTeilbetrachtung.MajorGridLines.AlphaLevel = CType(255, Byte)
        appTeilbetrachtung.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        appTeilbetrachtung.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        appTeilbetrachtung.MajorGridLines.Visible = True
        appTeilbetrachtung.MinorGridLines.AlphaLevel = CType(255, Byte)
        appTeilbetrachtung.MinorGridLines.Color = System.Drawing.Color.LightGray
        appTeilbetrachtung.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        appTeilbetrachtung.MinorGridLines.Visible = False
        appTeilbetrachtung.OrientationType = Infragistics.UltraChart.Shared.Styles.AxisNumber.X_Axis
        appTeilbetrachtung.SetLabelAxisType = Infragistics.UltraChart.Core.Layers.SetLabelAxisType.GroupBySeries
        appTeilbetrachtungFinanzielleRentabilitaet.DataType = Infragistics.UltraChart.Shared.Styles.AxisDataType.Numeric
        appTeilbetrachtungFinanzielleRentabilitaet.Extent = 40
        appTeilbetrachtungFinanzielleRentabilitaet.Key = "yAchse"
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.Font = New System.Drawing.Font("", 7.0!)
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.ItemFormatString = ""
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        appTeilbetrachtungFinanzielleRentabilitaet.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        appTeilbetrachtungFinanzielleRentabilitaet.LineThickness = 1
        appTeilbetrachtungFinanzielleRentabilitaet.MajorGridLines.AlphaLevel = CType(255, Byte)
        appTeilbetrachtungFinanzielleRentabilitaet.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        appTeilbetrachtungFinanzielleRentabilitaet.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        appTeilbetrachtungFinanzielleRentabilitaet.MajorGridLines.Visible = True
        appTeilbetrachtungFinanzielleRentabilitaet.MinorGridLines.AlphaLevel = CType(255, Byte)
        appTeilbetrachtungFinanzielleRentabilitaet.MinorGridLines.Color = System.Drawing.Color.LightGray
        appTeilbetrachtungFinanzielleRentabilitaet.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        appTeilbetrachtungFinanzielleRentabilitaet.MinorGridLines.Visible = False
        appTeilbetrachtungFinanzielleRentabilitaet.OrientationType = Infragistics.UltraChart.Shared.Styles.AxisNumber.Y_Axis
        appTeilbetrachtungFinanzielleRentabilitaet.SetLabelAxisType = Infragistics.UltraChart.Core.Layers.SetLabelAxisType.GroupBySeries
        appTeilbetrachtungFinanzielleRentabilitaet.TickmarkInterval = 0.2R
        appTeilbetrachtungFinanzielleRentabilitaet.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        axisItem1.DataType = Infragistics.UltraChart.Shared.Styles.AxisDataType.String
        axisItem1.Extent = 10
        axisItem1.Key = "x2Achse"
        axisItem1.Labels.Font = New System.Drawing.Font("", 7.0!)
        axisItem1.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        axisItem1.Labels.ItemFormatString = ""
        axisItem1.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        axisItem1.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        axisItem1.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        axisItem1.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        axisItem1.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        axisItem1.Labels.Visible = False
        axisItem1.LineThickness = 1
        axisItem1.MajorGridLines.AlphaLevel = CType(255, Byte)
        axisItem1.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        axisItem1.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        axisItem1.MajorGridLines.Visible = False
        axisItem1.MinorGridLines.AlphaLevel = CType(255, Byte)
        axisItem1.MinorGridLines.Color = System.Drawing.Color.LightGray
        axisItem1.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        axisItem1.MinorGridLines.Visible = False
        axisItem1.OrientationType = Infragistics.UltraChart.Shared.Styles.AxisNumber.X2_Axis
        axisItem1.SetLabelAxisType = Infragistics.UltraChart.Core.Layers.SetLabelAxisType.ContinuousData
        axisItem1.Visible = False
        appChartAreaSpeicherFinanzierung.Axes.Add(appTeilbetrachtung)
        appChartAreaSpeicherFinanzierung.Axes.Add(appTeilbetrachtungFinanzielleRentabilitaet)
        appChartAreaSpeicherFinanzierung.Axes.Add(axisItem1)
        appChartAreaSpeicherFinanzierung.Border.Thickness = 0
        appChartAreaSpeicherFinanzierung.Bounds = New System.Drawing.Rectangle(0, 0, 95, 85)
        appChartAreaSpeicherFinanzierung.BoundsMeasureType = Infragistics.UltraChart.Shared.Styles.MeasureType.Percentage
        appBubbleBorder.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        appChartAreaSpeicherFinanzierung.GridPE = appBubbleBorder
        appChartAreaSpeicherFinanzierung.Key = "chartArea"
        appChartAreaSpeicherFinanzierung.PE = appValueFinancing
        Me.UltraChartSpeicher.CompositeChart.ChartAreas.Add(appChartAreaSpeicherFinanzierung)
        clap1.AxisXKey = "xAchse"
        clap1.AxisYKey = "yAchse"
        clap1.ChartAreaKey = "chartArea"
        clap1.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.StackColumnChart
        clap1.Key = "saeulen"
        clap1.SwapRowsAndColumns = True
        clap2.AxisXKey = "x2Achse"
        clap2.AxisYKey = "yAchse"
        clap2.ChartAreaKey = "chartArea"
        clap2.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.LineChart
        clap2.Key = "linie"
        Me.UltraChartSpeicher.CompositeChart.ChartLayers.AddRange(New Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance() {clap1, clap2})
        appCompositeLegend.Bounds = New System.Drawing.Rectangle(1, 90, 30, 10)
        appCompositeLegend.BoundsMeasureType = Infragistics.UltraChart.Shared.Styles.MeasureType.Percentage
        appValueFinancingBackground.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.CustomBrush
        appCompositeLegend.PE = appValueFinancingBackground
        Me.UltraChartSpeicher.CompositeChart.Legends.Add(appCompositeLegend)
        Me.UltraChartSpeicher.Data.EmptyStyle.LineStyle.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dash
        Me.UltraChartSpeicher.DoughnutChart = appVerlauf
        Me.UltraChartSpeicher.Effects.Effects.Add(appVerlaufBackgroundGradient)
        Me.UltraChartSpeicher.ForeColor = System.Drawing.SystemColors.ControlText
        appValueFinancingBorder.Fill = System.Drawing.Color.Yellow
        GanttChartAppearance1.CompletePercentagesPE = appValueFinancingBorder
        appBarOneBorder.Fill = System.Drawing.Color.White
        GanttChartAppearance1.EmptyPercentagesPE = appBarOneBorder
        GanttChartAppearance1.LinkLineStyle.EndStyle = Infragistics.UltraChart.Shared.Styles.LineCapStyle.ArrowAnchor
        GanttChartAppearance1.OwnersLabelStyle.Font = New System.Drawing.Font("", 7.8!)
        Me.UltraChartSpeicher.GanttChart = GanttChartAppearance1
        Me.UltraChartSpeicher.Location = New System.Drawing.Point(3, 3)
        Me.UltraChartSpeicher.Name = "UltraChartSpeicher"
        RadarChartAppearance1.StartAngle = 0.0!
        Me.UltraChartSpeicher.RadarChart = RadarChartAppearance1
        Me.UltraChartSpeicher.Size = New System.Drawing.Size(669, 266)
        Me.UltraChartSpeicher.SplineAreaChart3D = appChartCol3
        Me.UltraChartSpeicher.SplineChart3D = SplineChart3DAppearance1
        Me.UltraChartSpeicher.TabIndex = 22
        Me.UltraChartSpeicher.TitleTop.Font = New System.Drawing.Font("", 7.8!)
        Me.UltraChartSpeicher.TitleTop.Visible = False
        appTreeMapChart.BoxStyle = Nothing
        appTreeMapChart.LabelStyle.Font = New System.Drawing.Font("", 7.8!)
        appTreeMapChart.LabelStyle.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChartSpeicher.TreeMapChart = appTreeMapChart
        '
        'pnlChart
        '
        Me.pnlChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlChart.BackgroundColor = System.Drawing.Color.Transparent
        Me.pnlChart.BackgroundColor = System.Drawing.Color.Transparent
        Me.pnlChart.Controls.Add(Me.UltraChartSpeicher)
        Me.pnlChart.Location = New System.Drawing.Point(3, 3)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(675, 170)
        Me.pnlChart.TabIndex = 23
        '
        'pnlNavigation
        '
        Me.pnlNavigation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlNavigation.BackgroundColor = System.Drawing.Color.Transparent
        Me.pnlNavigation.BackgroundColor = System.Drawing.Color.Transparent
        Me.pnlNavigation.Controls.Add(Me.btnJahresuebersicht)
        Me.pnlNavigation.Controls.Add(Me.dtpLastgangTag)
        Me.pnlNavigation.Controls.Add(Me.btnZurueck)
        Me.pnlNavigation.Controls.Add(Me.btnVorwaerts)
        Me.pnlNavigation.Location = New System.Drawing.Point(6, 276)
        Me.pnlNavigation.Name = "pnlNavigation"
        Me.pnlNavigation.Size = New System.Drawing.Size(282, 56)
        Me.pnlNavigation.TabIndex = 8
        '
        'btnAktualisieren
        '
        Me.btnJahresuebersicht.Bevel = True
        Me.btnJahresuebersicht.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnJahresuebersicht.Image = CType(resources.GetObject("btnAktualisieren.Image"), System.Drawing.Image)
        Me.btnJahresuebersicht.ImageBackColor = System.Drawing.SystemColors.Control
        Me.btnJahresuebersicht.IsToggle = False
        Me.btnJahresuebersicht.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnJahresuebersicht.Location = New System.Drawing.Point(3, 31)
        Me.btnJahresuebersicht.Name = "btnAktualisieren"
        Me.btnJahresuebersicht.OriginalImage = Nothing
        Me.btnJahresuebersicht.PressedImage = Nothing
        Me.btnJahresuebersicht.RolloverImage = Nothing
        Me.btnJahresuebersicht.Size = New System.Drawing.Size(276, 23)
        Me.btnJahresuebersicht.TabIndex = 6
        Me.btnJahresuebersicht.Text = ""
        '
        'dtpDatum
        '
        Me.dtpLastgangTag.Location = New System.Drawing.Point(41, 5)
        Me.dtpLastgangTag.Name = "dtpDatum"
        Me.dtpLastgangTag.Size = New System.Drawing.Size(200, 20)
        Me.dtpLastgangTag.TabIndex = 3
        '
        'btnZurueck
        '
        Me.btnZurueck.Bevel = True
        Me.btnZurueck.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnZurueck.Image = CType(resources.GetObject("btnZurueck.Image"), System.Drawing.Image)
        Me.btnZurueck.ImageBackColor = System.Drawing.SystemColors.Control
        Me.btnZurueck.IsToggle = False
        Me.btnZurueck.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnZurueck.Location = New System.Drawing.Point(3, 2)
        Me.btnZurueck.Name = "btnZurueck"
        Me.btnZurueck.OriginalImage = Nothing
        Me.btnZurueck.PressedImage = Nothing
        Me.btnZurueck.RolloverImage = Nothing
        Me.btnZurueck.Size = New System.Drawing.Size(32, 23)
        Me.btnZurueck.TabIndex = 5
        Me.btnZurueck.Text = ""
        '
        'btnVor
        '
        Me.btnVorwaerts.Bevel = True
        Me.btnVorwaerts.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnVorwaerts.Image = CType(resources.GetObject("btnVor.Image"), System.Drawing.Image)
        Me.btnVorwaerts.ImageBackColor = System.Drawing.SystemColors.Control
        Me.btnVorwaerts.IsToggle = False
        Me.btnVorwaerts.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnVorwaerts.Location = New System.Drawing.Point(247, 2)
        Me.btnVorwaerts.Name = "btnVor"
        Me.btnVorwaerts.OriginalImage = Nothing
        Me.btnVorwaerts.PressedImage = Nothing
        Me.btnVorwaerts.RolloverImage = Nothing
        Me.btnVorwaerts.Size = New System.Drawing.Size(32, 23)
        Me.btnVorwaerts.TabIndex = 4
        Me.btnVorwaerts.Text = ""
        '
        'tlpKennzahlen
        '
        Me.tlpPictureSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tlpPictureSave.ColumnCount = 5
        Me.tlpPictureSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpPictureSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpPictureSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpPictureSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpPictureSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpPictureSave.Location = New System.Drawing.Point(294, 175)
        Me.tlpPictureSave.Name = "tlpKennzahlen"
        Me.tlpPictureSave.RowCount = 2
        Me.tlpPictureSave.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpPictureSave.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpPictureSave.Size = New System.Drawing.Size(430, 215)
        Me.tlpPictureSave.TabIndex = 24
        '
        'UserPVSpeicherPraesentation
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.tlpPictureSave)
        Me.Controls.Add(Me.pnlNavigation)
        Me.Controls.Add(Me.pnlChart)
        Me.Name = "UserPVSpeicherPraesentation"
        Me.Size = New System.Drawing.Size(681, 388)
        Me.Text = ""
        CType(Me.UltraChartSpeicher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlChart.ResumeLayout(False)
        Me.pnlNavigation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents UltraChartSpeicher As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents pnlChart As Galnelio.Controls.Panel
    Friend WithEvents pnlNavigation As Galnelio.Controls.Panel
End Class
End Namespace
