// Stands in for Infragistics UltraChart (namespace Infragistics.UltraChart.Resources.Appearance and
// Infragistics.UltraChart.Core.Layers): the appearance objects that the program sets on a chart.
// They keep what is set; the chart reads the axes, colours, layers and series when it paints.
using System.Collections.ObjectModel;
using System.Drawing;
using Infragistics.UltraChart.Core.Layers;
using Infragistics.UltraChart.Resources.Effects;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.UltraChart.Core.Layers
{
	public enum SetLabelAxisType
	{
		GroupBySeries,
		ContinuousData
	}

	/// <summary>
	/// The layers of a composite chart, or the layers a legend lists.
	/// </summary>
	public class ChartLayerCollection : Collection<Resources.Appearance.ChartLayerAppearance>
	{
		public void AddRange(Resources.Appearance.ChartLayerAppearance[] layers)
		{
			foreach (Resources.Appearance.ChartLayerAppearance layer in layers)
				this.Add(layer);
		}

		public Resources.Appearance.ChartLayerAppearance FromKey(string key)
		{
			foreach (Resources.Appearance.ChartLayerAppearance layer in this)
				if (layer.Key == key)
					return layer;
			return null;
		}
	}
}

namespace Infragistics.UltraChart.Resources.Appearance
{
	public class LabelLayoutAppearance
	{
		private AxisLabelLayoutBehaviors _Behavior = AxisLabelLayoutBehaviors.None;

		public AxisLabelLayoutBehaviors Behavior
		{
			get { return this._Behavior; }
			set { this._Behavior = value; }
		}
	}

	/// <summary>
	/// Labels along an axis: font, colour, alignment, orientation and layout.
	/// </summary>
	public class AxisLabelBaseAppearance : LabelStyle
	{
		private TextOrientation _Orientation = TextOrientation.Horizontal;
		private LabelLayoutAppearance _Layout = new LabelLayoutAppearance();
		private bool _Visible = true;

		public TextOrientation Orientation
		{
			get { return this._Orientation; }
			set { this._Orientation = value; }
		}

		public LabelLayoutAppearance Layout
		{
			get { return this._Layout; }
		}

		public bool Visible
		{
			get { return this._Visible; }
			set { this._Visible = value; }
		}
	}

	public class SeriesLabelAppearance : AxisLabelBaseAppearance
	{
		private string _FormatString = "";

		public string FormatString
		{
			get { return this._FormatString; }
			set { this._FormatString = value; }
		}
	}

	public class AxisLabelAppearance : AxisLabelBaseAppearance
	{
		private string _ItemFormatString = "";
		private SeriesLabelAppearance _SeriesLabels = new SeriesLabelAppearance();

		public string ItemFormatString
		{
			get { return this._ItemFormatString; }
			set { this._ItemFormatString = value; }
		}

		public SeriesLabelAppearance SeriesLabels
		{
			get { return this._SeriesLabels; }
		}
	}

	public class GridlinesAppearance
	{
		private byte _AlphaLevel = 255;
		private Color _Color = Color.Gainsboro;
		private LineDrawStyle _DrawStyle = LineDrawStyle.Solid;
		private bool _Visible = true;
		private int _Thickness = 1;

		public byte AlphaLevel
		{
			get { return this._AlphaLevel; }
			set { this._AlphaLevel = value; }
		}

		public Color Color
		{
			get { return this._Color; }
			set { this._Color = value; }
		}

		public LineDrawStyle DrawStyle
		{
			get { return this._DrawStyle; }
			set { this._DrawStyle = value; }
		}

		public bool Visible
		{
			get { return this._Visible; }
			set { this._Visible = value; }
		}

		public int Thickness
		{
			get { return this._Thickness; }
			set { this._Thickness = value; }
		}
	}

