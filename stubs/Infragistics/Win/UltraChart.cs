// Stands in for Infragistics UltraWinChart (Infragistics.Win.UltraWinChart.UltraChart): a WinForms
// control that keeps every appearance set on it and paints a plain picture of its series, columns
// or lines on axes, with GDI+.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.UltraChart.Core.Layout;
using Infragistics.UltraChart.Resources;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.Win.UltraWinChart
{
	/// <summary>
	/// In this stub BeginInit has an empty body, so nothing is held back while properties are set,
	/// and EndInit only asks for a repaint; both OnPaint and each read of Image build a new
	/// ChartRenderer over the control's current settings, and Image hands back a new Bitmap of at
	/// least 1 by 1 pixel on every read, which the caller then owns.
	/// </summary>
	public class UltraChart : Control, IChartComponent, ISupportInitialize
	{
		private ChartType _ChartType = ChartType.ColumnChart;
		private AxesAppearance _Axis = new AxesAppearance();
		private BorderAppearance _Border = new BorderAppearance();
		private BorderStyle _BorderStyle = BorderStyle.None;
		private ColorAppearance _ColorModel = new ColorAppearance();
		private ColumnLineChartAppearance _ColumnLineChart = new ColumnLineChartAppearance();
		private CompositeChartAppearance _CompositeChart = new CompositeChartAppearance();
		private DataAppearance _Data = new DataAppearance();
		private object _DataSource;
		private DoughnutChartAppearance _DoughnutChart = new DoughnutChartAppearance();
		private DoughnutChartAppearance _DoughnutChart3D = new DoughnutChartAppearance();
		private EffectsAppearance _Effects = new EffectsAppearance();
		private string _EmptyChartText = "";
		private GanttChartAppearance _GanttChart = new GanttChartAppearance();
		private LineChartAppearance _LineChart = new LineChartAppearance();
		private RadarChartAppearance _RadarChart = new RadarChartAppearance();
		private SeriesCollection _Series = new SeriesCollection();
		private SplineAreaChart3DAppearance _SplineAreaChart3D = new SplineAreaChart3DAppearance();
		private SplineChartAppearance _SplineChart = new SplineChartAppearance();
		private SplineChart3DAppearance _SplineChart3D = new SplineChart3DAppearance();
		private TitleAppearance _TitleTop = new TitleAppearance();
		private WinTooltipAppearance _Tooltips = new WinTooltipAppearance();
		private TreeMapChartAppearance _TreeMapChart = new TreeMapChartAppearance();

		public UltraChart()
		{
			this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
				ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
			this.BackColor = Color.White;
		}

		#region Appearance

		public ChartType ChartType
		{
			get { return this._ChartType; }
			set { this._ChartType = value; this.Invalidate(); }
		}

		public AxesAppearance Axis { get { return this._Axis; } }
		public BorderAppearance Border { get { return this._Border; } }

		public BorderStyle BorderStyle
		{
			get { return this._BorderStyle; }
			set { this._BorderStyle = value; this.Invalidate(); }
		}

		public ColorAppearance ColorModel { get { return this._ColorModel; } }

		public ColumnLineChartAppearance ColumnLineChart
		{
			get { return this._ColumnLineChart; }
			set { this._ColumnLineChart = value; }
		}

		public CompositeChartAppearance CompositeChart { get { return this._CompositeChart; } }
		public DataAppearance Data { get { return this._Data; } }

		/// <summary>
		/// A DataTable whose rows the chart draws when no series of it has points.
		/// </summary>
		public object DataSource
		{
			get { return this._DataSource; }
			set { this._DataSource = value; this.Invalidate(); }
		}

		public DoughnutChartAppearance DoughnutChart
		{
			get { return this._DoughnutChart; }
			set { this._DoughnutChart = value; }
		}

		public DoughnutChartAppearance DoughnutChart3D
		{
			get { return this._DoughnutChart3D; }
			set { this._DoughnutChart3D = value; }
		}

		public EffectsAppearance Effects { get { return this._Effects; } }

		/// <summary>
		/// The text shown when there is nothing to draw.
		/// </summary>
		public string EmptyChartText
		{
			get { return this._EmptyChartText; }
			set { this._EmptyChartText = value; this.Invalidate(); }
		}

		public GanttChartAppearance GanttChart
		{
			get { return this._GanttChart; }
			set { this._GanttChart = value; }
		}

		public LineChartAppearance LineChart { get { return this._LineChart; } }

		public RadarChartAppearance RadarChart
		{
			get { return this._RadarChart; }
			set { this._RadarChart = value; }
		}

		public SeriesCollection Series { get { return this._Series; } }

		public SplineAreaChart3DAppearance SplineAreaChart3D
		{
			get { return this._SplineAreaChart3D; }
			set { this._SplineAreaChart3D = value; }
		}

		public SplineChartAppearance SplineChart { get { return this._SplineChart; } }

		public SplineChart3DAppearance SplineChart3D
		{
			get { return this._SplineChart3D; }
			set { this._SplineChart3D = value; }
		}

		public TitleAppearance TitleTop { get { return this._TitleTop; } }
		public WinTooltipAppearance Tooltips { get { return this._Tooltips; } }

		public TreeMapChartAppearance TreeMapChart
		{
			get { return this._TreeMapChart; }
			set { this._TreeMapChart = value; }
		}

		#endregion

		/// <summary>
		/// The chart as it looks now, drawn at its size.
		/// </summary>
		public Image Image
		{
			get
			{
				Bitmap bmp = new Bitmap(Math.Max(1, this.Width), Math.Max(1, this.Height));
				using (Graphics g = Graphics.FromImage(bmp))
					new ChartRenderer(this).Render(g, new Rectangle(0, 0, bmp.Width, bmp.Height));
				return bmp;
			}
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
			this.Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			new ChartRenderer(this).Render(e.Graphics, this.ClientRectangle);
		}
	}
}
