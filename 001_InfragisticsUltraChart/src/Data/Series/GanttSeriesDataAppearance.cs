using System;
using System.ComponentModel;
using Infragistics.UltraChart.Resources;
using System.Drawing.Design;

namespace Infragistics.UltraChart.Data.Series
{
	/// <summary>
	/// GanttSeriesDataAppearance stores all data description properties for GanttSeries.
	/// </summary>
	public class GanttSeriesDataAppearance : SeriesDataAppearance
	{
		/// <summary>
		/// Unlike the four-dimensional appearance, these fields start as null and have no
		/// DefaultValue or ShouldSerialize members, so the designer handles them with its own
		/// defaults.
		/// </summary>
		private string _StartTimeColumn;
		private string _EndTimeColumn;
		private string _TimeEntryIDColumn;
		private string _LinkToIDColumn;
		private string _PercentCompleteColumn;
		/// <summary>
		/// Every column name here is stored as given, with no check that the column exists or has
		/// the type the editor offers.
		/// </summary>
		private string _OwnerColumn;
	


		#region Constructors
			
		/// <summary>
		/// Constructor with no params.
		/// </summary>
		public GanttSeriesDataAppearance()
			:this(null)
		{
		}

		/// <summary>
		/// Constructor with reference to chart component.
		/// </summary>
		public GanttSeriesDataAppearance(IChartComponent chartComponent)
			:base(chartComponent)
		{
		}
			
		#endregion //Constructors
			
		#region Properties - public

		/// <summary>
		/// Gets/sets the DateTime-column name in the DataSource from which values should be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesDateTimeDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string StartTimeColumn
		{
			// The editor limits design-time choices to DateTime columns; assigning a name in code
			// bypasses that filter.
			get { return this._StartTimeColumn; }
			set { this._StartTimeColumn = value; }
		}

		/// <summary>
		/// Gets/sets the DateTime-column name in the DataSource from which values should be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesDateTimeDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string EndTimeColumn
		{
			get { return this._EndTimeColumn; }
			set { this._EndTimeColumn = value; }
		}

        /// <summary>
        /// Gets/sets the int-column name in the DataSource from which values should be read. Required property.
        /// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesInt32DataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string TimeEntryIDColumn
		{
			// The editor offers only Int32 columns at design time; nothing here enforces that when
			// the value is set in code.
			get { return this._TimeEntryIDColumn; }
			set { this._TimeEntryIDColumn = value; }
		}
		

		/// <summary>
		/// Gets/sets the int-column name in the DataSource from which values should be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesInt32DataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string LinkToIDColumn
		{
			get { return this._LinkToIDColumn; }
			set { this._LinkToIDColumn = value; }
		}


		

		/// <summary>
		/// Gets/sets the column name in the DataSource from which value indicating PercentComplete is to be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string PercentCompleteColumn
		{
			get { return this._PercentCompleteColumn; }
			set { this._PercentCompleteColumn = value; }
		}
      
		/// <summary>
		/// Gets/sets the column name in the DataSource from which value indicating Owner is to be read. Required property.
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesStringDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string OwnerColumn
		{
			get { return this._OwnerColumn; }
			set { this._OwnerColumn = value; }
		}

		#endregion //Properties
	}
}
