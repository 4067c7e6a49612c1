#region Using Directives

using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;

#endregion


namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    /// <summary>
    /// Standart-Implementierung eines Diagrammes.
    /// </summary>
    public class StdDiagram : Diagram
    {
        #region Fields

        /// <summary>
        /// Diagrammgröße.
        /// </summary>
        internal Size diagramSize;

        /// <summary>
        /// Rechteck des Diagrammtitels.
        /// </summary>
        internal RectangleF rectTitle;

        /// <summary>
        /// Rechteck des Diagrammraums.
        /// </summary>
        internal Rectangle rectDiagram;

        /// <summary>
        /// Rechteck der Legende.
        /// </summary>
        internal Rectangle rectLegend;

        /// <summary>
        /// Farbdefinition der Balkenelemente.
        /// </summary>
        internal Color[][] colorsBlock = new Color[][]
        {
            new Color[]{ Color.FromArgb(200, 228, 143, 14), Color.FromArgb(90, 230, 156, 64), Color.Black },
            new Color[]{ Color.FromArgb(220, 153, 204, 0), Color.FromArgb(90, 199, 221, 64), Color.Black },
            new Color[]{ Color.FromArgb(255, 89, 33, 126), Color.Transparent, Color.FromArgb(100, 255, 255, 255) },
        };

        /// <summary>
        /// Stift für die Diagrammtitelschrift.
        /// </summary>
        internal Brush brushTitle = new SolidBrush(Color.FromArgb(50, 50, 50));
        internal Brush brushLegend = new SolidBrush(Color.FromArgb(50, 50, 50));

        /// <summary>
        /// Stift für die Achsentitelschrift.
        /// </summary>
        internal Brush brushAxisTitle = new SolidBrush(Color.FromArgb(150, 150, 150));

        /// <summary>
        /// Stift für die Achsenbezeichnerschrift.
        /// </summary>
        internal Brush brushUnit = new SolidBrush(Color.FromArgb(100, 100, 100));

        /// <summary>
        /// Stift für die Koordinatensystemlinien.
        /// </summary>
        internal Pen penCoordSys = new Pen(new SolidBrush(Color.FromArgb(200, 200, 200)), 1);

        /// <summary>
        /// Stift für Hilfslinien.
        /// </summary>
        internal Pen penHelpLine = new Pen(new SolidBrush(Color.FromArgb(200, 200, 200)), 1);

        /// <summary>
        /// Stifte für die Kurvendarstellung.
        /// </summary>
        internal Pen[] pensLine = new Pen[]{ 
Helper.Helper.NewPen(Color.FromArgb(0, 155, 20)),
Helper.Helper.NewPen(Color.FromArgb(155, 20, 0)),
Helper.Helper.NewPen(Color.FromArgb(20, 0, 155))
        };

        /// <summary>
        /// Schriftart für den Diagrammtitel.
        /// </summary>
        internal Font fontTitle = new Font("Tahoma", 15, FontStyle.Bold, GraphicsUnit.Pixel);

        /// <summary>
        /// Schriftart für die Achsentitel.
        /// </summary>
        internal Font fontAxisTitle = new Font("Tahoma", 13, FontStyle.Regular, GraphicsUnit.Pixel);
        internal Font fontUnit = new Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Pixel);

        #endregion

        [MethodImpl(MethodImplOptions.NoInlining)]
        public StdDiagram()
        {
        }

        #region Properties

        /// <summary>
        /// Diagrammgröße.
        /// </summary>
        public override Size DiagramSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return diagramSize;
            }
        }

        /// <summary>
        /// Rechteck des Diagrammraums.
        /// </summary>
        protected override Rectangle DiagramRect
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return rectDiagram;
            }
        }

        /// <summary>
        /// Rechteck der Legende.
        /// </summary>
        protected override Rectangle LegendRect
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return rectLegend;
            }
        }

        #endregion

        /// <summary>
        /// Zeichnent einen Diagrammhintergrund.
        /// </summary>
        /// <param name="graphics">Zeichenfläche.</param>
        /// <param name="pos">Position des Diagrammes.</param>
        /// <param name="data">Zeichnungsdaten.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawBackgroundDiagram(Graphics graphics, Point pos, IDiagramData data)
        {
            LinearGradientBrush brushBackground;
            // DiagramRect is relative to the diagram, so it is shifted by the drawing position.
            Rectangle rect = new Rectangle(pos.X + DiagramRect.Left, pos.Y + DiagramRect.Top, DiagramRect.Width, DiagramRect.Height);
            Color colorBegin = Color.FromArgb(255, 255, 255), colorEnd = Color.FromArgb(240, 240, 240);

            // The gradient runs at 45 degrees from white to light grey across the diagram area
            // only, not the whole image.
            brushBackground = new LinearGradientBrush(rect, colorBegin, colorEnd, 45f);
            graphics.FillRectangle(brushBackground, rect);
            brushBackground.Dispose();
        }

        /// <summary>
        /// Zeichnent den Diagrammtitel.
        /// </summary>
        /// <param name="graphics">Zeichenfläche.</param>
        /// <param name="diaPos">Position des Diagrammes.</param>
        /// <param name="title">Diagrammtitel.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawTitle(Graphics graphics, Point diaPos, string title)
        {
            RectangleF rectf;
            StringFormat format;

            rectf = new RectangleF();
            format = new StringFormat();
            format.Alignment = StringAlignment.Near;
            format.LineAlignment = StringAlignment.Center;
            // The title rectangle is relative to the diagram and is moved by its position; text is
            // left-aligned and vertically centred in it.
            rectf.X = this.rectTitle.Left + diaPos.X;
            rectf.Y = this.rectTitle.Top + diaPos.Y;
            rectf.Width = this.rectTitle.Width;
            rectf.Height = this.rectTitle.Height;
            graphics.DrawString(title, this.fontTitle, this.brushTitle, rectf, format);
        }

        /// <summary>
        /// Zeichnent den Titel einer Achse.
        /// </summary>
        /// <param name="graphics">Zeichenfläche.</param>
        /// <param name="pos">Position des Diagrammes.</param>
        /// <param name="title">Diagrammtitel.</param>
        /// <param name="axis">Zu zeichnende Achse.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawTitleAxis(Graphics graphics, Point pos, string title, Axis axis)
        {
            StringFormat format = new StringFormat();
            switch (axis)
            {
                case Axis.XAxis:
                    // The x-axis title hangs down and to the right from the given point.
                    format.Alignment = StringAlignment.Near;
                    format.LineAlignment = StringAlignment.Near;
                    break;

                case Axis.YAxis:
                    // The y-axis title ends at the given point, lying above and to the left of it.
                    format.Alignment = StringAlignment.Far;
                    format.LineAlignment = StringAlignment.Far;
                    break;
            }
            graphics.DrawString(title, fontAxisTitle, brushAxisTitle, pos, format);
        }

        /// <summary>
        /// Zeichnent den Titel einer Legende.
        /// </summary>
        /// <param name="graphics">Zeichenfläche.</param>
        /// <param name="rect">Rechteck der Legende.</param>
        /// <param name="title">Titel der Legende.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawTitleLegend(Graphics graphics, RectangleF rect, string title)
        {
            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Near;
            format.LineAlignment = StringAlignment.Center;
            // The legend title uses the axis-title font but the darker legend brush.
            graphics.DrawString(title, this.fontAxisTitle, this.brushLegend, rect, format);
        }

        /// <summary>
        /// Meistert die X-Einheiten.
        /// </summary>
        /// <param name="graphics">Zeichenfläche.</param>
        /// <param name="data">Diagrammdaten.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override int GetXUnitInterval(Graphics graphics, IDiagramData data, float factorX)
        {
            float maxWidth = 0f;

            // Measured with the axis-title font, not the unit font used by DrawUnit, so the gap is
            // sized from the 13 px font.
            for (int index = 0; index < data.XCount; index++)
            {
                SizeF size = graphics.MeasureString(data.GetXTitle(index), this.fontAxisTitle);
                if (size.Width > maxWidth)
                {
                    maxWidth = size.Width;
                }
            }
            // Interval in x-steps between shown labels: the widest label plus half again as gap,
            // divided by pixels per step, plus one so the result is never below 1. Example: widest
            // label 40 px, factorX 12 px per step gives (int)(60 / 12) + 1 = 6, so every sixth
            // label is drawn. With no x titles maxWidth stays 0 and the interval is 1.
            return ((int)((maxWidth * 1.5) / factorX)) + 1;
        }

        /// <summary>
        /// Zeichnet eine Einheit einer Achse.
        /// </summary>
        /// <param name="graphics">Zeichenfläche.</param>
        /// <param name="diaPos">Position des Diagrammes.</param>
        /// <param name="pos">Zu zeichnende Position.</param>
        /// <param name="unit">Zu zeichnende Einheit.</param>
        /// <param name="axis">Zu zeichnende Achse.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawUnit(Graphics graphics, Point diaPos, Point pos, string unit, Axis axis)
        {
            StringFormat format = new StringFormat();
            Point p = new Point();

            switch (axis)
            {
                case Axis.XAxis:
                    p.X = pos.X;
                    // X-axis labels all sit 2 px below the bottom of the diagram area; the passed
                    // Y is ignored and the text is centred on the given X.
                    p.Y = diaPos.Y + DiagramRect.Bottom + 2;
                    format.Alignment = StringAlignment.Center;
                    format.LineAlignment = StringAlignment.Near;
                    break;

                case Axis.YAxis:
                    // Left y-axis labels end 2 px left of the given point, right-aligned and
                    // vertically centred on it.
                    p.X = pos.X - 2;
                    p.Y = pos.Y;
                    format.Alignment = StringAlignment.Far;
                    format.LineAlignment = StringAlignment.Center;
                    break;

                case Axis.YAxisRight:
                    // Right y-axis labels end 2 px right of the point, right-aligned in the gap
                    // between the diagram area and the legend, and vertically centred on it.
                    p.X = pos.X + 2;
                    p.Y = pos.Y;
                    format.Alignment = StringAlignment.Far;
                    format.LineAlignment = StringAlignment.Center;
                    break;
            }
            graphics.DrawString(unit, this.fontUnit, this.brushUnit, p, format);
        }

        /// <summary>
        /// Zeichnet eine Koordinatensystemlinie.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawCoordSysLine(Graphics graphics, Point p1, Point p2)
        {
            // Centred alignment keeps the 1 px line on the pixel it is given.
            penCoordSys.Alignment = PenAlignment.Center;
            graphics.DrawLine(penCoordSys, p1, p2);
        }

        /// <summary>
        /// Zeichnet eine Hilfslinie.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawHelpLine(Graphics graphics, Point p1, Point p2)
        {
            graphics.DrawLine(penHelpLine, p1, p2);
        }

        /// <summary>
        /// Zeichnet eine Kurve.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawLine(Graphics graphics, int line, Point[] points)
        {
            try
            {
                // Curve numbers wrap around the pens the same way, so the fourth curve reuses the
                // first pen.
                Pen pen = pensLine[line % pensLine.Length];
                // DrawLines throws on a null array or fewer than two points; such a curve is then
                // left out and the message written to the console, so the rest of the chart is
                // still drawn.
                graphics.DrawLines(pen, points);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Zeichnet einen Balken.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DrawBlock(Graphics graphics, int block, Rectangle rect)
        {
            int index;
            Pen pen;
            LinearGradientBrush brush;

            // A zero-width block is skipped entirely; a zero-height block is also drawn as
            // nothing, since the fill and edge line sit inside the height check.
            if (rect.Width == 0) return;
            if (rect.Height != 0)
            {
                // Block numbers wrap around the three colour sets, so block 3 uses the same
                // colours as block 0.
                index = block % colorsBlock.Length;
                // The gradient starts one pixel above the top edge so the first row of the block
                // already gets the start colour. It runs top to bottom, from the first colour of
                // the set to the second.
                brush = new LinearGradientBrush(new Point(rect.Left, rect.Top - 1), new Point(rect.Left, rect.Bottom), colorsBlock[index][0], colorsBlock[index][1]);
                pen = new Pen(colorsBlock[index][2], 1);
                graphics.FillRectangle(brush, rect);
                // Only the right edge is outlined, one pixel short of the bottom, with the third
                // colour of the set.
                graphics.DrawLine(pen, rect.Right, rect.Bottom - 1, rect.Right, rect.Top);
                pen.Dispose();
                brush.Dispose();
            }
        }
    }
}
