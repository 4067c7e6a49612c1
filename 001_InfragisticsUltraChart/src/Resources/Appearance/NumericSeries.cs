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
	/// Defines the properties for a numeric series.
	/// </summary>
	public class NumericSeries : SeriesBase
	{
		#region Fields
		private NumericDataPointCollection				_Points;
		private NumericSeriesDataAppearance				_Data;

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
		public NumericSeries():this(null)
		{
		}

		/// <summary>
		/// Default constructor
		/// </summary>
		/// <param name="chartComponent"></param>
		public NumericSeries(IChartComponent chartComponent):base(chartComponent)
		{
			// The collection and the data appearance are both created with the same chart
			// component as the series itself.
			this._Points			= new NumericDataPointCollection(chartComponent);
			this.Data				= new NumericSeriesDataAppearance(chartComponent);
		}

		#endregion // Base Class Overrides

		#region Points

		/// <summary>
		/// Gets the collection of NumericDataPoint objects refered by this numeric series.
		/// </summary>
		[LocalizedDescriptionAttribute("SR_20053_34")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public NumericDataPointCollection					Points
		{
			get
			{
				return this._Points;
			}
		}
		#endregion

		#region Data 

		/// <summary>
		/// Gets/sets a reference to the NumericSeriesDataAppearance instance which defines
		/// data characteristics for this numeric series.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(false)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[NotifyParentProperty(true)]
		public NumericSeriesDataAppearance								Data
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

		#region Methods

		/// <summary>
		/// Retrieves the data points associated with this series.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override IProvideDataPoints ProvidePoints()
		{
			return this.Points;
		}

		/// <summary>
		/// Creates a clone of the current NumericSeries instance.
		/// </summary>
		/// <returns>NumericSeries instance</returns>
		public NumericSeries Clone()
		{
			NumericSeries s = new NumericSeries(base.ChartComponent);

			// The clone shares this Data instance rather than copying it, so changing column names
			// on one series also changes them on the other.
			s.Data = this.Data;
			s.Key = this.Key;
			s.Label = this.Label;
			s.Visible = this.Visible;
			s.SetPEs(this.PEs.Clone());

			// Points are cloned one by one, so editing a point in the copy leaves the original
			// point untouched.
			foreach (NumericDataPoint pt in this.Points)
				s.Points.Add(pt.Clone());

			return s;
		}

		protected override ISeries OnClone()
		{
			return this.Clone();
		}

		/// <summary>
		/// Intializes the series data by using the DataSource property of the Data property.
		/// </summary>
		protected override void InitializeData()
		{
			// just call the base class
			base.InitializeData();

			// Binding only happens when the source is a DataTable and ValueColumn is set; any
			// other source adds no points.
			if (this.Data != null && this.Data.DataSource != null && this.Data.ValueColumn != null &&
				(this.Data.DataSource is System.Data.DataTable))
			{
				// convert the datasource to a datatable
				System.Data.DataTable dt = (System.Data.DataTable)this.Data.DataSource;
			
				// iterate through the rows and process 
				for (int i = 0; i < dt.Rows.Count; i++)
				{
					// this will be the chart data point to add to the collection of points
					NumericDataPoint dataPoint = new NumericDataPoint();

					// check the rowState 
					if (dt.Rows[i].RowState != DataRowState.Deleted)
					{				

						//must get the value from the datatable to process
						object val = dt.Rows[i][this.Data.ValueColumn];

						// Without a label column each point gets an empty string label, not null.
						string label = "";
						if (this.Data.LabelColumn != null)
							label = dt.Rows[i][this.Data.LabelColumn].ToString();

						// from the datasource calculate the value of the series point
						//  We are only concerned with the value of the point
						dataPoint.Empty = val is System.DBNull || val == null || ( val is System.Data.SqlTypes.INullable &&
							((System.Data.SqlTypes.INullable)val).IsNull);

						dataPoint.Label = label;

						double temp = 0;
						// The parse result is ignored, so an empty or unparsable value leaves temp
						// at 0; for example "abc" gives Value 0 and does not throw.
						System.Double.TryParse(val.ToString(), System.Globalization.NumberStyles.Any, null, out temp);
						dataPoint.Value	 = temp;
						dataPoint.DataBound = true;

						// add the datapoint to the current collection of points
						this.Points.Add(dataPoint);
					}
				}

			}
		}

		/// <summary>
		/// Allows the developer to programmatically specify a datatable and column names
		/// to attach this numeric series instance with.
		/// </summary>
		/// <param name="dataTable">The datatable where values will be sourced from</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		/// <param name="labelColumn">The column name within the datatable providing labels</param>
		public void DataBind(System.Data.DataTable dataTable, string valueColumn, 
			string labelColumn)
		{
			this.Data.DataSource = dataTable;
			this.Data.ValueColumn = valueColumn;
			this.Data.LabelColumn = labelColumn;

			// The column setters above must run first, because binding reads them.
			DataBind();
		}

		/// <summary>
		/// Allows the developer to programmatically specify a datatable and column names
		/// to attach this numeric series instance with.
		/// </summary>
		/// <param name="dataTable">The datatable where values will be sourced from</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		public void DataBind(System.Data.DataTable dataTable, string valueColumn)
		{
			this.Data.DataSource = dataTable;
			this.Data.ValueColumn = valueColumn;

			DataBind();
		}

		/// <summary>
		/// Allows the developer to programmatically specify a dataset as a datasource
		/// to attach this numeric series instance with.
		/// </summary>
		/// <param name="dataSet">The dataset where values will be sourced from</param>
		/// <param name="tableIndex">The index of the table within the dataset</param>
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		/// <param name="labelColumn">The column name within the datatable providing labels</param>
		public void DataBind(System.Data.DataSet dataSet,
			int tableIndex, string valueColumn, string labelColumn)
		{
			// The null check runs before any property is set, so a failed call leaves the earlier
			// binding in place.
			if (dataSet == null)
				throw new System.ArgumentNullException("dataSet");

			// An out-of-range tableIndex throws here, after the null check and before the value
			// column changes.
			this.Data.DataSource = dataSet.Tables[tableIndex];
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
		/// <param name="valueColumn">The column name within the datatable supplying values</param>
		public void DataBind(System.Data.DataSet dataSet,
			int tableIndex, string valueColumn)
		{
			if (dataSet == null)
				throw new System.ArgumentNullException("dataSet");

			this.Data.DataSource = dataSet.Tables[tableIndex];
			this.Data.ValueColumn = valueColumn;

			DataBind();
		}
		#endregion // Methods
	}
}  
