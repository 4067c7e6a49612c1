/*
 * Renders a table onto a GDI+ Graphics surface by overriding the base Table's layout and drawing
 * members with fixed sizes, brushes, fonts and string formats. Layout overrides report the table
 * position, a wider first column and a uniform row height. DrawCell chooses text colour,
 * background, font and format from the cell type, then hands off to DrawStdCell, which fills a
 * background, or DrawOutCell, which draws text only.
 */
using System;
using System.Drawing;

namespace Galnelio.Wirtschaftlichkeit.Table
{
	public class PrintTable : Table
	{
		#region private Member

		internal Point tablePos;
		internal RectangleF rectTitle;

		/// <summary>
		/// Used only for column 0; every other column gets columnWidth.
		/// </summary>
		internal int rowCaptionWidth = 5000;
		internal int columnCaptionHeight = 600;

		internal int columnWidth = 4000;
		internal int rowHeight = 290;
		/// <summary>
		/// Inset applied to the top-left of every cell so neighbouring backgrounds leave a gap
		/// between them.
		/// </summary>
		private int cellMargin = 10;

		internal Brush brushStdData = new SolidBrush(Color.Black);
		internal Brush brushHeading = new SolidBrush(Color.White);
		internal Brush brushTitle = new SolidBrush(Color.FromArgb(25, 82, 23));

		internal Brush backBrushHeading = new SolidBrush(Color.FromArgb(25, 82, 23));
		internal Brush backBrushOdd = new SolidBrush(Color.FromArgb(186, 217, 216));
		internal Brush backBrushEven = new SolidBrush(Color.White);
		internal Brush backBrushSum = new SolidBrush(Color.FromArgb(230, 240, 240));
		internal Brush backBrushEmpty = new SolidBrush(Color.White);

		internal Font fontItalic = new Font("Arial", 12, FontStyle.Bold | FontStyle.Italic);
		internal Font fontNormal = new Font("Arial", 12);
		internal Font fontSum = new Font("Arial", 12, FontStyle.Bold);
		internal Font fontInfo = new Font("Arial", 12, FontStyle.Bold);
		internal Font fontTitle = new Font("Arial", 14, FontStyle.Bold);

		internal StringFormat formatStd = new StringFormat(StringFormat.GenericTypographic);
		internal StringFormat formatHeader = new StringFormat(StringFormat.GenericTypographic);
		internal StringFormat formatCaption = new StringFormat(StringFormat.GenericTypographic);
		internal StringFormat formatTitle = new StringFormat(StringFormat.GenericTypographic);
		internal StringFormat formatInfo = new StringFormat(StringFormat.GenericTypographic);

		#endregion

		#region protected overrides

		protected override Point TablePos
		{
			get { return tablePos; }
		}

		/// <summary>
		/// The info box has a fixed 750 by 80 size whatever the data holds.
		/// </summary>
		protected override Size GetInfoSize(ITableData data)
		{
			var size = new Size();
			size.Width = 750;

			size.Height = 80;

			return size;
		}

		protected override void DrawInfo(Graphics graphics, Point pos, ITableData data)
		{
			Size size = GetInfoSize(data);

			RectangleF r = new RectangleF(pos.X, pos.Y, size.Width, size.Height);
			// float.MinValue marks a footer start that is not set; once it is set, the info text
			// moves to that Y while keeping pos.X.
			if (startYFooter != float.MinValue)
				r = new RectangleF(pos.X, startYFooter, size.Width, size.Height);

			graphics.DrawString(data.Info, fontNormal, brushStdData, r, formatInfo);
		}

		protected override void DrawInfoWithEEGInfo(Graphics graphics, Point pos, ITableData data)
		{
			Size size = GetInfoSize(data);

			var r = new RectangleF(pos.X, pos.Y, size.Width, size.Height);

			graphics.DrawString(data.InfoWithEEGInfo, fontNormal, brushStdData, r, formatInfo);
		}

		protected override void DrawTitle(Graphics graphics, string title, Point pos)
		{
			var r = new RectangleF();
			// rectTitle is relative, so it is shifted by pos to place the title beside the table.
			r.Y = rectTitle.Y + pos.Y;
			r.X = rectTitle.X + pos.X;
			r.Height = rectTitle.Height;
			r.Width = rectTitle.Width;

			graphics.DrawString(title, fontTitle, brushTitle, r, formatTitle);
		}

		public override int GetColumnWidth(int column)
		{
			if (column == 0)
				return rowCaptionWidth;

			return columnWidth;
		}

		public override int GetRowHeight(int row)
		{
			return rowHeight;
		}

		protected void DrawStdCell(Graphics graphics, string str, Brush brush, Brush backBrush, Font font, RectangleF rect, StringFormat format)
		{
			// Only one margin is subtracted from width and height, so the right and bottom edges
			// stay put: rect (0,0,4000,290) becomes (10,10,3990,280), still ending at (4000,290).
			var tmp = new RectangleF(rect.X + cellMargin, rect.Y + cellMargin, rect.Width - cellMargin, rect.Height - cellMargin);
			graphics.FillRectangle(backBrush, tmp);

			graphics.DrawString(str, font, brush, tmp, format);
		}

		protected void DrawOutCell(Graphics graphics, string str, Brush brush, Brush backBrush, Font font, RectangleF rect, StringFormat format)
		{
			// No background is filled, so the backBrush argument has no effect on the output.
			graphics.DrawString(str, font, brush, new RectangleF(rect.X + cellMargin, rect.Y + cellMargin, rect.Width - cellMargin - 1, rect.Height - cellMargin - 1), format);
		}

		protected override void DrawCell(Graphics graphics, int row, int column, CellData data, RectangleF rect)
		{
			string str;
			StringFormat format;

			switch (data.cellType)
			{
				// Sum cells use bold text with no fill, unlike Heading and data cells.
				case CellType.Sum:
					str = (string)CellDataToString(data);
					format = data.caption ? formatCaption : formatStd;
					DrawOutCell(graphics, str, brushStdData, backBrushSum, fontSum, rect, format);
					return;

				case CellType.Heading:
					str = (string)CellDataToString(data);
					format = data.caption ? formatCaption : formatHeader;
					DrawStdCell(graphics, str, brushHeading, backBrushHeading, fontInfo, rect, format);
					return;

				case CellType.Info:
					str = (string)CellDataToString(data);
					// Info cells always use the caption format, whatever data.caption says.
					DrawOutCell(graphics, str, brushStdData, backBrushSum, fontInfo, rect, formatCaption);
					return;

				// Empty cells draw nothing, so whatever is already on the surface shows through.
				case CellType.Empty:
					return;

				case CellType.Positive:
				case CellType.Negative:
				case CellType.PosNeg:
				default:
					str = (string)CellDataToString(data);
					Brush backBrush;
					// Alternating stripes: row 3 gives 3 % 2 = 1 and takes backBrushOdd, row 4
					// takes backBrushEven; a negative odd row gives -1, which also counts as odd.
					if (row % 2 != 0)
					{
						backBrush = backBrushOdd;
					}
					else
					{
						backBrush = backBrushEven;
					}

					format = data.caption ? formatCaption : formatStd;

					// Cells whose value type is Value are drawn bold italic, all others in the
					// regular font.
					Font fontData = (data.valueType == ValueType.Value) ? fontItalic : fontNormal;

					DrawStdCell(graphics, str, brushStdData, backBrush, fontData, rect, format);
					return;
			}
		}
		#endregion
	}
}
