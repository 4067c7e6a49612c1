using System.Drawing.Text;
using Infragistics.UltraChart.Core;
using Infragistics.UltraChart.Core.Primitives;
using Infragistics.UltraChart.Core.Util;
using Infragistics.UltraChart.Core.Layout;
using Infragistics.UltraChart.Data;
using Infragistics.UltraChart.Resources;
using Infragistics.UltraChart.Shared.Styles;
using System.ComponentModel;
using Infragistics.UltraChart.Resources.Appearance;

namespace Infragistics.UltraChart.Data.Series
{
    /// <summary>
    /// Defines data appearance for charts with four-dimensional data.
    /// </summary>
	public class FourDimensionalNumericSeriesDataAppearance : SeriesDataAppearance
	{
        /// <summary>
        /// Each column name starts as an empty string, which matches the DefaultValue attribute, so
        /// a fresh instance writes nothing to designer code.
        /// </summary>
        private string _ValueWColumn = "";
        private string _ValueXColumn = "";
        private string _ValueYColumn = "";
        private string _ValueZColumn = "";
		#region SeriesDataAppearance Overrides

		/// <summary>
		/// Passing null leaves the instance unattached to any chart component; the base class
		/// receives that null unchanged.
		/// </summary>
		public FourDimensionalNumericSeriesDataAppearance():this(null)
		{
		}

		public FourDimensionalNumericSeriesDataAppearance(IChartComponent chartComponent)
			:base(chartComponent)
		{

		}


		#endregion // SeriesDataAppearance Overrides

		#region Properties

		#region ValueWColumn

		/// <summary>
		/// Gets/sets the column name in the DataSource from which first dimension numeric values are to be read. This is a required property.
		/// </summary>
        [Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		public string ValueWColumn
		{
			get 
			{
				return this._ValueWColumn;
			}
			set 
			{
				this._ValueWColumn = value;
			}
		}

		/// <summary>
		/// This method if to support old versions '.. = value', it will added new object to
		/// designer serialization. This method will check does this value is default value or
		/// old value and in this case will not serialize it.
		/// </summary>
		/// <returns>True if value should be serialized in InitializeComponent or False if not</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected virtual bool ShouldSerializeValueWColumn()
		{
			// Null and empty are both treated as unset, so either one keeps this property out of
			// the generated designer code.
			return this.ValueWColumn != null && this.ValueWColumn.Length > 0;
		}

		/// <summary>
		/// Reset value into style
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ResetValueWColumn()
		{
			// Resetting to an empty string rather than null keeps the value equal to the declared
			// DefaultValue.
			this.ValueWColumn = "";
		}
		#endregion // ValueWColumn

		#region ValueXColumn

		/// <summary>
		/// Gets/sets the column name in the DataSource from which second dimension numeric values are to be read. This is a required property.
		/// </summary>
        [Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		public string ValueXColumn
		{
			get 
			{
				return this._ValueXColumn;
			}
			set 
			{
				this._ValueXColumn = value;
			}
		}

		/// <summary>
		/// This method if to support old versions '.. = value', it will added new object to
		/// designer serialization. This method will check does this value is default value or
		/// old value and in this case will not serialize it.
		/// </summary>
		/// <returns>True if value should be serialized in InitializeComponent or False if not</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected virtual bool ShouldSerializeValueXColumn()
		{
			// Same rule as for W: a null or empty name is never serialized.
			return this.ValueXColumn != null && this.ValueXColumn.Length > 0;
		}

		/// <summary>
		/// Reset value into style
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ResetValueXColumn()
		{
			this.ValueXColumn = "";
		}
		#endregion // ValueXColumn

		#region ValueYColumn

		/// <summary>
		/// Gets/sets the column name in the DataSource from which third dimension numeric values are to be read. This is a required property.
		/// </summary>
        [Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		public string ValueYColumn
		{
			get 
			{
				return this._ValueYColumn;
			}
			set 
			{
				this._ValueYColumn = value;
			}
		}

		/// <summary>
		/// This method if to support old versions '.. = value', it will added new object to
		/// designer serialization. This method will check does this value is default value or
		/// old value and in this case will not serialize it.
		/// </summary>
		/// <returns>True if value should be serialized in InitializeComponent or False if not</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected virtual bool ShouldSerializeValueYColumn()
		{
			// Same rule as for W: a null or empty name is never serialized.
			return this.ValueYColumn != null && this.ValueYColumn.Length > 0;
		}

		/// <summary>
		/// Reset value into style
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ResetValueYColumn()
		{
			this.ValueYColumn = "";
		}
		#endregion // ValueYColumn

        #region ValueZColumn

		/// <summary>
		/// Gets/sets the column name in the DataSource from which Z values are to be read. Required property
		/// </summary>
		[Editor("Infragistics.UltraChart.Resources.Editor.SeriesNumericDataColumnEditor, Pelvalio.Win.UltraChart.v9.1.Design, Version=9.1.20091.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		public string ValueZColumn
		{
			get 
			{
				return this._ValueZColumn;
			}
			set 
			{
				// No check is made that the column exists or is numeric; a wrong name is stored as
				// given.
				this._ValueZColumn = value;
			}
		}

		/// <summary>
		/// This method if to support old versions '.. = value', it will added new object to
		/// designer serialization. This method will check does this value is default value or
		/// old value and in this case will not serialize it.
		/// </summary>
		/// <returns>True if value should be serialized in InitializeComponent or False if not</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected virtual bool ShouldSerializeValueZColumn()
		{
			// Same rule as for W: a null or empty name is never serialized.
			return this.ValueZColumn != null && this.ValueZColumn.Length > 0;
		}

		/// <summary>
		/// Reset value into style
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ResetValueZColumn()
		{
			// An empty string matches the field initializer, so a reset value looks exactly like a
			// new instance.
			this.ValueZColumn = "";
		}
		#endregion // ValueZColumn;
		#endregion // Properties
	}
}
