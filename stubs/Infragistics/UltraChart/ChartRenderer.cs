// Stands in for Infragistics UltraChart's drawing: lays out a plain picture of a chart's series,
// columns or lines on a value axis, and draws it with GDI+.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using Infragistics.UltraChart.Core.Primitives;
using Infragistics.UltraChart.Core.Util;
using Infragistics.UltraChart.Data.Series;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;
using ChartControl = Infragistics.Win.UltraWinChart.UltraChart;

namespace Infragistics.UltraChart.Core.Primitives
{
	/// <summary>
	/// Pens for the line styles of the chart.
	/// </summary>
	internal static class LinePens
	{
		public static Pen Create(Color color, float width, LineDrawStyle style)
		{
			Pen pen = new Pen(color, Math.Max(1F, width));
			switch (style)
			{
				case LineDrawStyle.Dash: pen.DashStyle = DashStyle.Dash; break;
				case LineDrawStyle.Dot: pen.DashStyle = DashStyle.Dot; break;
				case LineDrawStyle.DashDot: pen.DashStyle = DashStyle.DashDot; break;
			}
			return pen;
		}
	}
}

namespace Infragistics.UltraChart.Core.Util
{
	/// <summary>
	/// Colours of series that have no paint element of their own.
	/// </summary>
	internal static class SeriesColors
	{
		/// <summary>
		/// Spreads the series evenly from ColorBegin to ColorEnd, at the model's alpha level.
		/// </summary>
		public static Color FromModel(ColorAppearance model, int index, int count)
		{
			double t = count > 1 ? (double)index / (count - 1) : 0;
			Color a = model.ColorBegin, b = model.ColorEnd;
			return Color.FromArgb(model.AlphaLevel,
				(int)(a.R + (b.R - a.R) * t), (int)(a.G + (b.G - a.G) * t), (int)(a.B + (b.B - a.B) * t));
		}
	}
}

namespace Infragistics.UltraChart.Core.Layout
{
	/// <summary>
	/// One drawn series: its name, colour and values (NaN for an empty point).
	/// </summary>
	internal class PlotSeries
	{
		public string Label;
		public Color Color;
		public double[] Values;
		public string[] Labels;
	}

	/// <summary>
	/// Series drawn the same way: as columns (stacked or side by side) or as lines.
	/// </summary>
	internal class PlotGroup
	{
		public bool Columns;
		public bool Stacked;
		public List<PlotSeries> Series = new List<PlotSeries>();
	}

	internal class ChartRenderer
	{
		private const int Margin = 8;
		private readonly ChartControl _Chart;

		public ChartRenderer(ChartControl chart)
		{
			this._Chart = chart;
		}