	/// <summary>
	/// One axis: visibility, line, labels, grid lines, tick marks and range.
	/// </summary>
	public class AxisAppearance
	{
		private bool _Visible = true;
		private int _LineThickness = 1;
		private int _Extent;
		private AxisLabelAppearance _Labels = new AxisLabelAppearance();
		private GridlinesAppearance _MajorGridLines = new GridlinesAppearance();
		private GridlinesAppearance _MinorGridLines = new GridlinesAppearance();
		private AxisTickStyle _TickmarkStyle = AxisTickStyle.Smart;
		private double _TickmarkInterval;
		private AxisIntervalType _TickmarkIntervalType = AxisIntervalType.Ticks;
		private AxisRangeType _RangeType = AxisRangeType.Automatic;
		private double _RangeMin;
		private double _RangeMax;

		public AxisAppearance()
		{
			this._MinorGridLines.Visible = false;
		}

		public bool Visible
		{
			get { return this._Visible; }
			set { this._Visible = value; }
		}

		public int LineThickness
		{
			get { return this._LineThickness; }
			set { this._LineThickness = value; }
		}

		public int Extent
		{
			get { return this._Extent; }
			set { this._Extent = value; }
		}

		public AxisLabelAppearance Labels
		{
			get { return this._Labels; }
		}

		public GridlinesAppearance MajorGridLines
		{
			get { return this._MajorGridLines; }
		}

		public GridlinesAppearance MinorGridLines
		{
			get { return this._MinorGridLines; }
		}

		public AxisTickStyle TickmarkStyle
		{
			get { return this._TickmarkStyle; }
			set { this._TickmarkStyle = value; }
		}

		public double TickmarkInterval
		{
			get { return this._TickmarkInterval; }
			set { this._TickmarkInterval = value; }
		}

		public AxisIntervalType TickmarkIntervalType
		{
			get { return this._TickmarkIntervalType; }
			set { this._TickmarkIntervalType = value; }
		}

		public AxisRangeType RangeType
		{
			get { return this._RangeType; }
			set { this._RangeType = value; }
		}

		public double RangeMin
		{
			get { return this._RangeMin; }
			set { this._RangeMin = value; }
		}

		public double RangeMax
		{
			get { return this._RangeMax; }
			set { this._RangeMax = value; }
		}
	}

	/// <summary>
	/// An axis of a chart area in a composite chart, found by its key.
	/// </summary>
	public class AxisItem : AxisAppearance
	{
		private string _Key = "";
		private AxisDataType _DataType = AxisDataType.Numeric;
		private AxisNumber _OrientationType = AxisNumber.X_Axis;
		private SetLabelAxisType _SetLabelAxisType = SetLabelAxisType.GroupBySeries;

		public string Key
		{
			get { return this._Key; }
			set { this._Key = value; }
		}

		public AxisDataType DataType
		{
			get { return this._DataType; }
			set { this._DataType = value; }
		}

		public AxisNumber OrientationType
		{
			get { return this._OrientationType; }
			set { this._OrientationType = value; }
		}

		public SetLabelAxisType SetLabelAxisType
		{
			get { return this._SetLabelAxisType; }
			set { this._SetLabelAxisType = value; }
		}
	}

	/// <summary>
	/// The axes of a (not composite) chart and their background.
	/// </summary>
	public class AxesAppearance
	{
		private AxisAppearance _X = new AxisAppearance();
		private AxisAppearance _Y = new AxisAppearance();
		private AxisAppearance _Z = new AxisAppearance();
		private AxisAppearance _X2 = new AxisAppearance();
		private AxisAppearance _Y2 = new AxisAppearance();
		private AxisAppearance _Z2 = new AxisAppearance();
		private Color _BackColor = Color.Empty;
		private PaintElement _PE = new PaintElement();

		public AxesAppearance()
		{
			this._Z.Visible = false;
			this._X2.Visible = false;
			this._Y2.Visible = false;
			this._Z2.Visible = false;
		}

		public AxisAppearance X { get { return this._X; } }
		public AxisAppearance Y { get { return this._Y; } }
		public AxisAppearance Z { get { return this._Z; } }
		public AxisAppearance X2 { get { return this._X2; } }
		public AxisAppearance Y2 { get { return this._Y2; } }
		public AxisAppearance Z2 { get { return this._Z2; } }

