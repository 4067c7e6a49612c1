/*
 * Supplies the print layout for the Diagram base class: it reports stored sizes and rectangles
 * through the overridden properties and implements the drawing hooks with stored fonts, brushes
 * and pens. The fields are internal and nothing here assigns them, so they must all be set before
 * any hook runs. Positions taken from rectTitle and DiagramRect are relative to the diagram and
 * are shifted by a diaPos offset when drawn.
 */
#region Using directives

using System.Drawing;
using System.Drawing.Drawing2D;

#endregion

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    public class PrintDiagram : Diagram
    {
        internal Size diagramSize;
        internal RectangleF rectTitle;
        internal Rectangle rectDiagram;
        internal Rectangle rectLegend;
        /// <summary>
        /// Each inner array holds a fill colour at index 0 and an edge colour at index 1, so every
        /// inner array needs at least two entries.
        /// </summary>
        internal Color[][] colorsBlock;
        internal Brush brushTitle;
        internal Brush brushLegend;
        internal Brush brushAxisTitle;
        internal Brush brushUnit;
        internal Pen penCoordSys;
        internal Pen penHelpLine;
        /// <summary>
        /// Pens are reused in turn for data lines; the array must not be empty, or the modulo in
        /// DrawLine throws.
        /// </summary>
        internal Pen[] pensLine;
        internal Font fontTitle;
        internal Font fontAxisTitle;
        internal Font fontUnit;

        public override Size DiagramSize
        {
            get { return diagramSize; }
        }

        protected override Rectangle DiagramRect
        {
            get { return rectDiagram; }
        }

        protected override Rectangle LegendRect
        {
            get { return rectLegend; }
        }

        /// <summary>
        /// rectTitle is relative to the diagram, so it is shifted by diaPos: rectTitle at (10,5)
        /// with diaPos (100,200) draws at (110,205) with the same size.
        /// </summary>
        protected override void DrawTitle(Graphics graphics, Point diaPos, string title)
        {
            RectangleF rect = new RectangleF();
            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Near;
            format.LineAlignment = StringAlignment.Center;

            rect.X = rectTitle.Left + diaPos.X;
            rect.Y = rectTitle.Top + diaPos.Y;
            rect.Width = rectTitle.Width;
            rect.Height = rectTitle.Height;

            graphics.DrawString(title, fontTitle, brushTitle, rect, format);
        }

        /// <summary>
        /// An X title hangs down and right from pos, while a Y title ends at pos, above and to its
        /// left. Any other axis value keeps the default top-left alignment.
        /// </summary>
        protected override void DrawTitleAxis(Graphics graphics, Point pos, string title, Axis axis)
        {
            StringFormat format = new StringFormat();

            switch (axis)
            {
                case Axis.XAxis:
                    format.Alignment = StringAlignment.Near;
                    format.LineAlignment = StringAlignment.Near;
                    break;
                case Axis.YAxis:
                    format.Alignment = StringAlignment.Far;
                    format.LineAlignment = StringAlignment.Far;
                    break;
            }

            graphics.DrawString(title, fontAxisTitle, brushAxisTitle, (PointF)pos, format);
        }

        /// <summary>
        /// Uses the axis title font with the legend brush, left-aligned and vertically centred in
        /// rect.
        /// </summary>
        protected override void DrawTitleLegend(Graphics graphics, RectangleF rect, string title)
        {
            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Near;
            format.LineAlignment = StringAlignment.Center;

            graphics.DrawString(title, fontAxisTitle, brushLegend, rect, format);
        }

        /// <summary>
        /// Takes the widest X title, adds half again as spacing and converts it with factorX. A
        /// widest title of 40 with factorX 20 gives 40*1.5/20 = 3, plus 1 = 4. The added 1 keeps
        /// the result at least 1, even with no titles.
        /// </summary>
        protected override int GetXUnitInterval(Graphics graphics, IDiagramData data, float factorX)
        {
            float maxWidth = 0f;

            for (int i = 0; i < data.XCount; i++)
            {
                SizeF size = graphics.MeasureString(data.GetXTitle(i), fontAxisTitle);
                if (size.Width > maxWidth)
                {
                    maxWidth = size.Width;
                }
            }

            return (int)(maxWidth * 1.5 / factorX) + 1;
        }

        protected override void DrawUnit(Graphics graphics, Point diaPos, Point pos, string unit, Axis axis)
        {
            StringFormat format = new StringFormat();
            Point point = new Point();

            switch (axis)
            {
                case Axis.XAxis:
                    point.X = pos.X;
                    // DiagramRect is relative, so diaPos.Y moves it onto the page; the unit then
                    // sits 2 pixels below the plot, centred on pos.X.
                    point.Y = DiagramRect.Bottom + diaPos.Y + 2;
                    format.Alignment = StringAlignment.Center;
                    format.LineAlignment = StringAlignment.Near;
                    break;
                case Axis.YAxis:
                    // Left Y units end 2 pixels left of the axis point, right-aligned and
                    // vertically centred.
                    point.X = pos.X - 2;
                    point.Y = pos.Y;
                    format.Alignment = StringAlignment.Far;
                    format.LineAlignment = StringAlignment.Center;
                    break;
                case Axis.YAxisRight:
                    // Right Y units end two pixels right of the point, in the gap before the
                    // legend, right-aligned and vertically centred on it.
                    point.X = pos.X + 2;
                    point.Y = pos.Y;
                    format.Alignment = StringAlignment.Far;
                    format.LineAlignment = StringAlignment.Center;
                    break;
            }

            graphics.DrawString(unit, fontUnit, brushUnit, (PointF)point, format);
        }

        protected override void DrawCoordSysLine(Graphics graphics, Point p1, Point p2)
        {
            // Centre alignment makes a wide pen straddle the given coordinates rather than fall to
            // one side.
            penCoordSys.Alignment = PenAlignment.Center;
            graphics.DrawLine(penCoordSys, p1, p2);
        }

        protected override void DrawHelpLine(Graphics graphics, Point p1, Point p2)
        {
            graphics.DrawLine(penHelpLine, p1, p2);
        }

        protected override void DrawLine(Graphics graphics, int line, Point[] points)
        {
            graphics.DrawLines(pensLine[line % pensLine.Length], points);
        }

        protected override void DrawBlock(Graphics graphics, int block, Rectangle rect)
        {
            // A zero-width or zero-height block is skipped entirely, so it also gets no edge line.
            if (rect.Width == 0 || rect.Height == 0)
            {
                return;
            }

            // With 3 colour pairs, block 7 uses pair 1.
            int colorIndex = block % colorsBlock.Length;
            // The brush and pen are built per call and disposed when the block is done.
            using (SolidBrush brush = new SolidBrush(colorsBlock[colorIndex][0]))
            using (Pen pen = new Pen(colorsBlock[colorIndex][1], 1f))
            {
                graphics.FillRectangle(brush, rect);
                // Only the right edge is drawn, at x = rect.Right from the bottom row up to the
                // top, marking the boundary with the next block.
                graphics.DrawLine(pen, rect.Right, rect.Bottom - 1, rect.Right, rect.Top);
            }
        }
    }
}