		public void Render(Graphics g, Rectangle bounds)
		{
			g.SmoothingMode = SmoothingMode.AntiAlias;
			using (Brush back = new SolidBrush(this._Chart.BackColor.A == 0 ? Color.White : this._Chart.BackColor))
				g.FillRectangle(back, bounds);

			List<PlotGroup> groups = this.CollectGroups();
			int categories = 0;
			foreach (PlotGroup group in groups)
				foreach (PlotSeries s in group.Series)
					categories = Math.Max(categories, s.Values.Length);

			Font font = this._Chart.Font;
			if (categories == 0)
			{
				if (!string.IsNullOrEmpty(this._Chart.EmptyChartText))
					using (StringFormat sf = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
					using (Brush text = new SolidBrush(this._Chart.ForeColor))
						g.DrawString(this._Chart.EmptyChartText, font, text, bounds, sf);
				this.DrawBorder(g, bounds);
				return;
			}

			Rectangle area = bounds;
			if (this._Chart.TitleTop.Visible && !string.IsNullOrEmpty(this._Chart.TitleTop.Text))
			{
				Font titleFont = this._Chart.TitleTop.Font ?? font;
				int h = (int)g.MeasureString(this._Chart.TitleTop.Text, titleFont).Height + 2;
				using (Brush text = new SolidBrush(this._Chart.ForeColor))
					g.DrawString(this._Chart.TitleTop.Text, titleFont, text, area.Left + Margin, area.Top + 2);
				area = new Rectangle(area.Left, area.Top + h, area.Width, area.Height - h);
			}

			List<PlotSeries> legend = new List<PlotSeries>();
			foreach (PlotGroup group in groups)
				foreach (PlotSeries s in group.Series)
					if (!string.IsNullOrEmpty(s.Label))
						legend.Add(s);
			int legendHeight = legend.Count > 0 ? font.Height + 6 : 0;

			int left = Margin + (int)g.MeasureString("-0000.00", font).Width;
			Rectangle plot = Rectangle.FromLTRB(area.Left + left, area.Top + Margin,
				area.Right - Margin, area.Bottom - Margin - font.Height - 4 - legendHeight);
			if (plot.Width < 10 || plot.Height < 10)
				return;

			double min, max;
			this.ValueRange(groups, out min, out max);
			Func<double, float> toY = v => (float)(plot.Bottom - (v - min) / (max - min) * plot.Height);

			this.DrawAxes(g, plot, min, max, toY, font);
			float slot = (float)plot.Width / categories;

			foreach (PlotGroup group in groups)
			{
				if (group.Columns)
					this.DrawColumns(g, group, plot, slot, toY);
				else
					this.DrawLines(g, group, plot, slot, toY);
			}

			this.DrawCategoryLabels(g, groups, plot, slot, font);
			if (legend.Count > 0)
				this.DrawLegend(g, legend, new Rectangle(area.Left + Margin, area.Bottom - legendHeight, area.Width - 2 * Margin, legendHeight), font);
			this.DrawBorder(g, bounds);
		}

		/// <summary>
		/// The series to draw: the layers of a composite chart, else the chart's series, else the
		/// rows of its DataSource table.
		/// </summary>
		private List<PlotGroup> CollectGroups()
		{
			List<PlotGroup> groups = new List<PlotGroup>();
			int colorIndex = 0;
			if (this._Chart.ChartType == ChartType.Composite)
			{
				// In this stub, each composite layer contributes only its chart type and series,
				// and all layers share one plot and one value axis. UltraChart instead places each
				// layer in its own chart area, on the X and Y axes assigned to that layer.
				foreach (ChartLayerAppearance layer in this._Chart.CompositeChart.ChartLayers)
					groups.Add(this.FromSeries(layer.ChartType, layer.Series, ref colorIndex));
			}
			else
			{
				PlotGroup group = this.FromSeries(this._Chart.ChartType, this._Chart.Series, ref colorIndex);
				bool hasPoints = false;
				foreach (PlotSeries s in group.Series)
					hasPoints |= s.Values.Length > 0;
				if (!hasPoints)
					group = this.FromTable(this._Chart.ChartType, this._Chart.DataSource as DataTable);
				groups.Add(group);
			}
			return groups;
		}

		private static PlotGroup NewGroup(ChartType type)
		{
			PlotGroup group = new PlotGroup();
			// In this stub, only ColumnChart and StackColumnChart are drawn as columns, and every
			// other chart type falls through to lines. UltraChart itself draws bar, area, pie and
			// its other types in their own shapes.
			group.Columns = type == ChartType.ColumnChart || type == ChartType.StackColumnChart;
			group.Stacked = type == ChartType.StackColumnChart;
			return group;
		}

		private PlotGroup FromSeries(ChartType type, SeriesCollection seriesList, ref int colorIndex)
		{
			PlotGroup group = NewGroup(type);
			foreach (ISeries series in seriesList)
			{
				if (!series.Visible)
					continue;
				IProvideDataPoints points = series.ProvidePoints();
				int n = points == null ? 0 : points.Count;
				PlotSeries s = new PlotSeries { Label = series.Label, Values = new double[n], Labels = new string[n] };
				for (int i = 0; i < n; i++)
				{
					s.Values[i] = points.IsEmptyPoint(i) ? double.NaN : points.GetNumericValue(i);
					s.Labels[i] = points.GetLabel(i);
				}
				SeriesBase sb = series as SeriesBase;
				if (sb != null && sb.PEs.Count > 0 && sb.PEs[0].Fill != Color.Empty)
					s.Color = sb.PEs[0].Fill;
				else
					s.Color = SeriesColors.FromModel(this._Chart.ColorModel, colorIndex, Math.Max(2, seriesList.Count));
				colorIndex++;
				group.Series.Add(s);
			}
			return group;
		}

		/// <summary>
		/// One series a row, one point a numeric column, labelled with the column names.
		/// </summary>
		private PlotGroup FromTable(ChartType type, DataTable table)
		{
			PlotGroup group = NewGroup(type);
			if (table == null)
				return group;
			List<DataColumn> columns = new List<DataColumn>();
			foreach (DataColumn column in table.Columns)
				if (IsNumeric(column.DataType))
					columns.Add(column);
			int rowIndex = 0;
			foreach (DataRow row in table.Rows)
			{
				if (row.RowState == DataRowState.Deleted)
					continue;
				PlotSeries s = new PlotSeries { Label = "", Values = new double[columns.Count], Labels = new string[columns.Count] };
				for (int i = 0; i < columns.Count; i++)
				{
					object v = row[columns[i]];
					s.Values[i] = v == null || v is DBNull ? double.NaN : Convert.ToDouble(v);
					s.Labels[i] = columns[i].ColumnName;
				}
				s.Color = SeriesColors.FromModel(this._Chart.ColorModel, rowIndex++, Math.Max(2, table.Rows.Count));
				group.Series.Add(s);
			}
			return group;
		}

		private static bool IsNumeric(Type t)
		{
			return t == typeof(double) || t == typeof(float) || t == typeof(decimal) || t == typeof(int) ||
				t == typeof(long) || t == typeof(short) || t == typeof(byte);
		}

		private void ValueRange(List<PlotGroup> groups, out double min, out double max)
		{
			min = 0;
			max = 0;
			foreach (PlotGroup group in groups)
			{
				int n = 0;
				foreach (PlotSeries s in group.Series)
					n = Math.Max(n, s.Values.Length);
				for (int i = 0; i < n; i++)
				{
					double pos = 0, neg = 0;
					foreach (PlotSeries s in group.Series)
					{
						if (i >= s.Values.Length || double.IsNaN(s.Values[i]))
							continue;
						double v = s.Values[i];
						if (group.Stacked)
						{
							if (v >= 0) pos += v; else neg += v;
						}
						else
						{
							pos = Math.Max(pos, v);
							neg = Math.Min(neg, v);
						}
					}
					max = Math.Max(max, pos);
					min = Math.Min(min, neg);
				}
			}
			AxisAppearance y = this._Chart.Axis.Y;
			if (y.RangeType == AxisRangeType.Custom && y.RangeMax > y.RangeMin)
			{
				min = y.RangeMin;
				max = y.RangeMax;
			}
			if (max <= min)
				max = min + 1;
		}

		private void DrawAxes(Graphics g, Rectangle plot, double min, double max, Func<double, float> toY, Font font)
		{
			AxesAppearance axes = this._Chart.Axis;
			Color plotBack = axes.BackColor != Color.Empty ? axes.BackColor : axes.PE.Fill;
			if (plotBack != Color.Empty)
				using (Brush b = new SolidBrush(plotBack))
					g.FillRectangle(b, plot);

			GridlinesAppearance grid = axes.Y.MajorGridLines;
			const int steps = 5;
			using (Brush text = new SolidBrush(axes.Y.Labels.FontColor))
			using (StringFormat sf = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center })
			{
				for (int i = 0; i <= steps; i++)
				{
					double v = min + (max - min) * i / steps;
					float y = toY(v);
					if (grid.Visible)
						using (Pen pen = LinePens.Create(Color.FromArgb(grid.AlphaLevel, grid.Color), grid.Thickness, grid.DrawStyle))
							g.DrawLine(pen, plot.Left, y, plot.Right, y);
					g.DrawString(v.ToString("0.##"), axes.Y.Labels.Font ?? font, text, new RectangleF(0, y - font.Height, plot.Left - 4, 2 * font.Height), sf);
				}
			}
			using (Pen axis = new Pen(Color.DimGray, 1))
			{
				g.DrawLine(axis, plot.Left, plot.Top, plot.Left, plot.Bottom);
				float zero = toY(Math.Max(min, Math.Min(max, 0)));
				g.DrawLine(axis, plot.Left, zero, plot.Right, zero);
			}
		}

