' Builds the consumption chart in code: initalizeUltraChart creates a new UltraChart, styles all
' six axes, sets tooltips and colouring, then adds the chart to PanelChart, sets the translated
' heading and registers one line appearance. It uses the fields UltraChartVerbrauch, PanelChart
' and LabelUeberschrift from the other part of the partial class. PanelChart and LabelUeberschrift
' must already exist when the method runs, or the accesses to them throw a NullReferenceException.
' Each call assigns a fresh chart to UltraChartVerbrauch and adds that instance to the panel, so a
' second call leaves two chart controls in PanelChart.
Partial Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    '''<summary>
    ''' Initialisiert das Chart
    '''</summary>
    Private Sub initalizeUltraChart()
        ' The gradient effect keeps its default settings; it is only added to the chart's Effects
        ' collection further down.
        Dim gradientEffect As Infragistics.UltraChart.Resources.Appearance.GradientEffect
        Dim tempLineApp450 As Infragistics.UltraChart.Resources.Appearance.LineAppearance

        gradientEffect = New Infragistics.UltraChart.Resources.Appearance.GradientEffect
        ' Assigning a new instance here discards the field's previous reference without removing
        ' that earlier control from PanelChart.
        UltraChartVerbrauch = New Infragistics.Win.UltraWinChart.UltraChart

        With UltraChartVerbrauch
            ' The cream background (ARGB 255, 248, 220) fills the axis area behind the plotted
            ' data.
            .Axis.BackColor = Color.FromArgb(255, 248, 220)

            ' Y2 is the only vertical axis left visible, so its labels and silver dotted major
            ' grid lines are the value scale the user sees.
            With .Axis.Y2
                .Labels.Font = SystemFonts.DefaultFont
                .Labels.FontColor = Color.Gray
                .Labels.HorizontalAlign = StringAlignment.Near
                .Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
                .Labels.SeriesLabels.Font = SystemFonts.DefaultFont
                .Labels.SeriesLabels.FontColor = Color.Gray
                .Labels.SeriesLabels.HorizontalAlign = StringAlignment.Far
                .Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.VerticalAlign = StringAlignment.Far
                .Labels.VerticalAlign = StringAlignment.Far
                .LineThickness = 1
                .MajorGridLines.AlphaLevel = 255
                .MajorGridLines.Color = Color.Silver
                .MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MajorGridLines.Visible = True
                .MinorGridLines.AlphaLevel = 255
                .MinorGridLines.Color = Color.Gray
                .MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MinorGridLines.Visible = False
                ' With the Hours interval type, an interval of 15 means one tick every 15 hours if
                ' the axis carries date or time values.
                .TickmarkIntervalType = Infragistics.UltraChart.Shared.Styles.AxisIntervalType.Hours
                .TickmarkInterval = 15
                .Visible = True
            End With

            ' Y is fully configured but hidden, both as an axis and through its labels. Y2 shows
            ' the scale in its place, with Y's major grid lines still configured.
            With .Axis.Y
                .Labels.Font = SystemFonts.DefaultFont
                .Labels.FontColor = Color.DimGray
                .Labels.HorizontalAlign = StringAlignment.Far
                ' The 00.00 mask pads values to two integer and two decimal digits. For example,
                ' 7.5 is shown as 07.50 and 123.456 as 123.46.
                .Labels.ItemFormatString = "<DATA_VALUE:00.00>"
                .Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
                .Labels.SeriesLabels.Font = SystemFonts.DefaultFont
                .Labels.SeriesLabels.FontColor = Color.DimGray
                .Labels.SeriesLabels.HorizontalAlign = StringAlignment.Center
                .Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.VerticalAlign = StringAlignment.Center
                .Labels.VerticalAlign = StringAlignment.Center
                .Labels.Visible = False
                .LineThickness = 1
                .MajorGridLines.AlphaLevel = 255
                .MajorGridLines.Color = Color.Gainsboro
                .MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MajorGridLines.Visible = True
                .MinorGridLines.AlphaLevel = 255
                .MinorGridLines.Color = Color.LightGray
                .MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MinorGridLines.Visible = False
                .TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
                .Visible = False
            End With

            ' X2 is the visible horizontal axis and shows each item's label text, rotated to read
            ' vertically.
            With .Axis.X2
                .Labels.Font = SystemFonts.DefaultFont
                .Labels.FontColor = Color.Gray
                .Labels.HorizontalAlign = StringAlignment.Far
                .Labels.ItemFormatString = "<ITEM_LABEL>"
                .Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.Font = SystemFonts.DefaultFont
                .Labels.SeriesLabels.FontColor = Color.Gray
                .Labels.SeriesLabels.HorizontalAlign = StringAlignment.Center
                .Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
                .Labels.SeriesLabels.VerticalAlign = StringAlignment.Center
                .Labels.VerticalAlign = StringAlignment.Center
                .LineThickness = 1
                .MajorGridLines.AlphaLevel = 255
                .MajorGridLines.Color = Color.Silver
                .MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MajorGridLines.Visible = True
                .MinorGridLines.AlphaLevel = 255
                .MinorGridLines.Color = Color.WhiteSmoke
                .MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MinorGridLines.Visible = False
                ' A Custom range makes the axis use its RangeMin and RangeMax instead of the data
                ' extent; this method does not assign either value.
                .RangeType = Infragistics.UltraChart.Shared.Styles.AxisRangeType.Custom
                .TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
                .Visible = True
            End With

            ' X mirrors X2's label settings but stays hidden, so only X2's labels appear along the
            ' horizontal edge.
            With .Axis.X
                ' Each New Font call creates its own font object, so X, Z and Z2 each hold
                ' separate Verdana 7 instances for labels and series labels.
                .Labels.Font = New Font("Verdana", 7)
                .Labels.FontColor = Color.DimGray
                .Labels.HorizontalAlign = StringAlignment.Near
                .Labels.ItemFormatString = "<ITEM_LABEL>"
                .Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.Font = New Font("Verdana", 7)
                .Labels.SeriesLabels.FontColor = Color.DimGray
                .Labels.SeriesLabels.HorizontalAlign = StringAlignment.Center
                .Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
                .Labels.SeriesLabels.VerticalAlign = StringAlignment.Center
                .Labels.VerticalAlign = StringAlignment.Center
                .Labels.Visible = False
                .LineThickness = 1
                .MajorGridLines.AlphaLevel = 255
                .MajorGridLines.Color = Color.Gainsboro
                .MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MajorGridLines.Visible = True
                .MinorGridLines.AlphaLevel = 255
                .MinorGridLines.Color = Color.LightGray
                .MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MinorGridLines.Visible = False
                ' The interval of 20 only matters if X is ever made visible, because both the axis
                ' and its labels are switched off below.
                .TickmarkInterval = 20
                .TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
                .Visible = False
            End With

            ' Z and Z2 are depth axes and are hidden here. They are configured to the same style
            ' as the others so that switching one on gives matching fonts and grid lines.
            With .Axis.Z
                .Labels.Font = New Font("Verdana", 7)
                .Labels.FontColor = Color.Black
                .Labels.HorizontalAlign = StringAlignment.Near
                ' An empty format string leaves Z with no item label text, whereas X and X2 use
                ' the item label.
                .Labels.ItemFormatString = ""
                .Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.Font = New Font("Verdana", 7)
                .Labels.SeriesLabels.FontColor = Color.Black
                .Labels.SeriesLabels.HorizontalAlign = StringAlignment.Center
                .Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.VerticalAlign = StringAlignment.Center
                .Labels.VerticalAlign = StringAlignment.Center
                .LineThickness = 1
                .MajorGridLines.AlphaLevel = 255
                .MajorGridLines.Color = Color.Gainsboro
                .MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MajorGridLines.Visible = True
                .MinorGridLines.AlphaLevel = 255
                .MinorGridLines.Color = Color.LightGray
                .MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MinorGridLines.Visible = False
                .TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
                .Visible = False
            End With

            With .Axis.Z2
                .Labels.Font = New Font("Verdana", 7)
                .Labels.FontColor = Color.DimGray
                .Labels.HorizontalAlign = StringAlignment.Near
                .Labels.ItemFormatString = ""
                .Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.Font = New Font("Verdana", 7)
                .Labels.SeriesLabels.FontColor = Color.DimGray
                .Labels.SeriesLabels.HorizontalAlign = StringAlignment.Center
                .Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
                .Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
                .Labels.SeriesLabels.VerticalAlign = StringAlignment.Center
                .Labels.VerticalAlign = StringAlignment.Center
                .Labels.Visible = False
                .LineThickness = 1
                .MajorGridLines.AlphaLevel = 255
                .MajorGridLines.Color = Color.Gainsboro
                .MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MajorGridLines.Visible = True
                .MinorGridLines.AlphaLevel = 255
                .MinorGridLines.Color = Color.LightGray
                .MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
                .MinorGridLines.Visible = False
                .TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
                .Visible = False
            End With

            ' Tooltips appear while the mouse moves over a data point, not only on click.
            .Tooltips.Display = Infragistics.UltraChart.Shared.Styles.TooltipDisplay.MouseMove
            .BackgroundImageLayout = ImageLayout.Center

            ' CustomLinear interpolates data colours from Pink to DarkRed. Alpha 150 of 255 gives
            ' about 59 percent opacity, so grid lines stay visible through the fills.
            With .ColorModel
                .AlphaLevel = 150
                .ColorBegin = Color.Pink
                .ColorEnd = Color.DarkRed
                .ModelStyle = Infragistics.UltraChart.Shared.Styles.ColorModels.CustomLinear
            End With

            ' This is the only use of the gradient effect created at the top; it applies to the
            ' chart's rendered fills.
            .Effects.Effects.Add(gradientEffect)
            ' Filling the panel makes the chart resize with PanelChart. The Location of 0,0 set
            ' below is then overridden by the docking layout.
            .Dock = DockStyle.Fill
            ' An empty text means an empty data source shows a blank chart instead of a
            ' placeholder message.
            .EmptyChartText = ""
            .Location = New Point(0, 0)
            .Name = "UltraChartVerbrauch"
            .TabIndex = 3
            .BorderStyle = BorderStyle.None
            .Border.Thickness = 0
            ' Using the control's own font keeps any text drawn with the chart's default font
            ' consistent with the rest of the user control.
            .Font = Me.Font
        End With

        ' The chart is added only after all of its properties are set, so its first layout and
        ' paint already use the finished configuration.
        Me.PanelChart.Controls.Add(UltraChartVerbrauch)

        ' BringToFront raises the heading to the top of its parent's z-order. If the heading
        ' shares a parent with the chart, this keeps the fill-docked chart from covering it.
        Me.LabelUeberschrift.BringToFront()
        ' The heading text is looked up by section "UserVerbrauch" and key "Ueberschrift" in the
        ' translation store, so it follows the active language when this method runs.
        Me.LabelUeberschrift.Text = Galnelio.Sprache.Uebersetzung.Bereich("UserVerbrauch").Text("Ueberschrift")
        ' A transparent background lets whatever lies behind the heading show through around the
        ' text.
        Me.LabelUeberschrift.BackColor = Color.Transparent

        ' The appearance draws solid one-pixel lines, with a circle marker at each data point,
        ' filled steel blue and outlined in navy.
        tempLineApp450 = New Infragistics.UltraChart.Resources.Appearance.LineAppearance
        With tempLineApp450
            .LineStyle.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
            .Thickness = 1
            .IconAppearance.Icon = Infragistics.UltraChart.Shared.Styles.SymbolIcon.Circle
            .IconAppearance.PE.Fill = Color.SteelBlue
            .IconAppearance.PE.Stroke = Color.Navy
        End With
        ' The appearance is registered on the LineChart settings, so it only shows when the chart
        ' draws as a line chart. This method does not set the chart type.
        UltraChartVerbrauch.LineChart.LineAppearances.Add(tempLineApp450)

    End Sub

End Class
