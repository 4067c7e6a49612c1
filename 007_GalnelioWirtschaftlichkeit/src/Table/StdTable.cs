/*
 * Supplies concrete drawing for a base Table: layout sizes come from internal fields, the title is
 * placed at rectTitle offset by the table position, info text is drawn in a fixed box, and each
 * cell is rendered according to its cell type. The constructor sets nothing, so every size, brush,
 * font and format field has to be assigned by the caller before any drawing method runs. GetSize
 * adds the title band height to the base size.
 */
using System;
using System.Drawing;

namespace Galnelio.Wirtschaftlichkeit.Table
{
	class StdTable : Table
	{
		/// <summary>
		/// Used only as the width of column 0; every other column gets columnWidth.
		/// </summary>
		internal int rowCaptionWidth;
		internal int columnCaptionHeight;

		internal int columnWidth;
		internal int rowHeight;

		internal int cellMargin;

		internal Point tablePos;
		internal RectangleF rectTitle;

		internal Color colorHeading1;
		internal Color colorHeading2;
		internal Color colorHeading3;

		internal Brush brushStdData;
		internal Brush brushHeading;
		internal Brush brushTitle;

		internal Brush backBrushOdd;
		internal Brush backBrushEven;
		internal Brush backBrushSum;
		internal Brush backBrushEmpty;

		internal Font fontTitle;
		internal Font fontItalic;
		internal Font fontNormal;
		internal Font fontSum;
		internal Font fontInfo;

		internal StringFormat formatStd;
		internal StringFormat formatHeader;
		internal StringFormat formatCaption;
		internal StringFormat formatTitle;
		internal StringFormat formatInfo;

		internal StdTable()
		{
		}

		protected override Point TablePos
		{
			get
			{
				return tablePos;
			}
		}

		/// <summary>
		/// Fixed 750 x 80 whatever the data holds.
		/// </summary>
		protected override Size GetInfoSize(ITableData data)
		{
			return new Size(750, 80);
		}

		protected override void DrawInfo(Graphics graphics, Point pos, ITableData data)
		{
			Size stringSize = GetInfoSize(data);
			RectangleF rTextSize = new RectangleF(pos.X, pos.Y, (int)stringSize.Width, (int)stringSize.Height);
			// Only the height is replaced by the wrapped text height at width 750, and rTextSize
			// was already built with height 80. So the measured height matters only in the footer
			// case: a measured height of 120 gives a 750 x 120 footer box, while the normal box
			// stays 750 x 80.
			stringSize.Height = (int)graphics.MeasureString(data.Info, fontNormal, stringSize.Width).Height;
			// float.MinValue means no footer start has been set, so the text stays at pos.
			if (startYFooter != float.MinValue)
			{
				//im Footer des PDF
				rTextSize = new RectangleF(pos.X, startYFooter, (int)stringSize.Width, (int)stringSize.Height);
			}
			graphics.DrawString(data.Info, fontNormal, brushStdData, rTextSize, formatInfo);
		}