		public Color BackColor
		{
			get { return this._BackColor; }
			set { this._BackColor = value; }
		}

		public PaintElement PE
		{
			get { return this._PE; }
			set { this._PE = value; }
		}
	}

	public class BorderAppearance
	{
		private int _Thickness = 1;
		private int _CornerRadius;
		private Color _Color = Color.Black;

		public int Thickness
		{
			get { return this._Thickness; }
			set { this._Thickness = value; }
		}

		public int CornerRadius
		{
			get { return this._CornerRadius; }
			set { this._CornerRadius = value; }
		}

		public Color Color
		{
			get { return this._Color; }
			set { this._Color = value; }
		}
	}

	/// <summary>
	/// The colours a chart gives series that have no paint element of their own.
	/// </summary>
	public class ColorAppearance
	{
		private byte _AlphaLevel = 255;
		private Color _ColorBegin = Color.SteelBlue;
		private Color _ColorEnd = Color.DarkRed;
		private ColorModels _ModelStyle = ColorModels.CustomLinear;

		public byte AlphaLevel
		{
			get { return this._AlphaLevel; }
			set { this._AlphaLevel = value; }
		}

		public Color ColorBegin
		{
			get { return this._ColorBegin; }
			set { this._ColorBegin = value; }
		}

		public Color ColorEnd
		{
			get { return this._ColorEnd; }
			set { this._ColorEnd = value; }
		}

		public ColorModels ModelStyle
		{
			get { return this._ModelStyle; }
			set { this._ModelStyle = value; }
		}
	}

	/// <summary>
	/// A drawing area of a composite chart with its axes.
	/// </summary>
	public class ChartArea
	{
		private string _Key = "";
		private AxisCollection _Axes = new AxisCollection();
		private BorderAppearance _Border = new BorderAppearance();
		private Rectangle _Bounds = Rectangle.Empty;
		private MeasureType _BoundsMeasureType = MeasureType.Pixels;
		private PaintElement _GridPE = new PaintElement();
		private PaintElement _PE = new PaintElement();

		public string Key
		{
			get { return this._Key; }
			set { this._Key = value; }
		}

		public AxisCollection Axes
		{
			get { return this._Axes; }
		}

		public BorderAppearance Border
		{
			get { return this._Border; }
		}

		public Rectangle Bounds
		{
			get { return this._Bounds; }
			set { this._Bounds = value; }
		}

		public MeasureType BoundsMeasureType
		{
			get { return this._BoundsMeasureType; }
			set { this._BoundsMeasureType = value; }
		}

		public PaintElement GridPE
		{
			get { return this._GridPE; }
			set { this._GridPE = value; }
		}

		public PaintElement PE
		{
			get { return this._PE; }
			set { this._PE = value; }
		}
	}

	public class ChartAreaCollection : Collection<ChartArea>
	{
		public new int Add(ChartArea area)
		{
			base.Add(area);
			return this.Count - 1;
		}
	}

	/// <summary>
	/// A layer of a composite chart: a chart type drawn from its series in a chart area.
	/// </summary>
	public class ChartLayerAppearance
	{
		private string _Key = "";
		private ChartType _ChartType = ChartType.ColumnChart;
		private string _AxisXKey = "";
		private string _AxisYKey = "";
		private string _ChartAreaKey = "";
		private bool _SwapRowsAndColumns;
		private SeriesCollection _Series = new SeriesCollection();

		public string Key
		{
			get { return this._Key; }
			set { this._Key = value; }
		}

		public ChartType ChartType
		{
			get { return this._ChartType; }
			set { this._ChartType = value; }
		}

		public string AxisXKey
		{
			get { return this._AxisXKey; }
			set { this._AxisXKey = value; }
		}

		public string AxisYKey
		{
			get { return this._AxisYKey; }
			set { this._AxisYKey = value; }
		}

		public string ChartAreaKey
		{
			get { return this._ChartAreaKey; }
			set { this._ChartAreaKey = value; }
		}