		private void DrawColumns(Graphics g, PlotGroup group, Rectangle plot, float slot, Func<double, float> toY)
		{
			int count = group.Series.Count;
			if (count == 0)
				return;
			float inner = slot * 0.8F;
			float width = group.Stacked ? inner : inner / count;
			int n = 0;
			foreach (PlotSeries s in group.Series)
				n = Math.Max(n, s.Values.Length);
			for (int i = 0; i < n; i++)
			{
				double pos = 0, neg = 0;
				for (int k = 0; k < count; k++)
				{
					PlotSeries s = group.Series[k];
					if (i >= s.Values.Length || double.IsNaN(s.Values[i]))
						continue;
					double v = s.Values[i];
					double from = 0;
					if (group.Stacked)
					{
						from = v >= 0 ? pos : neg;
						if (v >= 0) pos += v; else neg += v;
					}
					float x = plot.Left + slot * i + (slot - inner) / 2 + (group.Stacked ? 0 : width * k);
					float y1 = toY(from), y2 = toY(from + v);
					using (Brush b = new SolidBrush(s.Color))
						g.FillRectangle(b, x, Math.Min(y1, y2), Math.Max(1F, width), Math.Max(1F, Math.Abs(y2 - y1)));
				}
			}
		}

		private void DrawLines(Graphics g, PlotGroup group, Rectangle plot, float slot, Func<double, float> toY)
		{
			LineAppearance look = this._Chart.LineChart.LineAppearances.Count > 0 ? this._Chart.LineChart.LineAppearances[0] : null;
			foreach (PlotSeries s in group.Series)
			{
				using (Pen pen = LinePens.Create(s.Color, look != null ? look.Thickness : 2, look != null ? look.LineStyle.DrawStyle : LineDrawStyle.Solid))
				{
					List<PointF> run = new List<PointF>();
					for (int i = 0; i <= s.Values.Length; i++)
					{
						if (i < s.Values.Length && !double.IsNaN(s.Values[i]))
						{
							run.Add(new PointF(plot.Left + slot * (i + 0.5F), toY(s.Values[i])));
							continue;
						}
						// An empty point ends the line; the next value starts a new one.
						if (run.Count > 1)
							g.DrawLines(pen, run.ToArray());
						else if (run.Count == 1)
							g.FillEllipse(new SolidBrush(s.Color), run[0].X - 2, run[0].Y - 2, 4, 4);
						run.Clear();
					}
				}
			}
		}

