using System;
using System.ComponentModel;
using System.Data.SqlTypes;
using System.Drawing.Design;

using Infragistics.UltraChart.Resources;

namespace Infragistics.UltraChart.Data.Series
{
	/// <summary>
	/// NumericTimeSeriesDataAppearance object
	/// </summary>
	public class NumericTimeSeriesDataAppearance : SeriesDataAppearance
	{
		// member variables/properties

		// *** Core Property obj
		private string      _ValueColumn;
		/// <summary>
		/// Both column names start as null with no DefaultValue attribute.
		/// </summary>
		private string      _TimeValueColumn;



		#region Constructors
			
		/// <summary>
		/// Constructor(1) - takes no param
		/// </summary>
		public NumericTimeSeriesDataAppearance():this(null)
		{
		}

		/// <summary>
		/// Constructor(2) - takes only a chart component object reference
		/// </summary>
		public NumericTimeSeriesDataAppearance(IChartComponent chartComponent)
			:base(chartComponent)
		{
		}
			
		#endregion //Constructors
	
		#region Properties - public
			
		#region ValueColumn
			
		/// <summary>
		/// Gets/sets the column name in the DataSource from which values should be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ValueColumn
		{
			get 
			{
				return this._ValueColumn;
			}
			set 
			{
				this._ValueColumn = value;
			}
		}

		#endregion // ValueColumn

		#region TimeValueColumn
			
		/// <summary>
		/// Gets/sets the DateTime-column name in the DataSource from which values should be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesDateTimeDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string TimeValueColumn
		{
			get 
			{
				return this._TimeValueColumn;
			}
			set 
			{
				this._TimeValueColumn = value;
			}
		}

		#endregion // TimeValueColumn

		#endregion //Properties
	}
}