		public bool SwapRowsAndColumns
		{
			get { return this._SwapRowsAndColumns; }
			set { this._SwapRowsAndColumns = value; }
		}

		public SeriesCollection Series
		{
			get { return this._Series; }
		}
	}

	public class CompositeLegend
	{
		private Rectangle _Bounds = Rectangle.Empty;
		private MeasureType _BoundsMeasureType = MeasureType.Pixels;
		private PaintElement _PE = new PaintElement();
		private BorderAppearance _Border = new BorderAppearance();
		private ChartLayerCollection _ChartLayers = new ChartLayerCollection();

		public Rectangle Bounds
		{
			get { return this._Bounds; }
			set { this._Bounds = value; }
		}

		public MeasureType BoundsMeasureType
		{
			get { return this._BoundsMeasureType; }
			set { this._BoundsMeasureType = value; }
		}

		public PaintElement PE
		{
			get { return this._PE; }
			set { this._PE = value; }
		}

		public BorderAppearance Border
		{
			get { return this._Border; }
		}

		/// <summary>
		/// The layers whose series the legend lists.
		/// </summary>
		public ChartLayerCollection ChartLayers
		{
			get { return this._ChartLayers; }
		}
	}

	public class CompositeLegendCollection : Collection<CompositeLegend>
	{
		public new int Add(CompositeLegend legend)
		{
			base.Add(legend);
			return this.Count - 1;
		}
	}

	public class CompositeChartAppearance
	{
		private ChartAreaCollection _ChartAreas = new ChartAreaCollection();
		private ChartLayerCollection _ChartLayers = new ChartLayerCollection();
		private CompositeLegendCollection _Legends = new CompositeLegendCollection();

		public ChartAreaCollection ChartAreas
		{
			get { return this._ChartAreas; }
		}

		public ChartLayerCollection ChartLayers
		{
			get { return this._ChartLayers; }
		}

		public CompositeLegendCollection Legends
		{
			get { return this._Legends; }
		}
	}

	public class EmptyAppearance
	{
		private LineStyle _LineStyle = new LineStyle();

		public LineStyle LineStyle
		{
			get { return this._LineStyle; }
		}
	}

	public class DataAppearance
	{
		private EmptyAppearance _EmptyStyle = new EmptyAppearance();

		public EmptyAppearance EmptyStyle
		{
			get { return this._EmptyStyle; }
		}
	}

	public class GradientEffect : IEffect
	{
		private bool _Enabled = true;

		public bool Enabled
		{
			get { return this._Enabled; }
			set { this._Enabled = value; }
		}
	}

	public class EffectsAppearance
	{
		private EffectsCollection _Effects = new EffectsCollection();

		public EffectsCollection Effects
		{
			get { return this._Effects; }
		}
	}

	public class IconAppearance
	{
		private SymbolIcon _Icon = SymbolIcon.None;
		private PaintElement _PE = new PaintElement();

		public SymbolIcon Icon
		{
			get { return this._Icon; }
			set { this._Icon = value; }
		}

		public PaintElement PE
		{
			get { return this._PE; }
			set { this._PE = value; }
		}
	}

	/// <summary>
	/// How the lines of a line chart are drawn.
	/// </summary>
	public class LineAppearance
	{
		private LineStyle _LineStyle = new LineStyle();
		private int _Thickness = 2;
		private IconAppearance _IconAppearance = new IconAppearance();

		public LineStyle LineStyle
		{
			get { return this._LineStyle; }
		}

		public int Thickness
		{
			get { return this._Thickness; }
			set { this._Thickness = value; }
		}

		public IconAppearance IconAppearance
		{
			get { return this._IconAppearance; }
		}
	}

	public class LineAppearanceCollection : Collection<LineAppearance>
	{
		public new int Add(LineAppearance item)
		{
			base.Add(item);
			return this.Count - 1;
		}
	}

	public class LineChartAppearance
	{
		private LineAppearanceCollection _LineAppearances = new LineAppearanceCollection();
		private bool _MidPointAnchors = true;

		public LineAppearanceCollection LineAppearances
		{
			get { return this._LineAppearances; }
		}