		protected override void DrawInfoWithEEGInfo(Graphics graphics, Point pos, ITableData data)
		{
			Size stringSize = GetInfoSize(data);
			RectangleF rStringSize = new RectangleF(pos.X, pos.Y, (int)stringSize.Width, (int)stringSize.Height);
			// Unlike DrawInfo, there is no measuring and no footer placement here.
			graphics.DrawString(data.InfoWithEEGInfo, fontNormal, brushStdData, rStringSize, formatInfo);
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

		protected override void DrawTitle(Graphics graphics, string title, Point pos)
		{
			RectangleF titleRect = new RectangleF();
			// rectTitle is relative to the table position, so the title moves with pos.
			titleRect.X = rectTitle.X + pos.X;
			titleRect.Width = rectTitle.Width;
			titleRect.Y = rectTitle.Y + pos.Y;
			titleRect.Height = rectTitle.Height;

			graphics.DrawString(title, fontTitle, brushTitle, titleRect, formatTitle);
		}

		public override Size GetSize(ITableData data)
		{
			Size res = base.GetSize(data);
			// The title band height is added on top of the size computed by the base.
			res.Height += (int)rectTitle.Height;
			return res;
		}

		protected void DrawHeading(Graphics graphics, CellData data, RectangleF rect, StringFormat format)
		{
			string str = CellDataToString(data);
			//Hintergrund Ausmalen
			RectangleF gradientRect = new RectangleF(rect.X + cellMargin - 1, rect.Y + cellMargin - 1,
				rect.Width - cellMargin - 1, rect.Height - cellMargin - 1);
			// The gradient runs at 90 degrees from colorHeading1 to colorHeading2 and is disposed
			// after the fill. DrawStdCell fills its own inset rectangle with it.
			using (Brush brush = new System.Drawing.Drawing2D.LinearGradientBrush(gradientRect, colorHeading1, colorHeading2, 90))
				DrawStdCell(graphics, str, brushHeading, brush, fontNormal, rect, format);
			using (Pen pen = new Pen(colorHeading3, 1))
				graphics.DrawRectangle(pen, new Rectangle((int)gradientRect.X + 1, (int)gradientRect.Y + 1, (int)gradientRect.Width, (int)gradientRect.Height));
		}

		protected void DrawStdCell(Graphics graphics, string str, Brush brush, Brush backBrush, Font font, RectangleF rect, StringFormat format)
		{
			// The margin is subtracted from the width once, so the cell keeps its right and bottom
			// edges and the gap appears only on the left and top.
			RectangleF r = new RectangleF(rect.X + cellMargin, rect.Y + cellMargin,
				rect.Width - cellMargin, rect.Height - cellMargin);
			graphics.FillRectangle(backBrush, r);
			graphics.DrawString(str, font, brush, r, format);
		}

		protected void DrawOutCell(Graphics graphics, string str, Brush brush, Brush backBrush, Font font, RectangleF rect, StringFormat format)
		{
			// Draws text only, with no background fill, one pixel narrower and shorter than
			// DrawStdCell.
			graphics.DrawString(str, font, brush, new RectangleF(rect.X + cellMargin, rect.Y + cellMargin,
					rect.Width - cellMargin - 1, rect.Height - cellMargin - 1), format);
		}

		protected override void DrawCell(Graphics graphics, int row, int column, CellData data, RectangleF rect)
		{
			string str;
			StringFormat format;

			Brush backBrush;
			Font font;
			bool isCaption = false;
			float captionWidth;
			int captionCount;

			// Sum, Info and Heading cells each get their own style. Any other non-Empty cell is
			// drawn as data, and Empty cells draw nothing.
			if (data.cellType == CellType.Sum)
			{
				str = CellDataToString(data);
				if (data.caption)
					format = formatCaption;
				else format = formatStd;
				DrawOutCell(graphics, str, brushStdData, backBrushSum, fontSum, rect, format);
			}
			else
			if (data.cellType == CellType.Info)
			{
				str = CellDataToString(data);
				DrawOutCell(graphics, str, brushStdData, backBrushSum, fontInfo, rect, formatCaption);
			}
			else
			if (data.cellType == CellType.Heading)
			{
				if (data.caption)
					format = formatCaption;
				else format = formatHeader;
				DrawHeading(graphics, data, rect, format);
			}
			else
			if (data.cellType != CellType.Empty)
			{
				str = CellDataToString(data);
				if (data.caption)
					format = formatCaption;
				else format = formatStd;

				// Even and odd rows alternate background brushes.
				if (row % 2 == 0)
					backBrush = backBrushEven;
				else backBrush = backBrushOdd;

				if (data.valueType == ValueType.Value)
					font = fontItalic;
				else font = fontNormal;

				SizeF strSize = graphics.MeasureString(str, font);

				//Darstellung Kürzen falls nötig
				if (strSize.Width > rect.Width)
				{
					// Text is shortened only if it contains a space. A single overlong word is
					// drawn as is, limited by the rectangle.
					if (str.IndexOf(" ") != -1)
					{
						isCaption = false;
						captionWidth = graphics.MeasureString("E", font).Width;
						// Rough character budget based on the width of "E", with 20 pixels of
						// slack. For a width of 100 and an E width of 8 it is 15.
						captionCount = (int)((rect.Width + 20) / captionWidth);
						try
						{
							int length = str.Length - 1;
							// Removes one character at a time until the prefix plus three E widths
							// fits, then appends " ...". The loop stops once the length reaches
							// captionCount.
							while (length > captionCount)
							{
								SizeF partSize = graphics.MeasureString(str.Substring(0, length), font);
								if (partSize.Width + captionWidth * 3 < rect.Width)
								{
									str = str.Substring(0, length) + " ...";
									isCaption = true;
									break;
								}
								length--;
							}
							// If no prefix fitted, the text is cut at captionCount characters
							// instead.
							if (!isCaption && captionCount < str.Length)
								str = str.Substring(0, captionCount) + " ...";
						}
						catch
						{
						}
					}
				}

				DrawStdCell(graphics, str, brushStdData, backBrush, font, rect, format);
			}
		}
	}
}
