// Stands in for Infragistics UltraChart: the series base class, the data appearance base class and
// the data points that the series files (part 001) build on.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using Infragistics.UltraChart.Data.Series;
using Infragistics.UltraChart.Resources;

namespace Infragistics.UltraChart.Data.Series
{
	/// <summary>
	/// A series of a chart.
	/// </summary>
	public interface ISeries
	{
		string Key { get; set; }
		string Label { get; set; }
		bool Visible { get; set; }
		IProvideDataPoints ProvidePoints();
	}

	/// <summary>
	/// The points of a series, as the chart reads them to draw.
	/// </summary>
	public interface IProvideDataPoints
	{
		int Count { get; }
		double GetNumericValue(int index);
		string GetLabel(int index);
		bool IsEmptyPoint(int index);

		/// <summary>
		/// Removes the points that an earlier data binding added.
		/// </summary>
		void RemoveDataBoundPoints();
	}

	/// <summary>
	/// Data characteristics of a series: where its values come from.
	/// </summary>
	public class SeriesDataAppearance
	{
		private IChartComponent _ChartComponent;
		private object _DataSource;
		private string _LabelColumn;

		public SeriesDataAppearance(IChartComponent chartComponent)
		{
			this._ChartComponent = chartComponent;
		}

		public IChartComponent ChartComponent
		{
			get { return this._ChartComponent; }
			set { this._ChartComponent = value; }
		}

		/// <summary>
		/// The source the series reads its points from when it is bound, e.g. a DataTable.
		/// </summary>
		public object DataSource
		{
			get { return this._DataSource; }
			set { this._DataSource = value; }
		}

		/// <summary>
		/// The column that gives the point labels.
		/// </summary>
		public string LabelColumn
		{
			get { return this._LabelColumn; }
			set { this._LabelColumn = value; }
		}
	}
}

namespace Infragistics.UltraChart.Data
{
	/// <summary>
	/// Conversions of data source values.
	/// </summary>
	public static class Util
	{
		/// <summary>
		/// A DateTime from a cell value: a DateTime as it is, anything else converted, and
		/// DBNull or null as DateTime.MinValue.
		/// </summary>
		public static DateTime DateTimeFromObject(object value)
		{
			if (value == null || value is DBNull)
				return DateTime.MinValue;
			if (value is DateTime)
				return (DateTime)value;
			return Convert.ToDateTime(value);
		}
	}
}

namespace Infragistics.UltraChart.Resources.Appearance
{
	/// <summary>
	/// Base class of the series: key, label, visibility, paint elements and data binding.
	/// </summary>
	public abstract class SeriesBase : ISeries
	{
		private IChartComponent _ChartComponent;
		private string _Key = "";
		private string _Label = "";
		private bool _Visible = true;
		private PaintElementCollection _PEs = new PaintElementCollection();

		protected SeriesBase(IChartComponent chartComponent)
		{
			this._ChartComponent = chartComponent;
		}

		public IChartComponent ChartComponent
		{
			get { return this._ChartComponent; }
			set { this._ChartComponent = value; }
		}

		public string Key
		{
			get { return this._Key; }
			set { this._Key = value; }
		}

		public string Label
		{
			get { return this._Label; }
			set { this._Label = value; }
		}

		public bool Visible
		{
			get { return this._Visible; }
			set { this._Visible = value; }
		}

		/// <summary>
		/// The paint elements of the series; the first one gives its colour.
		/// </summary>
		public PaintElementCollection PEs
		{
			get { return this._PEs; }
		}

		protected void SetPEs(PaintElementCollection pes)
		{
			this._PEs = pes;
		}

		protected abstract SeriesDataAppearance GetDataAppearance();

		public abstract IProvideDataPoints ProvidePoints();

		protected abstract ISeries OnClone();

		/// <summary>
		/// Reads the points from the data source of the data appearance. The base class drops the
		/// points of an earlier binding, so binding again replaces them.
		/// </summary>
		protected virtual void InitializeData()
		{
			IProvideDataPoints points = this.ProvidePoints();
			if (points != null)
				points.RemoveDataBoundPoints();
		}

		/// <summary>
		/// Binds the series to the data source set on its data appearance.
		/// </summary>
		public void DataBind()
		{
			this.InitializeData();
		}
	}

	/// <summary>
	/// The series of a chart or a chart layer.
	/// </summary>
	public class SeriesCollection : Collection<ISeries>
	{
		public new int Add(ISeries series)
		{
			base.Add(series);
			return this.Count - 1;
		}
	}

