' Gives the rest of UserPVSpeicherPraesentation a flat set of shared one-step accessors for
' building its charts, buttons, panel and table layout. Each accessor takes an untyped target,
' casts it with DirectCast to one concrete Infragistics chart, WinForms or Galnelio type, and
' reads or writes a single member. Getters return nested appearance objects and collections as
' Object, and the caller passes them into the matching setter or Add helper, which casts them
' again. A chart is therefore configured through chains such as GetCompositeChart, then
' GetChartAreas, then AddChartArea. The class declares no fields here, so all state lives in the
' objects passed in.
Imports Galnelio.Speicher
Imports Galnelio.WetterdatenSynthese
Imports Infragistics.UltraChart.Core.Primitives
Imports System.Runtime.CompilerServices

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation

    ''' <summary>
    ''' Every helper here carries NoInlining, which stops the JIT from folding the one-line body
    ''' into its caller, so each call keeps its own stack frame. The Byte parameter limits
    ''' AlphaLevel to 0 through 255 before the cast is even reached.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAlphaLevel(target As Object, value As Byte)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ColorAppearance).AlphaLevel = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColumnAppearance(target As Object) As Object
        ' The Column sub-appearance comes back as Object and is meant for SetSeriesSpacing, which
        ' casts it to ColumnChartAppearance. The property's runtime type must therefore be that
        ' class or derive from it, or the second call throws InvalidCastException.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ColumnLineChartAppearance).Column
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSeriesSpacing(target As Object, value As Integer)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ColumnChartAppearance).SeriesSpacing = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetColumnLineChart(target As Object, value As Object)
        ' The target is cast first and the value second, and only then is the property assigned. A
        ' value of any other appearance class therefore throws before the chart is changed,
        ' leaving its previous ColumnLineChart in place.
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).ColumnLineChart = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.ColumnLineChartAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisDataType(target As Object, value As Infragistics.UltraChart.Shared.Styles.AxisDataType)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisItem).DataType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisExtent(target As Object, value As Integer)
        ' Extent and LineThickness go through AxisAppearance, while DataType, Key,
        ' OrientationType, SetLabelAxisType and Visible go through AxisItem. One axis object can
        ' be handed to both groups only if its runtime type satisfies both casts.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisAppearance).Extent = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisKey(target As Object, value As Object)
        ' Layers find an axis by this string, through SetLayerAxisXKey and SetLayerAxisYKey.
        ' DirectCast to String lets Nothing through but throws for any non-string, so a number or
        ' enum has to be converted before it is passed.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisItem).Key = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisLineThickness(target As Object, value As Integer)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisAppearance).LineThickness = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisOrientationType(target As Object, value As Infragistics.UltraChart.Shared.Styles.AxisNumber)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisItem).OrientationType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisLabelAxisType(target As Object, value As Infragistics.UltraChart.Core.Layers.SetLabelAxisType)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisItem).SetLabelAxisType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisVisible(target As Object, value As Boolean)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.AxisItem).Visible = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartAreaAxes(target As Object) As Object
        ' Returns the area's AxisCollection untyped. AddAxis casts it back, so the two are used as
        ' a pair.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).Axes
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddAxis(target As Object, value As Object) As Integer
        ' The Integer from AxisCollection.Add is passed back unchanged. A caller that ignores it
        ' still has the axis added.
        Return DirectCast(target, Infragistics.UltraChart.Resources.AxisCollection).Add(DirectCast(value, Infragistics.UltraChart.Resources.Appearance.AxisItem))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartAreaBorder(target As Object) As Object
        ' The Border object is expected to reach SetBorderThickness, which casts it to
        ' BorderAppearance.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).Border
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderThickness(target As Object, value As Integer)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.BorderAppearance).Thickness = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartAreaBounds(target As Object, value As System.Drawing.Rectangle)
        ' Bounds is read in the unit chosen by BoundsMeasureType, so these two setters belong
        ' together. For example, Rectangle(0, 0, 100, 100) spans the whole chart under
        ' MeasureType.Percentage but only a 100 by 100 corner under MeasureType.Pixels.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).Bounds = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartAreaBoundsMeasureType(target As Object, value As Infragistics.UltraChart.Shared.Styles.MeasureType)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).BoundsMeasureType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartAreaGridPE(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).GridPE = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.PaintElement)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartAreaKey(target As Object, value As Object)
        ' This key is what SetLayerChartAreaKey refers to, so both strings have to agree for a
        ' layer to be placed in this area.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).Key = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartAreaPE(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartArea).PE = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.PaintElement)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCompositeChart(target As Object) As Object
        ' Starts the composite chain. The CompositeChartAppearance returned here is what
        ' GetChartAreas, GetChartLayers and GetLegends each cast again.
        Return DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).CompositeChart
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartAreas(target As Object) As Object
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeChartAppearance).ChartAreas
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddChartArea(target As Object, value As Object) As Integer
        ' The area added here should already carry its Key, because layers name their area only by
        ' that string.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartAreaCollection).Add(DirectCast(value, Infragistics.UltraChart.Resources.Appearance.ChartArea))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLayerAxisXKey(target As Object, value As Object)
        ' The X and Y axis keys are plain strings. A layer whose key matches no axis Key set
        ' through SetAxisKey has nothing to bind that side to.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance).AxisXKey = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLayerAxisYKey(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance).AxisYKey = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLayerChartAreaKey(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance).ChartAreaKey = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLayerChartType(target As Object, value As Infragistics.UltraChart.Shared.Styles.ChartType)
        ' Each layer chooses its own ChartType, which lets one composite chart mix, for example,
        ' column and line layers over the same area.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance).ChartType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLayerKey(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance).Key = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLayerSwapRowsAndColumns(target As Object, value As Boolean)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance).SwapRowsAndColumns = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartLayers(target As Object) As Object
        ' The ChartLayerCollection returned here is the target for AddChartLayerRange.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeChartAppearance).ChartLayers
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddChartLayerRange(target As Object, value As Object)
        ' AddRange needs an array, so the value must be a ChartLayerAppearance() built beforehand.
        ' A List or a single layer fails the cast.
        DirectCast(target, Infragistics.UltraChart.Core.Layers.ChartLayerCollection).AddRange(DirectCast(value, Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance()))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLegendBounds(target As Object, value As System.Drawing.Rectangle)
        ' Legend bounds follow the same unit rule as chart-area bounds, so
        ' SetLegendBoundsMeasureType decides whether this rectangle means percentages or pixels.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeLegend).Bounds = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLegendBoundsMeasureType(target As Object, value As Infragistics.UltraChart.Shared.Styles.MeasureType)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeLegend).BoundsMeasureType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLegendPE(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeLegend).PE = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.PaintElement)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLegends(target As Object) As Object
        ' Returns the CompositeLegendCollection that AddLegend casts back.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeChartAppearance).Legends
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddLegend(target As Object, value As Object) As Integer
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.CompositeLegendCollection).Add(DirectCast(value, Infragistics.UltraChart.Resources.Appearance.CompositeLegend))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartData(target As Object) As Object
        ' Opens the chain GetChartData, GetEmptyStyle, GetEmptyLineStyle, SetLineDrawStyle, which
        ' reaches the line style used for empty data points. Each step returns Object and the next
        ' one re-casts it, so the calls must run in this order.
        Return DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).Data
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEmptyStyle(target As Object) As Object
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.DataAppearance).EmptyStyle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEmptyLineStyle(target As Object) As Object
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.EmptyAppearance).LineStyle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLineDrawStyle(target As Object, value As Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        ' LineStyle is also the type returned by GetLinkLineStyle, so this setter serves both
        ' empty-point lines and Gantt link lines.
        DirectCast(target, Infragistics.UltraChart.Shared.Styles.LineStyle).DrawStyle = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDoughnutChart3D(target As Object, value As Object)
        ' Assigns a DoughnutChartAppearance. Any other appearance class passed as value throws
        ' before assignment.
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).DoughnutChart3D = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.DoughnutChartAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartEffects(target As Object) As Object
        ' Opens the chain GetChartEffects, GetEffectsCollection, AddEffect. The middle step
        ' unwraps the EffectsAppearance to its EffectsCollection.
        Return DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).Effects
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEffectsCollection(target As Object) As Object
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.EffectsAppearance).Effects
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddEffect(target As Object, value As Object) As Integer
        ' Any object implementing IEffect passes the cast. The Integer result is whatever
        ' EffectsCollection.Add returns.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Effects.EffectsCollection).Add(DirectCast(value, Infragistics.UltraChart.Resources.IEffect))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlTextColor() As System.Drawing.Color
        ' Reads SystemColors.ControlText on each call, so the colour follows the current Windows
        ' colour scheme, unlike the fixed Yellow and White below.
        Return System.Drawing.SystemColors.ControlText
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartForeColor(target As Object, value As System.Drawing.Color)
        ' Casts to UltraChart, while SetControlForeColor casts to Control. This one rejects any
        ' control that is not an UltraChart.
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).ForeColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetYellowColor() As System.Drawing.Color
        Return System.Drawing.Color.Yellow
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCompletePercentagesPE(target As Object, value As Object)
        ' Complete and empty percentages each take a PaintElement. GetYellowColor and
        ' GetWhiteColor supply fixed colours that do not follow the system scheme.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance).CompletePercentagesPE = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.PaintElement)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetWhiteColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetEmptyPercentagesPE(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance).EmptyPercentagesPE = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.PaintElement)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLinkLineStyle(target As Object) As Object
        ' The Gantt link line style is returned untyped for SetLineEndStyle, which casts it to
        ' LineStyle.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance).LinkLineStyle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLineEndStyle(target As Object, value As Infragistics.UltraChart.Shared.Styles.LineCapStyle)
        DirectCast(target, Infragistics.UltraChart.Shared.Styles.LineStyle).EndStyle = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetOwnersLabelStyle(target As Object) As Object
        ' The owners label style is a LabelStyle, the same type returned by GetTreeMapLabelStyle.
        ' SetLabelStyleFont and SetLabelVerticalAlign therefore work on either.
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance).OwnersLabelStyle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLabelStyleFont(target As Object, value As Object)
        ' The value must be a System.Drawing.Font or Nothing. Any other object throws
        ' InvalidCastException.
        DirectCast(target, Infragistics.UltraChart.Shared.Styles.LabelStyle).Font = DirectCast(value, System.Drawing.Font)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGanttChart(target As Object, value As Object)
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).GanttChart = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.GanttChartAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlLocation(target As Object, value As System.Drawing.Point)
        ' Location, Name, Size, TabIndex, AllowDrop, Cursor and BackgroundImage are set through
        ' the base Control type, so these helpers accept the charts, buttons and panels alike.
        DirectCast(target, System.Windows.Forms.Control).Location = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlName(target As Object, value As Object)
        DirectCast(target, System.Windows.Forms.Control).Name = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSplineTension(target As Object, value As Single)
        ' SplineTension takes a Single and is passed through without any range check here.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.RadarChartAppearance).SplineTension = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRadarChart(target As Object, value As Object)
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).RadarChart = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.RadarChartAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlSize(target As Object, value As System.Drawing.Size)
        DirectCast(target, System.Windows.Forms.Control).Size = value
    End Sub

    ''' <summary>
    ''' The 3D spline and spline-area setters each require their own appearance class. Passing one
    ''' where the other is expected throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSplineAreaChart3D(target As Object, value As Object)
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).SplineAreaChart3D = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.SplineAreaChart3DAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSplineChart3D(target As Object, value As Object)
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).SplineChart3D = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.SplineChart3DAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartTabIndex(target As Object, value As Integer)
        ' Unlike SetControlTabIndex, this cast accepts only an UltraChart.
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).TabIndex = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTooltips(target As Object) As Object
        ' The chart's tooltip appearance comes back untyped. SetTooltipFont and
        ' SetTooltipHighlightDataPoint cast it to WinTooltipAppearance.
        Return DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).Tooltips
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTooltipFont(target As Object, value As Object)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.WinTooltipAppearance).Font = DirectCast(value, System.Drawing.Font)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTooltipHighlightDataPoint(target As Object, value As Boolean)
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.WinTooltipAppearance).HighlightDataPoint = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTreeMapIndexOrder(target As Object, value As Object)
        ' IndexOrder must arrive as an Integer() array. Nothing passes the cast, but a List(Of
        ' Integer) throws.
        DirectCast(target, Infragistics.UltraChart.Resources.Appearance.TreeMapChartAppearance).IndexOrder = DirectCast(value, Integer())
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTreeMapLabelStyle(target As Object) As Object
        Return DirectCast(target, Infragistics.UltraChart.Resources.Appearance.TreeMapChartAppearance).LabelStyle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLabelVerticalAlign(target As Object, value As System.Drawing.StringAlignment)
        ' StringAlignment offers Near, Center and Far, which here position tree-map labels
        ' vertically.
        DirectCast(target, Infragistics.UltraChart.Shared.Styles.LabelStyle).VerticalAlign = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTreeMapChart(target As Object, value As Object)
        DirectCast(target, Infragistics.Win.UltraWinChart.UltraChart).TreeMapChart = DirectCast(value, Infragistics.UltraChart.Resources.Appearance.TreeMapChartAppearance)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelBackcolor(target As Object, value As Object)
        ' Unlike its neighbours, this helper passes value on with no DirectCast, so any conversion
        ' is left to the assignment to Backcolor itself.
        DirectCast(target, Galnelio.Controls.Panel).Backcolor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChildControls(target As Object) As Object
        ' Returns the ControlCollection for AddChildControl. Adding a control that already has
        ' another parent moves it to this one, as WinForms does for any Add.
        Return DirectCast(target, System.Windows.Forms.Control).Controls
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddChildControl(target As Object, value As Object)
        DirectCast(target, System.Windows.Forms.Control.ControlCollection).Add(DirectCast(value, System.Windows.Forms.Control))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlTabIndex(target As Object, value As Integer)
        DirectCast(target, System.Windows.Forms.Control).TabIndex = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnJahresuebersicht(target As Object) As Object
        ' The four field getters below cast the target to UserPVSpeicherPraesentation itself.
        ' Callers holding only an Object can reach these child controls only when the instance is
        ' of this class.
        Return DirectCast(target, UserPVSpeicherPraesentation).btnJahresuebersicht
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDtpLastgangTag(target As Object) As Object
        Return DirectCast(target, UserPVSpeicherPraesentation).dtpLastgangTag
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnZurueck(target As Object) As Object
        Return DirectCast(target, UserPVSpeicherPraesentation).btnZurueck
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBtnVorwaerts(target As Object) As Object
        Return DirectCast(target, UserPVSpeicherPraesentation).btnVorwaerts
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlAllowDrop(target As Object, value As Boolean)
        DirectCast(target, System.Windows.Forms.Control).AllowDrop = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonBackColor(target As Object, value As System.Drawing.Color)
        ' Casts to Galnelio.Controls.ButtonLanguage, so this setter and the DrawPicture and
        ' Picture2Draw setters reject any ordinary Button.
        DirectCast(target, Galnelio.Controls.ButtonLanguage).BackColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetResourceObject(target As Object, value As Object) As Object
        ' ResourceManager.GetObject returns Nothing when no resource has the given name.
        ' SetControlBackgroundImage then clears the image, while a found resource that is not an
        ' Image makes its cast throw.
        Return DirectCast(target, System.Resources.ResourceManager).GetObject(DirectCast(value, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlBackgroundImage(target As Object, value As Object)
        DirectCast(target, System.Windows.Forms.Control).BackgroundImage = DirectCast(value, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultCursor() As Object
        ' Cursors.Default returns a shared system cursor, suitable for giving to SetControlCursor
        ' on several controls.
        Return System.Windows.Forms.Cursors.Default
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlCursor(target As Object, value As Object)
        DirectCast(target, System.Windows.Forms.Control).Cursor = DirectCast(value, System.Windows.Forms.Cursor)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonDrawPicture(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Controls.ButtonLanguage).DrawPicture = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlForeColor(target As Object, value As System.Drawing.Color)
        DirectCast(target, System.Windows.Forms.Control).ForeColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonPicture2Draw(target As Object, value As Object)
        ' The three picture setters cast to Bitmap rather than Image. A resource from
        ' GetResourceObject must therefore be a Bitmap or Nothing, and any other Image type throws
        ' here.
        DirectCast(target, Galnelio.Controls.ButtonLanguage).Picture2Draw = DirectCast(value, System.Drawing.Bitmap)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonPicture2DrawDefault(target As Object, value As Object)
        DirectCast(target, Galnelio.Controls.ButtonLanguage).Picture2DrawDefault = DirectCast(value, System.Drawing.Bitmap)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetButtonPicture2DrawHover(target As Object, value As Object)
        DirectCast(target, Galnelio.Controls.ButtonLanguage).Picture2DrawHover = DirectCast(value, System.Drawing.Bitmap)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetUserControlTextKey(target As Object, value As Object)
        ' TextKey is set through Galnelio.UserControl, so the target must be that type or derive
        ' from it.
        DirectCast(target, Galnelio.UserControl).TextKey = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTlpPictureSave(target As Object) As Object
        Return DirectCast(target, UserPVSpeicherPraesentation).tlpPictureSave
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTableColumnCount(target As Object, value As Integer)
        ' ColumnCount and ColumnStyles are independent in TableLayoutPanel. For example,
        ' ColumnCount 3 with two styles added through AddTableColumnStyle leaves the third column
        ' without an explicit style.
        DirectCast(target, System.Windows.Forms.TableLayoutPanel).ColumnCount = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTableColumnStyles(target As Object) As Object
        Return DirectCast(target, System.Windows.Forms.TableLayoutPanel).ColumnStyles
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddTableColumnStyle(target As Object, value As Object) As Integer
        ' TableLayoutColumnStyleCollection.Add returns the index of the new style, so the first
        ' style added to an empty collection yields 0.
        Return DirectCast(target, System.Windows.Forms.TableLayoutColumnStyleCollection).Add(DirectCast(value, System.Windows.Forms.ColumnStyle))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTableRowCount(target As Object, value As Integer)
        ' RowCount is set without any matching row-style helper here, so the rows keep whatever
        ' styles the panel already holds.
        DirectCast(target, System.Windows.Forms.TableLayoutPanel).RowCount = value
    End Sub

End Class
End Namespace
