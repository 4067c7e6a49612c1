using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Data;

using Infragistics.UltraChart.Data.Series;
using Infragistics.UltraChart.Core.Primitives;
using Infragistics.UltraChart.Core.Util;
using Infragistics.UltraChart.Resources;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;
using Infragistics.UltraChart.Core.Layout;
using Infragistics.UltraChart.Core;
using Infragistics.Win.UltraWinChart;

namespace Infragistics.UltraChart.Resources.Appearance
{
	/// <summary>
	/// Defines the properties for a numeric time series.
	/// </summary>
	public class NumericTimeSeries : SeriesBase
	{
		#region Fields
		private NumericTimeDataPointCollection			_Points;
		private NumericTimeSeriesDataAppearance			_Data;
		#endregion // Fields

		#region SeriesBase overrides

		/// <summary>
		/// Returns data appearance
		/// </summary>
		/// <returns></returns>
		protected override SeriesDataAppearance GetDataAppearance()
		{
			return this.Data;
		}

		/// <summary>
		/// Default constructor
		/// </summary>
		public NumericTimeSeries():this(null)
		{
		}

		/// <summary>
		/// Default constructor
		/// </summary>
		/// <param name="chartComponent"></param>
		public NumericTimeSeries(IChartComponent chartComponent):base(chartComponent)
		{
			this._Points			= new NumericTimeDataPointCollection(chartComponent);
			this.Data				= new NumericTimeSeriesDataAppearance(chartComponent);
		}

		#endregion // Base Class Overrides

		#region Points