	/// <summary>
	/// What every data point has: label, empty flag and whether a binding made it.
	/// </summary>
	public abstract class DataPoint
	{
		private string _Label = "";
		private bool _Empty;
		private bool _DataBound;

		public string Label
		{
			get { return this._Label; }
			set { this._Label = value; }
		}

		public bool Empty
		{
			get { return this._Empty; }
			set { this._Empty = value; }
		}

		public bool DataBound
		{
			get { return this._DataBound; }
			set { this._DataBound = value; }
		}
	}

	public class NumericDataPoint : DataPoint
	{
		private double _Value;

		public NumericDataPoint()
		{
		}

		public NumericDataPoint(double value, string label, bool empty)
		{
			this._Value = value;
			this.Label = label;
			this.Empty = empty;
		}

		public double Value
		{
			get { return this._Value; }
			set { this._Value = value; }
		}

		public NumericDataPoint Clone()
		{
			return (NumericDataPoint)this.MemberwiseClone();
		}
	}

	public class NumericTimeDataPoint : DataPoint
	{
		private double _NumericValue;
		private DateTime _TimeValue;

		public double NumericValue
		{
			get { return this._NumericValue; }
			set { this._NumericValue = value; }
		}

		public DateTime TimeValue
		{
			get { return this._TimeValue; }
			set { this._TimeValue = value; }
		}

		public NumericTimeDataPoint Clone()
		{
			return (NumericTimeDataPoint)this.MemberwiseClone();
		}
	}

	/// <summary>
	/// Points kept in a list, read by the chart through IProvideDataPoints.
	/// </summary>
	public abstract class DataPointCollection<T> : Collection<T>, IProvideDataPoints where T : DataPoint
	{
		private IChartComponent _ChartComponent;

		protected DataPointCollection(IChartComponent chartComponent)
		{
			this._ChartComponent = chartComponent;
		}

		public IChartComponent ChartComponent
		{
			get { return this._ChartComponent; }
		}

		public abstract double GetNumericValue(int index);

		public string GetLabel(int index)
		{
			return this[index].Label;
		}

		public bool IsEmptyPoint(int index)
		{
			return this[index].Empty;
		}

		public void RemoveDataBoundPoints()
		{
			for (int i = this.Count - 1; i >= 0; i--)
				if (this[i].DataBound)
					this.RemoveAt(i);
		}
	}

	public class NumericDataPointCollection : DataPointCollection<NumericDataPoint>
	{
		public NumericDataPointCollection(IChartComponent chartComponent) : base(chartComponent)
		{
		}

		public override double GetNumericValue(int index)
		{
			return this[index].Value;
		}
	}

	public class NumericTimeDataPointCollection : DataPointCollection<NumericTimeDataPoint>
	{
		public NumericTimeDataPointCollection(IChartComponent chartComponent) : base(chartComponent)
		{
		}

		public override double GetNumericValue(int index)
		{
			return this[index].NumericValue;
		}
	}

	/// <summary>
	/// Binding a numeric series in one call, as the program writes it.
	/// </summary>
	public static class NumericSeriesBinding
	{
		public static void SetDataBinding(this NumericSeries series, System.Data.DataTable dataTable, string valueColumn, string labelColumn)
		{
			series.DataBind(dataTable, valueColumn, labelColumn);
		}
	}

	/// <summary>
	/// How a chart element is filled and outlined.
	/// </summary>
	public class PaintElement
	{
		private Color _Fill = Color.Empty;
		private Color _Stroke = Color.Empty;
		private Shared.Styles.PaintElementType _ElementType = Shared.Styles.PaintElementType.SolidFill;

		public PaintElement()
		{
		}

		public PaintElement(Color fill)
		{
			this._Fill = fill;
		}

		public Color Fill
		{
			get { return this._Fill; }
			set { this._Fill = value; }
		}

		public Color Stroke
		{
			get { return this._Stroke; }
			set { this._Stroke = value; }
		}

		public Shared.Styles.PaintElementType ElementType
		{
			get { return this._ElementType; }
			set { this._ElementType = value; }
		}

		public PaintElement Clone()
		{
			return (PaintElement)this.MemberwiseClone();
		}
	}

	public class PaintElementCollection : Collection<PaintElement>
	{
		public new int Add(PaintElement pe)
		{
			base.Add(pe);
			return this.Count - 1;
		}

		public PaintElementCollection Clone()
		{
			PaintElementCollection copy = new PaintElementCollection();
			foreach (PaintElement pe in this)
				copy.Add(pe.Clone());
			return copy;
		}
	}
}
