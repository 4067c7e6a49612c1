// Stands in for Infragistics UltraChart (namespace Infragistics.UltraChart.Shared.Styles): the
// style enums and the line and label styles that the program sets.
using System.Drawing;

namespace Infragistics.UltraChart.Shared.Styles
{
	/// <summary>
	/// The kind of chart. The program sets 21 (a spline chart) and 25 (a line over time) as numbers;
	/// the stand-in draws every kind that is not a column chart as lines.
	/// </summary>
	public enum ChartType
	{
		ColumnChart = 0,
		LineChart = 3,
		StackColumnChart = 8,
		SplineChart = 21,
		Composite = 30
	}

	public enum AxisDataType
	{
		Numeric,
		String,
		Time
	}

	public enum AxisNumber
	{
		X_Axis,
		Y_Axis,
		Z_Axis,
		X2_Axis,
		Y2_Axis,
		Z2_Axis
	}

	public enum AxisTickStyle
	{
		Percentage = 0,
		DataInterval = 1,
		Smart = 2
	}

	public enum AxisIntervalType
	{
		Ticks = 0,
		Milliseconds = 1,
		Seconds = 2,
		Minutes = 3,
		Hours = 4,
		Days = 5,
		Weeks = 6,
		Months = 7,
		Years = 8
	}

	public enum AxisRangeType
	{
		Automatic,
		Custom
	}

	public enum AxisLabelLayoutBehaviors
	{
		None,
		Auto
	}

	public enum TextOrientation
	{
		Horizontal,
		VerticalLeftFacing,
		VerticalRightFacing
	}

	public enum LineDrawStyle
	{
		Solid,
		Dash,
		Dot,
		DashDot
	}

	public enum LineCapStyle
	{
		NoAnchor,
		Flat,
		Round,
		ArrowAnchor
	}

	public enum MeasureType
	{
		Pixels,
		Percentage
	}

	public enum PaintElementType
	{
		None,
		SolidFill,
		Gradient,
		CustomBrush
	}

	public enum TooltipDisplay
	{
		Never,
		MouseMove,
		MouseClick
	}

	public enum ColorModels
	{
		Office2007Style,
		CustomLinear
	}

	public enum SymbolIcon
	{
		None,
		Circle,
		Square
	}

	/// <summary>
	/// How a line is drawn.
	/// </summary>
	public class LineStyle
	{
		private LineDrawStyle _DrawStyle = LineDrawStyle.Solid;
		private LineCapStyle _StartStyle = LineCapStyle.NoAnchor;
		private LineCapStyle _EndStyle = LineCapStyle.NoAnchor;

		public LineDrawStyle DrawStyle
		{
			get { return this._DrawStyle; }
			set { this._DrawStyle = value; }
		}

		public LineCapStyle StartStyle
		{
			get { return this._StartStyle; }
			set { this._StartStyle = value; }
		}

		public LineCapStyle EndStyle
		{
			get { return this._EndStyle; }
			set { this._EndStyle = value; }
		}
	}

	/// <summary>
	/// How a label is written.
	/// </summary>
	public class LabelStyle
	{
		private Font _Font;
		private Color _FontColor = Color.Black;
		private StringAlignment _HorizontalAlign = StringAlignment.Near;
		private StringAlignment _VerticalAlign = StringAlignment.Center;

		public Font Font
		{
			get { return this._Font; }
			set { this._Font = value; }
		}

		public Color FontColor
		{
			get { return this._FontColor; }
			set { this._FontColor = value; }
		}

		public StringAlignment HorizontalAlign
		{
			get { return this._HorizontalAlign; }
			set { this._HorizontalAlign = value; }
		}

		public StringAlignment VerticalAlign
		{
			get { return this._VerticalAlign; }
			set { this._VerticalAlign = value; }
		}
	}
}
