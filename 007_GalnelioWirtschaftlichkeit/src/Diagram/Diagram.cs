/*
 * Draws a chart of bars (stacked or side by side) and polylines, with an optional second line
 * scale, onto a Graphics surface, and can later map a point back to the value under it.
 * PaintDiagram stores the data and offset. SetFactors then turns the data's extremes into a pixel
 * origin and scale factors, and painting runs through abstract and virtual hooks that subclasses
 * supply. GetValueAtPos reuses the stored data, origin and factors, so its answers refer to the
 * most recent paint and are null before any paint.
 */
using System;
using System.Text;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    /// <summary>
    /// Subclasses fix the sizes, rectangles and look of each element, while this class computes
    /// every coordinate.
    /// </summary>
    public abstract class Diagram
    {
        #region Felder

        /// <summary>
        /// Set by PaintDiagram and read by the hit-test methods, which return -1 or null while it
        /// is still null.
        /// </summary>
        IDiagramData data;
        Point pos;
        /// <summary>
        /// Pixel position of x index 0 and value 0 in diagram-local coordinates, without the paint
        /// offset; GetXPos and GetYPos add pos on top.
        /// </summary>
        Point origin;
        /// <summary>
        /// Horizontal pixels per x index, DiagramRect.Width divided by XCount.
        /// </summary>
        float factorX;
        /// <summary>
        /// Vertical pixels per data unit; larger values map upward on screen.
        /// </summary>
        float factorY;
        /// <summary>
        /// Data span covered by the plot after 10% headroom; yRangeMin is zero or negative,
        /// yRangeMax zero or positive.
        /// </summary>
        decimal yRangeMin, yRangeMax;
        bool istDemoVersion;
        /// <summary>
        /// Left at float.MinValue it counts as unset, and DrawInfo then places the info text 40 px
        /// below the plot area instead.
        /// </summary>
        public float startYFooter = float.MinValue;

        #endregion
        #region Methods
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected Diagram()
        {
        }
        #endregion
        #region Properties

        public abstract Size DiagramSize { get; }
        /// <summary>
        /// Plot area in diagram-local coordinates; drawing adds the paint offset, while hit-tests
        /// compare points with it directly.
        /// </summary>
        protected abstract Rectangle DiagramRect { get; }
        /// <summary>
        /// Legend rows of 20 px are stacked downward from the top of this rectangle.
        /// </summary>
        protected abstract Rectangle LegendRect { get; }

        public bool DemoVersion
        {
            get { return istDemoVersion; }
            set { istDemoVersion = value; }
        }

        #endregion

        #region Methods

        protected abstract void DrawTitle(Graphics graphics, Point diaPos, String title);
        protected abstract void DrawTitleAxis(Graphics graphics, Point pos, String title, Axis axis);
        protected abstract void DrawTitleLegend(Graphics graphics, RectangleF rect, String title);
        protected abstract void DrawUnit(Graphics graphics, Point diaPos, Point pos, String unit, Axis axis);
        /// <summary>
        /// PaintCoordSys uses the result as a modulus to choose which x positions get a label, so
        /// it must not be zero.
        /// </summary>
        protected abstract int GetXUnitInterval(Graphics graphics, IDiagramData data, float factorX);


        protected abstract void DrawCoordSysLine(Graphics graphics, Point p1, Point p2);
        protected abstract void DrawHelpLine(Graphics graphics, Point p1, Point p2);
        protected abstract void DrawLine(Graphics graphics, int line, Point[] points);
        protected abstract void DrawBlock(Graphics graphics, int block, Rectangle rect);

        /// <summary>
        /// Has no default drawing; PaintDiagram calls the background, legend and diagram hooks in
        /// that order before anything else, so whatever they draw lies underneath.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void DrawBackground(Graphics graphics, Point pos, IDiagramData data)
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void DrawBackgroundDiagram(Graphics graphics, Point pos, IDiagramData data)
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void DrawBackgroundLegend(Graphics graphics, Point pos, IDiagramData data)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        float GetXPos(int x)
        {
            // Example: origin.X 60, pos.X 10, factorX 50 and x 2 give 60 + 10 + 100 = 170.
            return origin.X + pos.X + x * factorX;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        float GetYPos(decimal y)
        {
            // Screen y grows downward, so the scaled value is subtracted from the zero line:
            // origin.Y 250, pos.Y 0, factorY 0.9 and value 100 give 160.
            return (float)origin.Y + (float)pos.Y - ((float)y * factorY);

        }
        /// <summary>
        /// Picks the grid spacing in data units: start from the power of ten just above what 30 px
        /// covers, then divide by 10, 5, 4 or 2 when that step would span more than 250, 150, 100
        /// or 50 px.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        double GetYStep()
        {
            double yStep = 1;
            // Example: factorY 2 gives 30/2 = 15 and log10 1.18, truncated to 1, so 10^2 = 100
            // units or 200 px; that is above 150, so the step becomes 100/5 = 20 units (40 px).
            yStep = Math.Pow(10, (int)(Math.Log10(30.0/factorY))+1);
            if (yStep*factorY > 250)
            {
                yStep = yStep / 10;
            }
            else if (yStep * factorY > 150)
            {
                yStep = yStep / 5;
            }
            else if (yStep * factorY > 100)
            {
                yStep = yStep / 4;
            }
            else if (yStep * factorY > 50)
            {
                yStep = yStep / 2;
            }
            // Steps of 1 or more are floored to whole numbers; smaller ones stay fractional, e.g.
            // factorY 600 gives log10(0.05) truncated to -1, so 10^0 = 1, which spans 600 px and
            // becomes 0.1.
            return yStep >= 1 ? Math.Floor(yStep) : yStep;
        }

        /// <summary>
        /// Scans every x position for the largest upward and downward extent, adds 10% headroom and
        /// fits that span into DiagramRect, setting origin, factors and the y range that every
        /// later conversion relies on.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void SetFactors(Point pos, IDiagramData data)
        {
            int xValue, block, line;
            decimal dataValue;
            decimal maxY = 0;
            decimal minY = 0;
            decimal sumPos;
            decimal sumNeg;

            for (xValue = 0; xValue < data.XCount; ++xValue)
            {
                sumNeg = 0;
                sumPos = 0;
                // Blocks are summed per sign because stacked bars grow away from zero in both
                // directions, so positive and negative extents are measured separately.
                for (block = 0; block < data.BlockCount; ++block)
                {
                    dataValue = data.GetBlockData(block, xValue);
                    if (dataValue < 0)
                        sumNeg -= dataValue;
                    else
                        sumPos += dataValue;
                }
                if (sumPos > maxY)
                    maxY = sumPos;
                if (sumNeg > minY)
                    minY = sumNeg;

                // Line values count only where they reach past the bar stacks; both line kinds
                // enter here with their raw values.
                for (line = 0; line < data.LineCount; ++line)
                {
                    dataValue = data.GetLineData(line, xValue);
                    if (dataValue < 0 && -dataValue > minY)
                        minY = -dataValue;
                    if (dataValue > 0 && dataValue > maxY)
                        maxY = dataValue;
                }

                for (line = 0; line < data.LineCountZweiteSkala; ++line)
                {
                    dataValue = data.GetLineDataZweiteSkala(line, xValue);
                    if (dataValue < 0 && -dataValue > minY)
                        minY = -dataValue;
                    if (dataValue > 0 && dataValue > maxY)
                        maxY = dataValue;
                }
            }

            // 10% headroom so the tallest bar or line peak does not touch the plot edge.
            maxY = maxY * 1.1m;
            minY = minY * 1.1m;
            yRangeMin = -minY;
            yRangeMax = maxY;

            origin = new Point();
            // With no data away from zero the span is empty; the zero line goes to the bottom and
            // a factor of 1 avoids dividing by zero.
            if (maxY + minY == 0)
            {
                origin.Y = DiagramRect.Bottom;
                factorY = 1;
            }
            else
            {
                // The zero line splits the height in the ratio of upward to downward span: Top 50,
                // Height 300, maxY 220 and minY 110 give origin.Y 50 + 300*220/330 = 250 and
                // factorY 300/330 ≈ 0.91.
                origin.Y = DiagramRect.Top + (int)(DiagramRect.Height * (maxY / (maxY + minY)));
                factorY = DiagramRect.Height / (float)(maxY + minY);
            }
            origin.X = DiagramRect.Left;
            // Each x index gets an equal slot starting at its left edge, so index 0 sits on the
            // left border and index XCount would fall on the right border.
            factorX = ((float)DiagramRect.Width) / data.XCount;
        }

        /// <summary>
        /// Draws both axes with titles, x labels every GetXUnitInterval positions, y labels at the
        /// grid step and, when second-scale lines exist, a right-hand scale.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintCoordSys(Graphics graphics, Point pos, IDiagramData data)
        {
            int xValue;
            double yValue;
            int xUnitInterval;
            double yStep;
            Point p1;
            Point p2;
            string unit = "";

            p1 = new Point();
            p2 = new Point();

            // x-Achse
            p1.X = DiagramRect.Left + pos.X;
            // The x axis runs along value 0, not along the bottom, so negative bars hang below it.
            p1.Y = (int)GetYPos(0);
            p2.X = DiagramRect.Right + pos.X;
            p2.Y = (int)GetYPos(0);
            DrawCoordSysLine(graphics, p1, p2);
            DrawTitleAxis(graphics, p2, data.TitleXAxis, Axis.XAxis);

            // y-Achse
            p1.X = DiagramRect.Left + pos.X;
            p1.Y = DiagramRect.Bottom + pos.Y;
            p2.X = DiagramRect.Left + pos.X;
            p2.Y = DiagramRect.Top + pos.Y;
            DrawCoordSysLine(graphics, p1, p2);
            // Moves the y-axis title 5 px above the top of the axis.
            p2.Y -= 5;
            DrawTitleAxis(graphics, p2, data.TitleYAxis, Axis.YAxis);

            p1.Y = (int)GetYPos(0);
            xUnitInterval = GetXUnitInterval(graphics, data, this.factorX);
            for (xValue = 0; xValue < data.XCount; xValue++)
            {
                // Labels sit where xValue-1 is a multiple of the interval; with interval 2 that is
                // 1, 3, 5, and index 0 is skipped because -1 % 2 is -1 in C#, so only interval 1
                // labels index 0.
                if ((xValue - 1) % xUnitInterval != 0)
                {
                    continue;
                }
                p1.X = (int)GetXPos(xValue);
                DrawUnit(graphics, pos, p1, data.GetXTitle(xValue), Axis.XAxis);
            }

            p1.X = (int)GetXPos(0);
            yStep = GetYStep();
            // Starts at the first multiple of yStep not below yRangeMin and stops before
            // yRangeMax; yRangeMin -110, yRangeMax 220 and step 20 give -100, -80, … 200.
            for (yValue = Math.Ceiling((double)yRangeMin / yStep) * yStep; yValue < (double)yRangeMax; yValue += yStep)
            {
                p1.Y = (int)GetYPos((decimal)yValue);
                // Two decimals only when the step is fractional.
                unit = Galnelio.Wirtschaftlichkeit.Helper.Helper.Decimal2String((decimal)yValue, yStep < 1 ? 2 : 0);
                DrawUnit(graphics, pos, p1, unit, Axis.YAxis);
            }

            // Without second-scale lines there is no right-hand scale to draw.
            if (data.LineCountZweiteSkala <= 0)
                return;

            // zweite Skala
            p1.X = (int)GetXPos(this.data.XCount) + 20;
            p1.Y = (int)GetYPos(0);
            unit = Galnelio.Wirtschaftlichkeit.Helper.Helper.Decimal2String(new decimal(0), 0);
            DrawUnit(graphics, pos, p1, unit + r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(14526), Axis.YAxisRight);

            // The labels are fixed at 0, 50 and 100. They are placed at zero, half of
            // yRangeMax and yRangeMax.
            p1.Y = (int)GetYPos(yRangeMax / 2);
            unit = Galnelio.Wirtschaftlichkeit.Helper.Helper.Decimal2String(new decimal(50), 0);
            DrawUnit(graphics, pos, p1, unit + r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(14526), Axis.YAxisRight);

            p1.Y = (int)GetYPos(yRangeMax);
            unit = Galnelio.Wirtschaftlichkeit.Helper.Helper.Decimal2String(new decimal(100), 0);
            DrawUnit(graphics, pos, p1, unit + r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(14526), Axis.YAxisRight);
        }

        /// <summary>
        /// Draws a vertical grid line at every x index and a horizontal one at each y step, using
        /// the same start and range as the y labels so grid and labels line up.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintHelpLines(Graphics graphics, Point pos, IDiagramData data)
        {
            int block, blockCount;
            double yStep;
            Point p1 = new Point();
            Point p2 = new Point();

            p1.Y = DiagramRect.Top + pos.Y;
            p2.Y = DiagramRect.Bottom + pos.Y;
            blockCount = data.XCount;
            for (block = 0; block < blockCount; block++)
            {
                p1.X = (int)GetXPos(block);
                p2.X = (int)GetXPos(block);
                DrawHelpLine(graphics, p1, p2);
            }

            yStep = GetYStep();
            for (double y = Math.Ceiling((double)yRangeMin / yStep) * yStep; y < (double)yRangeMax; y += yStep)
            {
                p1.X = DiagramRect.Left + pos.X;
                p1.Y = (int)GetYPos((decimal)y);
                p2.X = DiagramRect.Right + pos.X;
                p2.Y = (int)GetYPos((decimal)y);
                DrawHelpLine(graphics, p1, p2);
            }
        }

        /// <summary>
        /// Converts each first-scale line into one point per x index and passes the polyline to
        /// DrawLine, with the line index selecting its style.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintLines(Graphics graphics, Point pos, IDiagramData data)
        {
            int xValue, line;
            int xValueCount;
            float yPos;
            float xPos;
            Point[] points;

            xValueCount = data.XCount;
            if (xValueCount <= 0)
                return;
            // One array serves every line; each pass overwrites all XCount entries before DrawLine
            // is called.
            points = new Point[xValueCount];

            for (line = 0; line < data.LineCount; line++)
            {
                for (xValue = 0; xValue < xValueCount; xValue++)
                {
                    xPos = GetXPos(xValue);
                    yPos = GetYPos(data.GetLineData(line, xValue));
                    points[xValue] = new Point((int)xPos, (int)yPos);
                }
                DrawLine(graphics, line, points);
            }
        }

        /// <summary>
        /// Second-scale values are multiplied by yRangeMax before conversion, so 1 lands at the top
        /// of the range and 0.5 at half, where the 50 label sits; style indices start again at 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintLinesZweiteSkala(Graphics graphics, Point pos, IDiagramData data)
        {
            int xValue, line;
            int xValueCount;
            float yPos;
            float xPos;
            Point[] points;

            xValueCount = data.XCount;
            if (xValueCount <= 0)
                return;
            points = new Point[xValueCount];

            for (line = 0; line < data.LineCountZweiteSkala; line++)
            {
                for (xValue = 0; xValue < xValueCount; xValue++)
                {
                    xPos = GetXPos(xValue);
                    yPos = (float)(GetYPos(yRangeMax * data.GetLineDataZweiteSkala(line, xValue)));
                    points[xValue] = new Point((int)xPos, (int)yPos);
                }
                DrawLine(graphics, line, points);
            }
        }

        /// <summary>
        /// Draws one bar per block at each x index, either side by side or stacked, centred on the
        /// index's x position.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintBlocks(Graphics graphics, Point pos, IDiagramData data)
        {
            int xValue, block;
            int width;
            decimal dataValue;
            decimal valPos;
            decimal valNeg;
            float yPos;
            Rectangle rect;

            // Bars leave 10 px of the slot free: factorX 50 gives width 40.
            width = (int)factorX - 10;
            rect = new Rectangle();
            if (data.BloeckeNebeneinanderZeichnen && data.BlockCount > 1)
                rect.Width = width / 2;
            else
                rect.Width = width;

            for (xValue = 0; xValue < data.XCount; xValue++)
            {
                if (data.BloeckeNebeneinanderZeichnen && data.BlockCount > 1)
                {
                    // Blöcke nebeneinander
                    for (block = 0; block < data.BlockCount; block++)
                    {
                        // Block k starts k half-widths to the right of xPos - width/2; with width
                        // 40, block 0 spans xPos-20 to xPos and block 1 spans xPos to xPos+20.
                        rect.X = (int)(GetXPos(xValue) - width / 2 + width / 2 * block);
                        dataValue = data.GetBlockData(block, xValue);
                        yPos = GetYPos(0);
                        // Rectangle heights must be positive, so the top edge is the zero line for
                        // negative values and the value's own position for positive ones.
                        if (dataValue < 0)
                        {
                            rect.Y = (int)yPos;
                            rect.Height = (int)(GetYPos(dataValue) - yPos);
                        }
                        else
                        {
                            rect.Y = (int)GetYPos(dataValue);
                            rect.Height = (int)(yPos - GetYPos(dataValue));
                        }
                        DrawBlock(graphics, block, rect);
                    }
                }
                else
                {
                    // Blöcke übereinander
                    valPos = 0;
                    valNeg = 0;
                    rect.X = (int)(GetXPos(xValue) - width / 2);
                    for (block = 0; block < data.BlockCount; block++)
                    {
                        dataValue = data.GetBlockData(block, xValue);
                        // Positive and negative blocks each grow from their own running total, so
                        // 30, -10, 20 give bars over 0..30, 0..-10 and 30..50.
                        if (dataValue < 0)
                        {
                            yPos = GetYPos(valNeg);
                            valNeg += dataValue;
                            rect.Y = (int)yPos;
                            rect.Height = (int)(GetYPos(valNeg) - yPos);
                        }
                        else
                        {
                            yPos = GetYPos(valPos);
                            valPos += dataValue;
                            rect.Y = (int)GetYPos(valPos);
                            rect.Height = (int)(yPos - GetYPos(valPos));
                        }
                        DrawBlock(graphics, block, rect);
                    }
                }
            }
        }

        /// <summary>
        /// Splits a legend row into a 20 px swatch on the left and the title in the rest; a line
        /// swatch is a horizontal stroke through the row's middle, a block swatch a rectangle inset
        /// 1 px at top and bottom.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintLegendElement(Graphics graphics, String title, int element, Rectangle rect, bool line)
        {
            int xElementWidth;
            Rectangle rect2 = new Rectangle();
            Rectangle rect3 = new Rectangle();
            Point[] points = new Point[0];

            xElementWidth = 20;
            rect3.Width = xElementWidth;
            rect3.Height = rect.Height - 2;
            rect3.Y = rect.Y + 1;

            rect2.Width = rect.Width - xElementWidth;
            rect2.Height = rect.Height;
            rect2.X = xElementWidth + rect.X;
            rect2.Y = rect.Y;

            if (line)
            {
                points = new Point[2];
                points[0] = new Point(rect.X, rect.Y + rect.Height / 2);
                points[1] = new Point(rect.X + xElementWidth, rect.Y + rect.Height / 2);

                DrawLine(graphics, element, points);
            }
            else
            {
                rect3.X = rect.X;
                DrawBlock(graphics, element, rect3);
            }

            DrawTitleLegend(graphics, rect2, title);
        }

        /// <summary>
        /// Stacks 20 px rows from the top of LegendRect: first-scale lines, then second-scale
        /// lines, then blocks.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void PaintLegend(Graphics graphics, Point pos, IDiagramData data)
        {
            int element;
            int zweiteElements = 0;
            Rectangle rect = new Rectangle();

            int height = 20;
            rect.X = LegendRect.X + pos.X;
            rect.Width = LegendRect.Width;
            rect.Height = height;
            for (element = 0; element < data.LineCount; element++)
            {
                rect.Y = LegendRect.Y + pos.Y + element * height;
                PaintLegendElement(graphics, data.GetLineTitle(element), element, rect, true);
                // Ends as LineCount plus LineCountZweiteSkala, the number of rows above the first
                // block row.
                zweiteElements++;
            }

            for (element = 0; element < data.LineCountZweiteSkala; element++)
            {
                rect.Y = LegendRect.Y + pos.Y + (element + data.LineCount) * height;
                // Second-scale entries pass their own index as style, the same range the
                // first-scale lines use.
                PaintLegendElement(graphics, data.GetLineTitleZweiteSkala(element), element, rect, true);
                zweiteElements++;
            }
            for (element = 0; element < data.BlockCount; element++)
            {
                rect.Y = LegendRect.Y + pos.Y + (element + zweiteElements) * height;
                PaintLegendElement(graphics, data.GetBlockTitle(element), element, rect, false);
            }
        }

        /// <summary>
        /// Maps a local x coordinate to the nearest x index, rounding half up and clamping to the
        /// last index: origin.X 60, factorX 50 and xPos 140 give 80/50 + 0.5 = 2.1, so index 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        int GetXValue(int xPos)
        {
            int xValue = 0;

            xValue = (int)(((float)xPos - (float)origin.X) / factorX + 0.5f);
            if (xValue >= data.XCount)
                xValue = data.XCount - 1;
            return xValue;
        }

        /// <summary>
        /// Inverse of GetYPos without the paint offset: origin.Y 250, yPos 160 and factorY 0.9 give
        /// 100.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        decimal GetVal(int yPos)
        {
            decimal val = 0;

            val = (decimal)((origin.Y - yPos) / factorY);
            return val;
        }


        /// <summary>
        /// Tests whether pos lies within delta pixels of the infinite line through p1 and p2 by
        /// projecting onto its unit normal: p1 (0,0) and p2 (10,0) give normal (0,1), so pos (5,3)
        /// is 3 away and within 5. If p1 equals p2 the length is 0, the distance is NaN and the
        /// result is false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool PosOnLine(Point pos, Point p1, Point p2, int delta)
        {

            PointF V = new PointF(p1.Y - p2.Y, p2.X - p1.X);

            float QV = (float)Math.Sqrt(V.X * V.X + V.Y * V.Y);

            V.X /= QV;
            V.Y /= QV;
            float PQp = ((pos.X - p1.X) * V.X) + ((pos.Y - p1.Y) * V.Y);

            return delta > Math.Abs(PQp);
        }

        /// <summary>
        /// Hit-tests first-scale lines at a diagram-local point: it finds the nearest x index,
        /// takes the segment toward the side the point lies on and returns the first line within 5
        /// px of it, or -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        int GetLineAtPos(Point pos)
        {
            int line;
            int xValue;
            int nextXValue;
            Point p1 = new Point();
            Point p2 = new Point();
            Rectangle rect = DiagramRect;

            if (!rect.Contains(pos))
                return -1;
            if (data == null)
                return -1;

            xValue = GetXValue(pos.X);
            for (line = 0; line < data.LineCount; ++line)
            {
                // GetXPos and GetYPos include the paint offset; subtracting this.pos brings the
                // point into the local coordinates that pos uses.
                p1.X = (int)GetXPos(xValue) - this.pos.X;
                p1.Y = (int)GetYPos(data.GetLineData(line, xValue)) - this.pos.Y;

                if (pos.X > p1.X)
                {
                    nextXValue = xValue + 1;
                }
                else
                {
                    nextXValue = xValue - 1;
                }
                // At the first or last index the neighbour may not exist, and that line is then
                // skipped rather than tested.
                if (nextXValue < 0 || nextXValue >= data.XCount)
                    continue;
                p2.X = (int)GetXPos(nextXValue) - this.pos.X;
                p2.Y = (int)GetYPos(data.GetLineData(line, nextXValue)) - this.pos.Y;
                if (PosOnLine(pos, p1, p2, 5))
                {
                    return line;
                }
            }
            return -1;
        }

        /// <summary>
        /// Same search as GetLineAtPos, but with values scaled by yRangeMax exactly as
        /// PaintLinesZweiteSkala draws them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        int GetLineZweiteSkalaAtPos(Point pos)
        {
            int line;
            int xValue;
            int nextXValue;
            Point p1 = new Point();
            Point p2 = new Point();
            Rectangle rect = DiagramRect;

            if (!rect.Contains(pos))
                return -1;
            if (data == null)
                return -1;

            xValue = GetXValue(pos.X);
            for (line = 0; line < data.LineCountZweiteSkala; ++line)
            {
                p1.X = (int)GetXPos(xValue) - this.pos.X;
                p1.Y = (int)GetYPos(yRangeMax * data.GetLineDataZweiteSkala(line, xValue)) - this.pos.Y;

                if (pos.X > p1.X)
                {
                    nextXValue = xValue + 1;
                }
                else
                {
                    nextXValue = xValue - 1;
                }
                if (nextXValue < 0 || nextXValue >= data.XCount)
                    continue;
                p2.X = (int)GetXPos(nextXValue) - this.pos.X;
                p2.Y = (int)GetYPos(yRangeMax * data.GetLineDataZweiteSkala(line, nextXValue)) - this.pos.Y;
                if (PosOnLine(pos, p1, p2, 5))
                {
                    return line;
                }
            }
            return -1;
        }

        /// <summary>
        /// Hit-tests bars at a diagram-local point, following the same side-by-side or stacked
        /// layout PaintBlocks uses, and returns the block index or -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        int GetBlockAtPos(Point pos)
        {
            int block;
            int xValue;
            decimal val;
            decimal val2;
            decimal dataValue;
            Rectangle rect = DiagramRect;

            val2 = 0;
            if (!rect.Contains(pos))
                return -1;
            if (data == null)
                return -1;

            xValue = GetXValue(pos.X);
            val = GetVal(pos.Y);
            if (data.BloeckeNebeneinanderZeichnen && data.BlockCount > 1)
            {
                int halfWidth = ((int)factorX - 10) / 2;
                if (halfWidth <= 0)
                    return -1;
                // Example: halfWidth 20 and local xPos 100: pos.X 85 gives (85-100+20)/20 = 0.25,
                // block 0; pos.X 110 gives 1.5, block 1.
                block = (int)Math.Floor((pos.X - (GetXPos(xValue) - this.pos.X) + halfWidth) / halfWidth);
                if (block < 0 || block >= data.BlockCount)
                    return -1;
                dataValue = data.GetBlockData(block, xValue);
                // A hit needs the point to lie strictly between zero and the bar's value, on the
                // same side of zero.
                if ((val < 0 && dataValue < val) || (val > 0 && val < dataValue))
                    return block;
                return -1;
            }
            // Walks the stack as PaintBlocks builds it; val2 only adds blocks of the point's sign,
            // so it marks where the next block starts. Bounds are exclusive, so a point exactly on
            // an edge or on the zero line finds nothing.
            for (block = 0; block < data.BlockCount; ++block)
            {
                dataValue = data.GetBlockData(block, xValue);
                if (val < 0 && dataValue < 0)
                {
                    if (val2 + dataValue < val && val < val2)
                        return block;
                    val2 += dataValue;
                }
                else if (val > 0 && dataValue > 0)
                {
                    if (val2 < val && val < val2 + dataValue)
                        return block;
                    val2 += dataValue;
                }
            }
            return -1;
        }

        /// <summary>
        /// The order matters: SetFactors must run before any position is converted, and grid and
        /// bars come before axes and lines so those are drawn over them. The data and offset stored
        /// here are what later hit-tests use.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void PaintDiagram(Graphics graphics, Point pos, IDiagramData data)
        {
            Color color;

            this.data = data;
            this.pos = new Point(pos.X, pos.Y);
            SetFactors(pos, data);

            DrawBackground(graphics, pos, data);
            DrawBackgroundLegend(graphics, pos, data);
            DrawBackgroundDiagram(graphics, pos, data);
            DrawTitle(graphics, pos, data.Title);

            PaintHelpLines(graphics, pos, data);
            PaintBlocks(graphics, pos, data);
            PaintCoordSys(graphics, pos, data);
            PaintLines(graphics, pos, data);
            PaintLinesZweiteSkala(graphics, pos, data);
            PaintLegend(graphics, pos, data);

            // Overlays translucent red text across DiagramSize, rotated 20 degrees; the following
            // -20 rotation undoes it before DrawInfo.
            if (istDemoVersion)
            {
                // Zeichnung um 20 Grad drehen
                graphics.RotateTransform(20.0f);
                color = Color.FromArgb(100, Color.Red.R, Color.Red.G, Color.Red.B);
                graphics.DrawString(StringTable.GetString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(14534)), new Font(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(14584), 100.0f), new SolidBrush(color), new Rectangle(new Point(0, 0), DiagramSize));
                // Zeichnung um 20 Grad zurückdrehen
                graphics.RotateTransform(-20.0f);
            }
            DrawInfo(graphics, new Point(pos.X, pos.Y), data);
        }

        /// <summary>
        /// Writes data.Info into a 750 px wide box whose height is measured to fit the text,
        /// centred vertically, at startYFooter or otherwise 40 px below the plot area.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected void DrawInfo(Graphics graphics, Point pos, IDiagramData data)
        {
            Size size;
            RectangleF r;
            StringFormat format;

            size = new Size(750, 80);
            format = new StringFormat();
            format.Alignment = StringAlignment.Near;
            format.LineAlignment = StringAlignment.Center;

            // Info
            size.Height = (int)(graphics.MeasureString(data.Info, GuiSettings.FontSmall, size.Width).Height); // Höhe Zeichenfolge
            if (startYFooter == float.MinValue)
            {
                r = new RectangleF(pos.X, (DiagramRect.Top + DiagramRect.Height + 40), size.Width, size.Height);
            }
            else
            {
                r = new RectangleF(pos.X, startYFooter, size.Width, size.Height);
            }
            using (SolidBrush brush = new SolidBrush(GuiSettings.ColorStd))
                graphics.DrawString(data.Info, GuiSettings.FontPrintSmall, brush, r, format);
            format.Dispose();
        }
        /// <summary>
        /// Returns title, x index and raw value of the element under a diagram-local point. It
        /// checks first-scale lines, then blocks, then second-scale lines, so a line over a bar
        /// wins. The result is null when nothing is hit or nothing has been painted yet.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public DiagramData GetValueAtPos(Point pos)
        {
            int line;
            int block;
            int xValue;
            DiagramData val = null;

            if (data == null)
                return null;

            line = GetLineAtPos(pos);
            if (line >= 0)
            {
                xValue = GetXValue(pos.X);
                val = new DiagramData(data.GetLineTitle(line), xValue, data.GetLineData(line, xValue));
                return val;
            }
            block = GetBlockAtPos(pos);
            if (block >= 0)
            {
                xValue = GetXValue(pos.X);
                val = new DiagramData(data.GetBlockTitle(block), xValue, data.GetBlockData(block, xValue));
                return val;
            }
            line = GetLineZweiteSkalaAtPos(pos);
            if (line >= 0)
            {
                xValue = GetXValue(pos.X);
                // The returned value is the unscaled data value, not the yRangeMax-scaled one used
                // for drawing.
                val = new DiagramData(data.GetLineTitleZweiteSkala(line), xValue, data.GetLineDataZweiteSkala(line, xValue));
                return val;
            }

            return null;
        }

        #endregion
    }
}