		private void DrawCategoryLabels(Graphics g, List<PlotGroup> groups, Rectangle plot, float slot, Font font)
		{
			string[] labels = null;
			foreach (PlotGroup group in groups)
				foreach (PlotSeries s in group.Series)
					if (labels == null || s.Labels.Length > labels.Length)
						labels = s.Labels;
			if (labels == null || !this._Chart.Axis.X.Labels.Visible && this._Chart.ChartType != ChartType.Composite)
				return;
			float widest = 1;
			foreach (string label in labels)
				if (!string.IsNullOrEmpty(label))
					widest = Math.Max(widest, g.MeasureString(label, font).Width);
			int every = Math.Max(1, (int)Math.Ceiling((widest + 4) / slot));
			using (Brush text = new SolidBrush(this._Chart.Axis.X.Labels.FontColor))
			using (StringFormat sf = new StringFormat { Alignment = StringAlignment.Center })
				for (int i = 0; i < labels.Length; i += every)
					if (!string.IsNullOrEmpty(labels[i]))
						g.DrawString(labels[i], font, text, plot.Left + slot * (i + 0.5F), plot.Bottom + 2, sf);
		}

		private void DrawLegend(Graphics g, List<PlotSeries> legend, Rectangle box, Font font)
		{
			float x = box.Left;
			using (Brush text = new SolidBrush(this._Chart.ForeColor))
				foreach (PlotSeries s in legend)
				{
					using (Brush b = new SolidBrush(s.Color))
						g.FillRectangle(b, x, box.Top + 3, 10, 10);
					g.DrawString(s.Label, font, text, x + 13, box.Top + 1);
					x += 23 + g.MeasureString(s.Label, font).Width;
				}
		}

		private void DrawBorder(Graphics g, Rectangle bounds)
		{
			if (this._Chart.Border.Thickness <= 0)
				return;
			using (Pen pen = new Pen(this._Chart.Border.Color, this._Chart.Border.Thickness))
				g.DrawRectangle(pen, bounds.Left, bounds.Top, bounds.Width - 1, bounds.Height - 1);
		}
	}
}