		public bool MidPointAnchors
		{
			get { return this._MidPointAnchors; }
			set { this._MidPointAnchors = value; }
		}
	}

	public class SplineChartAppearance : LineChartAppearance
	{
		private float _SplineTension = 0.5F;

		public float SplineTension
		{
			get { return this._SplineTension; }
			set { this._SplineTension = value; }
		}
	}

	public class ColumnChartAppearance
	{
		private int _ColumnSpacing;
		private int _SeriesSpacing = 1;

		public int ColumnSpacing
		{
			get { return this._ColumnSpacing; }
			set { this._ColumnSpacing = value; }
		}

		public int SeriesSpacing
		{
			get { return this._SeriesSpacing; }
			set { this._SeriesSpacing = value; }
		}
	}

	public class ColumnLineChartAppearance
	{
		private ColumnChartAppearance _Column = new ColumnChartAppearance();

		public ColumnChartAppearance Column
		{
			get { return this._Column; }
		}
	}

	/// <summary>
	/// Has no members in this stub, so no doughnut setting can be set or read on it, unlike the
	/// Infragistics class, which carries settings for the chart such as InnerRadius and Labels.
	/// </summary>
	public class DoughnutChartAppearance
	{
	}

	public class GanttChartAppearance
	{
		private PaintElement _CompletePercentagesPE = new PaintElement();
		private PaintElement _EmptyPercentagesPE = new PaintElement();
		private LineStyle _LinkLineStyle = new LineStyle();
		private LabelStyle _OwnersLabelStyle = new LabelStyle();

		public PaintElement CompletePercentagesPE
		{
			get { return this._CompletePercentagesPE; }
			set { this._CompletePercentagesPE = value; }
		}

		public PaintElement EmptyPercentagesPE
		{
			get { return this._EmptyPercentagesPE; }
			set { this._EmptyPercentagesPE = value; }
		}

		public LineStyle LinkLineStyle
		{
			get { return this._LinkLineStyle; }
		}

		public LabelStyle OwnersLabelStyle
		{
			get { return this._OwnersLabelStyle; }
		}
	}

	public class RadarChartAppearance
	{
		private float _StartAngle;
		private float _SplineTension = 0.5F;

		public float StartAngle
		{
			get { return this._StartAngle; }
			set { this._StartAngle = value; }
		}

		public float SplineTension
		{
			get { return this._SplineTension; }
			set { this._SplineTension = value; }
		}
	}

	public class SplineAreaChart3DAppearance
	{
	}

	public class SplineChart3DAppearance
	{
	}

	public class TreeMapChartAppearance
	{
		private PaintElement _BoxStyle;
		private LabelStyle _LabelStyle = new LabelStyle();
		private int[] _IndexOrder = new int[0];

		public PaintElement BoxStyle
		{
			get { return this._BoxStyle; }
			set { this._BoxStyle = value; }
		}

		public LabelStyle LabelStyle
		{
			get { return this._LabelStyle; }
		}

		public int[] IndexOrder
		{
			get { return this._IndexOrder; }
			set { this._IndexOrder = value; }
		}
	}

	public class WinTooltipAppearance
	{
		private TooltipDisplay _Display = TooltipDisplay.MouseMove;
		private Font _Font;
		private bool _HighlightDataPoint = true;

		public TooltipDisplay Display
		{
			get { return this._Display; }
			set { this._Display = value; }
		}

		public Font Font
		{
			get { return this._Font; }
			set { this._Font = value; }
		}

		public bool HighlightDataPoint
		{
			get { return this._HighlightDataPoint; }
			set { this._HighlightDataPoint = value; }
		}
	}

	public class TitleAppearance
	{
		private string _Text = "";
		private Font _Font;
		private bool _Visible = true;

		public string Text
		{
			get { return this._Text; }
			set { this._Text = value; }
		}

		public Font Font
		{
			get { return this._Font; }
			set { this._Font = value; }
		}

		public bool Visible
		{
			get { return this._Visible; }
			set { this._Visible = value; }
		}
	}
}
