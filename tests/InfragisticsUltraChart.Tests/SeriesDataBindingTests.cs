/*
 * xUnit tests checking how NumericSeries and NumericTimeSeries fill their points from a DataTable.
 * They cover deleted rows being skipped, DBNull values becoming empty points with value zero, and
 * absent label columns giving empty labels. They also check that a null DataSet throws without
 * losing the current binding, and that Clone copies points separately but shares the Data object.
 * Each test builds its own series and table, mostly from ErtragTabelle.
 */
using System;
using System.Data;
using Infragistics.UltraChart.Resources.Appearance;
using Xunit;

namespace InfragisticsUltraChart.Tests
{
	public class SeriesDataBindingTests
	{
		/// <summary>
		/// A table laid out as the storage presentation builds it: a label column and a decimal
		/// value column.
		/// </summary>
		private static DataTable ErtragTabelle()
		{
			DataTable table = new DataTable();
			table.Columns.Add("Werte", typeof(string));
			table.Columns.Add("Linie", typeof(decimal));
			table.Rows.Add("00:00", 1.25m);
			// The DBNull row at index 1 is the one the tests delete or expect as an empty point.
			table.Rows.Add("00:15", DBNull.Value);
			table.Rows.Add("00:30", 3.5m);
			return table;
		}

		[Fact]
		public void SetDataBinding_FuelltNumericSeriesAusDataTable()
		{
			DataTable table = ErtragTabelle();
			// AcceptChanges makes the rows Unchanged, so Delete marks row 1 as Deleted instead of
			// removing an Added row from the collection outright.
			table.AcceptChanges();
			// A deleted row is skipped, so three rows give two points.
			table.Rows[1].Delete();
			NumericSeries series = new NumericSeries();

			series.SetDataBinding(table, "Linie", "Werte");

			Assert.Equal(2, series.Points.Count);
			Assert.Equal(1.25, series.Points[0].Value);
			Assert.Equal("00:00", series.Points[0].Label);
			Assert.Equal(3.5, series.Points[1].Value);
			Assert.Equal("00:30", series.Points[1].Label);
			Assert.True(series.Points[1].DataBound);
		}

		[Fact]
		public void DataBind_LeererWertGibtLeerenPunktMitNull_OhneLabelSpalteLeeresLabel()
		{
			NumericSeries series = new NumericSeries();

			series.DataBind(ErtragTabelle(), "Linie");

			Assert.Equal(3, series.Points.Count);
			Assert.True(series.Points[1].Empty);
			// A DBNull value reads back as 0, and only the Empty flag tells it apart from a real
			// zero.
			Assert.Equal(0, series.Points[1].Value);
			Assert.False(series.Points[0].Empty);
			Assert.Equal("", series.Points[0].Label);
		}

		[Fact]
		public void DataBind_OhneDataSet_WirftUndBehaeltBisherigeBindung()
		{
			NumericSeries series = new NumericSeries();
			DataTable table = ErtragTabelle();
			series.DataBind(table, "Linie", "Werte");

			// The null check runs before anything is replaced, so the asserts below still see the
			// earlier table and column names.
			Assert.Throws<ArgumentNullException>(() => series.DataBind((DataSet)null, 0, "Anders", "Label"));

			Assert.Same(table, series.Data.DataSource);
			Assert.Equal("Linie", series.Data.ValueColumn);
			Assert.Equal("Werte", series.Data.LabelColumn);
		}

		[Fact]
		public void NumericTimeSeries_DataBind_LiestZeitWertUndLabel()
		{
			DataTable table = new DataTable();
			table.Columns.Add("Zeit", typeof(DateTime));
			table.Columns.Add("Wert", typeof(double));
			table.Rows.Add(new DateTime(2024, 6, 1, 12, 0, 0), 4.2);
			table.Rows.Add(new DateTime(2024, 6, 1, 12, 15, 0), 4.6);
			NumericTimeSeries series = new NumericTimeSeries();

			// The label column does not exist, so every label is empty instead of an error.
			series.DataBind(table, "Zeit", "Wert", "FehltSpalte");

			Assert.Equal(2, series.Points.Count);
			// The second row's time and value land on point 1, so the arguments are taken as time
			// column, value column, then label column.
			Assert.Equal(new DateTime(2024, 6, 1, 12, 15, 0), series.Points[1].TimeValue);
			Assert.Equal(4.6, series.Points[1].NumericValue);
			Assert.Equal("", series.Points[0].Label);
		}

		[Fact]
		public void Clone_KopiertPunkteEinzeln_TeiltDataAppearance()
		{
			NumericSeries series = new NumericSeries();
			series.Label = "Ertrag";
			series.DataBind(ErtragTabelle(), "Linie", "Werte");

			NumericSeries copy = series.Clone();
			// The edited point stays 1.25 in the original, yet the new ValueColumn shows on
			// series.Data, so both series hold the same Data object.
			copy.Points[0].Value = 99;
			copy.Data.ValueColumn = "Neu";

			Assert.Equal(1.25, series.Points[0].Value);
			Assert.Equal(3, copy.Points.Count);
			Assert.Equal("Ertrag", copy.Label);
			Assert.Equal("Neu", series.Data.ValueColumn);
		}
	}
}
