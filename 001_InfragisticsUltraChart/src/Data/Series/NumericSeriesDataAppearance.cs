using System;
using System.ComponentModel;
using System.Data.SqlTypes;
using System.Drawing.Design;

using Infragistics.UltraChart.Resources;
using Infragistics.Win.UltraWinChart;

namespace Infragistics.UltraChart.Data.Series
{
	/// <summary>
	/// NumericSeriesDataAppearance object
	/// </summary>
	public class NumericSeriesDataAppearance : SeriesDataAppearance
	{
		// member variables/properties

		// *** Core Property obj
		private string      _ValueColumn;


		#region Constructors
			
		/// <summary>
		/// Constructor(1) - takes no param
		/// </summary>
		public NumericSeriesDataAppearance():this(null)
		{
		}

		/// <summary>
		/// Constructor(2) - takes only a chart component object reference
		/// </summary>
		public NumericSeriesDataAppearance(IChartComponent chartComponent)
			:base(chartComponent)
		{
		}
			
		#endregion //Constructors

		#region Properties
			
		#region ValueColumn
			
		/// <summary>
		/// Gets/sets the column name in the DataSource from which values should be read. Required property.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[PersistenceMode(PersistenceMode.Attribute)]
		[NotifyParentProperty(true)]
		[DefaultValue(null)]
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

		#endregion //Properties
	}
}
