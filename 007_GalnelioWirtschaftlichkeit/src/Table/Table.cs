/*
 * Paints a grid of cells onto a GDI+ Graphics surface, with subclasses supplying the layout (grid
 * offset, column widths, row heights) and the drawing of the title, each cell and an info block.
 * Each paint call draws the title, then the fixed rows, then the scrolled rows from StartRow.
 * Inside each row it draws the fixed columns, then the scrolled columns from StartColumn, and
 * after the rows it draws the info block where they ended. The Point overloads draw every row and
 * column, while the Rectangle overloads stop once the next row or column would reach the
 * rectangle's bottom or right edge. When DemoVersion is set, a rotated translucent watermark is
 * drawn over the table's full size from GetSize.
 */
using System;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    public abstract class Table
    {
        /// <summary>
        /// Scroll offsets for the non-fixed part of the grid. Painting uses the larger of each
        /// offset and the fixed count, so a value below FixRows or FixColumns behaves like that
        /// fixed count.
        /// </summary>
        private int startRow;
        private int startColumn;
        private bool istDemoVersion;

        public float startYFooter = float.MinValue;

        /// <summary>
        /// Offset of the grid's top-left corner from the point where the title is drawn; every
        /// paint method adds it to the given origin.
        /// </summary>
        protected abstract Point TablePos
        {
            get;
        }

        /// <summary>
        /// Size of the block drawn below the rows. GetSize adds its height to the grid height and
        /// uses its width when it is wider than the grid.
        /// </summary>
        protected abstract Size GetInfoSize(ITableData data);

        protected abstract void DrawInfo(Graphics graphics, Point pos, ITableData data);
        protected abstract void DrawInfoWithEEGInfo(Graphics graphics, Point pos, ITableData data);
        protected abstract void DrawTitle(Graphics graphics, string title, Point pos);
        /// <summary>
        /// Receives the cell rectangle already placed by PaintRow; in the Rectangle overloads its
        /// height is the row height that passed the fit check.
        /// </summary>
        protected abstract void DrawCell(Graphics graphics, int row, int column, CellData data, RectangleF rect);

        public abstract int GetColumnWidth(int column);
        public abstract int GetRowHeight(int row);

        public bool DemoVersion { [MethodImpl(MethodImplOptions.NoInlining)] get { return istDemoVersion; } [MethodImpl(MethodImplOptions.NoInlining)] set { istDemoVersion = value; } }

        public int StartRow { [MethodImpl(MethodImplOptions.NoInlining)] get { return startRow; } [MethodImpl(MethodImplOptions.NoInlining)] set { startRow = value; } }
        public int StartColumn { [MethodImpl(MethodImplOptions.NoInlining)] get { return startColumn; } [MethodImpl(MethodImplOptions.NoInlining)] set { startColumn = value; } }


        #region Public Daten

        #region protected Funktionen


        /// <summary>
        /// Turns a cell's value into display text using the current culture's "N" format with no
        /// decimals, on a cloned NumberFormatInfo so the culture's own settings stay unchanged.
        /// Currency keeps group separators and shows zero as an empty string, so 1234.4 gives
        /// "1,234" in an English culture. Value sets the group size to 0, which disables grouping,
        /// so the same number gives "1234" and zero gives "0".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] protected virtual string CellDataToString(CellData data) {
            NumberFormatInfo info;
            switch (data.valueType) {
                case ValueType.Currency:
                    if (data.val == 0) return "";
                    info = (NumberFormatInfo) NumberFormatInfo.CurrentInfo.Clone();
                    info.NumberDecimalDigits = 0;
                    return data.val.ToString("N", info);

                case ValueType.Value:
                    info = (NumberFormatInfo) NumberFormatInfo.CurrentInfo.Clone();
                    info.NumberDecimalDigits = 0;
                    info.NumberGroupSizes = new int[] { 0 };
                    return data.val.ToString("N", info);

                case ValueType.String:
                    return data.str;

                // Any other value type yields an empty string instead of an exception.
                default:
                    return "";
            }
        }

        /// <summary>
        /// Draws one row from pos without clipping. The rectangle starts with width 0, so adding
        /// the previous width before each cell puts the first cell exactly at pos.X and each later
        /// cell right after the last. With FixColumns 1, StartColumn 3 and 5 columns, it draws
        /// columns 0, 3 and 4 side by side and skips 1 and 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] private void PaintRow(Graphics graphics, int row, Point pos, ITableData data) {
            int i;
            CellData c;
            Rectangle rect = new Rectangle();

            rect.X = pos.X;
            rect.Y = pos.Y;
            rect.Height = this.GetRowHeight(row);
            // Min keeps the fixed loop inside the row when FixColumns is larger than Columns.
            for (i = 0; i < Math.Min(data.Columns, data.FixColumns); i++) {
                c = data.GetCellData(row, i);
                rect.X += rect.Width;
                rect.Width = this.GetColumnWidth(i);
                DrawCell(graphics, row, i, c, rect);
            }

            for (i = Math.Max(data.FixColumns, startColumn); i < data.Columns; i++) {
                c = data.GetCellData(row, i);
                rect.X += rect.Width;
                rect.Width = this.GetColumnWidth(i);
                this.DrawCell(graphics, row, i, c, rect);
            }
        }

        /// <summary>
        /// Clipping variant in which posRect is the row's rectangle. A cell is drawn only while its
        /// right edge stays left of posRect.Right, and the first cell that would reach or cross
        /// that edge ends the loop. The scrolled loop then breaks at once, because rect is
        /// unchanged. The width is loaded before each test, starting with column 0, and the height
        /// comes from posRect, which the caller sets to the row height.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] private void PaintRow(Graphics graphics, int row, Rectangle posRect, ITableData data) {
            int i;
            CellData c;
            Rectangle rect = new Rectangle();

            rect.X = posRect.X;
            rect.Y = posRect.Y;
            rect.Height = posRect.Height;
            rect.Width = this.GetColumnWidth(0);
            for (i = 0; i < Math.Min(data.Columns, data.FixColumns); i++) {
                if (rect.Right >= posRect.Right) {
                    break;
                }
                c = data.GetCellData(row, i);
                DrawCell(graphics, row, i, c, rect);
                rect.X = rect.Right;
                rect.Width = this.GetColumnWidth(i + 1);
            }

            for (i = Math.Max(data.FixColumns, startColumn); i < data.Columns; i++) {
                if (rect.Right >= posRect.Right) {
                    break;
                }
                c = data.GetCellData(row, i);
                DrawCell(graphics, row, i, c, rect);
                rect.X = rect.Right;
                // Like the fixed loop, this looks ahead to the width of column i+1, so the next
                // cell's width is checked with its own column width.
                rect.Width = this.GetColumnWidth(i + 1);
            }

        }

        #endregion

        #region Public Functions

        /// <summary>
        /// Stacks the fixed rows and then the scrolled rows from max(FixRows, startRow) downward
        /// from point plus TablePos. Each row advances by its own height, and the info block is
        /// drawn directly below the last row.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public void PaintTable(Graphics graphics, Point point, ITableData data) {
            int row;
            Point pos = new Point();
            Color col;

            DrawTitle(graphics, data.Title, point);

            pos.X = point.X + TablePos.X;
            pos.Y = point.Y + TablePos.Y;

            for (row = 0; row < Math.Min(data.FixRows, data.Rows); row++) {
                PaintRow(graphics, row, pos, data);
                pos.Y += GetRowHeight(row);
            }

            row = Math.Max(data.FixRows, startRow);
            for (; row < data.Rows; row++) {
                PaintRow(graphics, row, pos, data);
                pos.Y += GetRowHeight(row);
            }

            DrawInfo(graphics, new Point(pos.X, pos.Y), data);

            // The watermark is rotated 20 degrees about the surface origin and drawn in red at
            // alpha 100 of 255 so the table stays readable. The rotation is then undone so later
            // drawing on the same Graphics is not tilted. Its layout box sits at (0,0) with the
            // size from GetSize, not at point.
            if (this.DemoVersion) {
                graphics.RotateTransform(20);
                col = Color.FromArgb(100, Color.Red.R, Color.Red.G, Color.Red.B);
                graphics.DrawString(StringTable.GetString("DEMO VERSION"), new Font("Arial", 150), new SolidBrush(col), new RectangleF(new Point(0, 0), this.GetSize(data)));
                graphics.RotateTransform(-20);
            }
        }

        /// <summary>
        /// Same order as the Point overload, but clipped to posRect, with rect as the current row.
        /// Its width is posRect.Width minus TablePos.X, so with posRect X 10, width 500 and
        /// TablePos.X 20 the row runs from 30 to 510. That matches posRect's right edge, which
        /// PaintRow then uses as its column limit.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public void PaintTable(Graphics graphics, Rectangle posRect, ITableData data) {
            int row;
            Rectangle rect = new Rectangle();
            Color col;

            DrawTitle(graphics, data.Title, new Point(posRect.X, posRect.Y));

            rect.X = posRect.X + TablePos.X;
            rect.Y = posRect.Y + TablePos.Y;
            rect.Width = posRect.Width - TablePos.X;
            // The height is loaded before the bottom check, starting with row 0; each step then
            // loads the next row's height.
            rect.Height = this.GetRowHeight(0);

            for (row = 0; row < Math.Min(data.FixRows, data.Rows); row++) {
                if (rect.Bottom >= posRect.Bottom) {
                    break;
                }
                PaintRow(graphics, row, rect, data);
                rect.Y = rect.Bottom;
                // This loads the height of the next row, so the fit check uses that row's own
                // height.
                rect.Height = this.GetRowHeight(row + 1);
            }

            row = Math.Max(data.FixRows, startRow);
            for (; row < data.Rows; row++) {
                if (rect.Bottom >= posRect.Bottom) {
                    break;
                }
                PaintRow(graphics, row, rect, data);
                rect.Y = rect.Bottom;
                rect.Height = this.GetRowHeight(row + 1);
            }

            // rect.Location is where the next row would have started, so the info block follows
            // the last row that fit.
            DrawInfo(graphics, rect.Location, data);

            if (this.DemoVersion) {
                graphics.RotateTransform(20);
                col = Color.FromArgb(100, Color.Red.R, Color.Red.G, Color.Red.B);
                graphics.DrawString(StringTable.GetString("DEMO VERSION"), new Font("Arial", 150), new SolidBrush(col), new RectangleF(new Point(0, 0), this.GetSize(data)));
                graphics.RotateTransform(-20);
            }
        }

        /// <summary>
        /// Same as the Point PaintTable, except that the block below the rows comes from
        /// DrawInfoWithEEGInfo.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public void PaintTableWithEEGInfo(Graphics graphics, Point point, ITableData data) {
            int row;
            Point pos = new Point();
            Color col;

            DrawTitle(graphics, data.Title, point);

            pos.X = point.X + TablePos.X;
            pos.Y = point.Y + TablePos.Y;

            for (row = 0; row < Math.Min(data.FixRows, data.Rows); row++) {
                PaintRow(graphics, row, pos, data);
                pos.Y += GetRowHeight(row);
            }

            row = Math.Max(data.FixRows, startRow);
            for (; row < data.Rows; row++) {
                PaintRow(graphics, row, pos, data);
                pos.Y += GetRowHeight(row);
            }

            DrawInfoWithEEGInfo(graphics, new Point(pos.X, pos.Y), data);

            if (this.DemoVersion) {
                graphics.RotateTransform(20);
                col = Color.FromArgb(100, Color.Red.R, Color.Red.G, Color.Red.B);
                graphics.DrawString(StringTable.GetString("DEMO VERSION"), new Font("Arial", 150), new SolidBrush(col), new RectangleF(new Point(0, 0), this.GetSize(data)));
                graphics.RotateTransform(-20);
            }
        }

        /// <summary>
        /// Same clipping as the Rectangle PaintTable, with DrawInfoWithEEGInfo drawing the block
        /// below the rows.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public void PaintTableWithEEGInfo(Graphics graphics, Rectangle posRect, ITableData data) {
            int row;
            Rectangle rect = new Rectangle();
            Color col;

            DrawTitle(graphics, data.Title, new Point(posRect.X, posRect.Y));

            rect.X = posRect.X + TablePos.X;
            rect.Y = posRect.Y + TablePos.Y;
            rect.Width = posRect.Width - TablePos.X;
            rect.Height = this.GetRowHeight(0);

            for (row = 0; row < Math.Min(data.FixRows, data.Rows); row++) {
                if (rect.Bottom >= posRect.Bottom) {
                    break;
                }
                PaintRow(graphics, row, rect, data);
                rect.Y = rect.Bottom;
                rect.Height = this.GetRowHeight(row + 1);
            }

            row = Math.Max(data.FixRows, startRow);
            for (; row < data.Rows; row++) {
                if (rect.Bottom >= posRect.Bottom) {
                    break;
                }
                PaintRow(graphics, row, rect, data);
                rect.Y = rect.Bottom;
                rect.Height = this.GetRowHeight(row + 1);
            }

            DrawInfoWithEEGInfo(graphics, rect.Location, data);

            if (this.DemoVersion) {
                graphics.RotateTransform(20);
                col = Color.FromArgb(100, Color.Red.R, Color.Red.G, Color.Red.B);
                graphics.DrawString(StringTable.GetString("DEMO VERSION"), new Font("Arial", 150), new SolidBrush(col), new RectangleF(new Point(0, 0), this.GetSize(data)));
                graphics.RotateTransform(-20);
            }
        }

        /// <summary>
        /// Sums every column width regardless of StartColumn, so the result is the whole grid's
        /// width rather than what a scrolled paint shows; zero columns give 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public int GetTableWidth(ITableData data) {
            int j;
            int w;

            w = 0;
            for (j = 0; j < data.Columns; j++) {
                w += GetColumnWidth(j);
            }
            return w;
        }

        /// <summary>
        /// Sums every row height regardless of StartRow; zero rows give 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public int GetTableHeight(ITableData data) {
            int j;
            int w;

            w = 0;
            for (j = 0; j < data.Rows; j++) {
                w += this.GetRowHeight(j);
            }
            return w;
        }

        /// <summary>
        /// Full table size, also used as the watermark box. The height is all row heights plus the
        /// info height, and the width is the larger of the column total and the info width. With
        /// three columns of 100 and an info block 350 wide, the width is 350. The title and the
        /// TablePos offset are not included.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public virtual Size GetSize(ITableData data) {
            int i;
            int w;
            Size info;

            i = this.GetTableHeight(data);
            w = this.GetTableWidth(data);
            info = GetInfoSize(data);
            i += info.Height;
            if (w < info.Width) {
                w = info.Width;
            }
            return new Size(w, i);
        }

        /// <summary>
        /// Only subclasses construct tables; StartRow and StartColumn start at 0 and DemoVersion at
        /// false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected Table() {
        }

        #endregion

        #endregion
    }
}