		/// <summary>
		/// Gets the collection of NumericTimeDataPoint objects refered by this numeric series.
		/// </summary>
		[LocalizedDescriptionAttribute("SR_20053_34")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public NumericTimeDataPointCollection Points
		{
			get
			{
				return this._Points;
			}
		}
		#endregion

		#region Methods

		/// <summary>
		/// Retrieves the data points associated with this series.
		/// </summary>
		public override IProvideDataPoints ProvidePoints()
		{
			return this.Points;
		}

		/// <summary>
		/// Creates a clone of the current NumericTimeSeries instance.
		/// </summary>
		/// <returns>NumericTimeSeries instance</returns>
		public NumericTimeSeries Clone()
		{
			NumericTimeSeries s = new NumericTimeSeries(base.ChartComponent);

			s.Data = this.Data;
			s.Key = this.Key;
			s.Label = this.Label;
			s.Visible = this.Visible;
			s.SetPEs(this.PEs.Clone());

			foreach (NumericTimeDataPoint pt in this.Points)
				s.Points.Add(pt.Clone());

			return s;
		}

		protected override ISeries OnClone()
		{
			return this.Clone();
		}
		#endregion // Methods

		#region Data 

		/// <summary>
		/// Gets/sets a reference to the NumericTimeSeriesDataAppearance instance which defines
		/// data characteristics for this numeric series.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(false)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public NumericTimeSeriesDataAppearance								Data
		{
			get
			{
				return this._Data;
			}
			set
			{
				this._Data = value;
			}
		}

		#endregion

		#region DataSource

		/// <summary>
		/// Intializes the series data by using the DataSource property of the Data property.
		/// </summary>
		protected override void InitializeData()
		{
			// just call the base class
			base.InitializeData();

			// bind data
			if (this.Data != null && this.Data.DataSource != null && this.Data.ValueColumn != null && 
				(this.Data.DataSource is System.Data.DataTable))
			{
				// convert the datasource to a datatable
				DataTable dt = (DataTable)this.Data.DataSource;
				// The label column is checked once for existence, so a missing label column gives
				// empty labels instead of throwing on every row.
				bool hasLabelColumn = (this.Data.LabelColumn != null && dt.Columns.Contains(this.Data.LabelColumn));
		
				// iterate through the rows and process 
				for (int i = 0; i < dt.Rows.Count; i++)
				{
					// deleted rows can't be read
					if (dt.Rows[i].RowState == DataRowState.Deleted)
						continue;

					// this will be the chart data point to add to the collection of points
					NumericTimeDataPoint dataPoint = new NumericTimeDataPoint();
				
					//must get the value from the datatable to process
					object val = dt.Rows[i][this.Data.ValueColumn];
					string label;

					if (hasLabelColumn)
					{
						label = dt.Rows[i][this.Data.LabelColumn].ToString();
					}
					else
						label = "";

					// from the datasource calculate the value of the series point
					//  We are only concerned with the value of the point
					dataPoint.Empty = val is System.DBNull || val == null || ( val is System.Data.SqlTypes.INullable &&
						((System.Data.SqlTypes.INullable)val).IsNull);

					dataPoint.Label = label;

					double temp = 0;
					// A failed parse leaves 0; for example a DBNull value gives NumericValue 0 and
					// Empty true.
					System.Double.TryParse(val.ToString(), System.Globalization.NumberStyles.Any, null, out temp);
					dataPoint.NumericValue = temp;
					// TimeValueColumn is read without any null or existence check, although the
					// guard above only tests ValueColumn.
					dataPoint.TimeValue = Infragistics.UltraChart.Data.Util.DateTimeFromObject(dt.Rows[i][this.Data.TimeValueColumn]);
					dataPoint.DataBound = true;

					// add the datapoint to the current collection of points
					this.Points.Add(dataPoint);
				}
			}
		}
		#endregion // DataSource

		#region DataBind

		/// <summary>
		/// Allows the developer to programmatically specify a datatable and column names
		/// to attach this numeric time series instance with.
		/// </summary>
		/// <param name="dataTable">The datatable where values will be sourced from</param>
		/// <param name="timeValueColumn">The column name within the datatable providing date times</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		/// <param name="labelColumn">The column name within the datatable providing labels</param>
		public void DataBind(System.Data.DataTable dataTable, string timeValueColumn, string valueColumn, 
			string labelColumn)
		{
			this.Data.DataSource = dataTable;
			this.Data.TimeValueColumn = timeValueColumn;
			this.Data.ValueColumn = valueColumn;
			this.Data.LabelColumn = labelColumn;

			// The properties must be set before this call, since binding reads them.
			DataBind();
		}

		/// <summary>
		/// Allows the developer to programmatically specify a datatable and column names
		/// to attach this numeric series instance with.
		/// </summary>
		/// <param name="dataTable">The datatable where values will be sourced from</param>
		/// <param name="timeValueColumn">The column name within the datatable providing date times</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		public void DataBind(System.Data.DataTable dataTable, string timeValueColumn, string valueColumn)
		{
			this.Data.DataSource = dataTable;
			this.Data.TimeValueColumn = timeValueColumn;
			this.Data.ValueColumn = valueColumn;

			DataBind();
		}

		/// <summary>
		/// Allows the developer to programmatically specify a dataset as a datasource
		/// to attach this numeric series instance with.
		/// </summary>
		/// <param name="dataSet">The dataset where values will be sourced from</param>
		/// <param name="tableIndex">The index of the table within the dataset</param>
		/// <param name="timeValueColumn">The column name within the datatable providing date times</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		/// <param name="labelColumn">The column name within the datatable providing labels</param>
		public void DataBind(System.Data.DataSet dataSet,
			int tableIndex, string timeValueColumn, string valueColumn, string labelColumn)
		{
			// There is no null check on dataSet here, unlike the NumericSeries overloads, so a
			// null argument fails while indexing Tables.
			this.Data.DataSource = dataSet.Tables[tableIndex];
			this.Data.TimeValueColumn = timeValueColumn;
			this.Data.ValueColumn = valueColumn;
			this.Data.LabelColumn = labelColumn;

			DataBind();
		}

		/// <summary>
		/// Allows the developer to programmatically specify a dataset as a datasource
		/// to attach this numeric series instance with.
		/// </summary>
		/// <param name="dataSet">The dataset where values will be sourced from</param>
		/// <param name="tableIndex">The index of the table within the dataset</param>
		/// <param name="timeValueColumn">The column name within the datatable providing date times</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		public void DataBind(System.Data.DataSet dataSet,
			int tableIndex, string timeValueColumn, string valueColumn)
		{
			this.Data.DataSource = dataSet.Tables[tableIndex];
			this.Data.TimeValueColumn = timeValueColumn;
			this.Data.ValueColumn = valueColumn;

			DataBind();
		}
		#endregion // DataBind
	}
}  
