/*
 * Builds the three preset diagram setups used for drawing. The first is a screen-sized StdDiagram.
 * The second is a StdDiagram with the print frame and print fonts but screen colors. The third is
 * a PrintDiagram with print colors. Each factory method creates a new object and sets its frame
 * rectangles, brushes, fonts and pens from Data.GuiSettings. It then fills a block color table and
 * four line pens and returns the object as the abstract Diagram type. Calls share no state other
 * than the settings they read.
 */
using System.Drawing;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    /// <summary>
    /// Because the class is abstract and has only static members, it cannot be instantiated, so
    /// callers use the Create methods directly.
    /// </summary>
    public abstract class DiagramFactory
    {
        #region "Erstelle mir hübsche Standarddiagramme, Ausdruck Diagramme und Dinge"

        /// <summary>
        /// Screen preset with an 800 by 500 frame, taking its title and text colors and its fonts
        /// from the standard GuiSettings values.
        /// </summary>
        public static Diagram CreateStdDiagram()
        {
            StdDiagram ret = new StdDiagram();
            #region "Einfaches Rahmen ..."

            // Frame: title on top, plot area on the left, legend to its right.
            ret.diagramSize = new Size(800, 500);
            // The title strip spans the full 800 width and the top 30 units, and the plot area
            // starts 10 below it at y 40.
            ret.rectTitle = new RectangleF(0, 0, 800, 30);
            // The plot area runs from x 70 to 610 and from y 40 to 440, leaving a 70 wide strip to
            // its left and 60 below it inside the 500 height.
            ret.rectDiagram = new Rectangle(70, 40, 540, 400);
            // The legend starts 20 past the plot area's right edge at 610, and its 170 width makes
            // it end exactly at the 800 frame width. It shares the plot area's top and height.
            ret.rectLegend = new Rectangle(630, 40, 170, 400);

            // Brushes and pens are new objects on each call, while fonts are assigned from
            // GuiSettings properties.
            ret.brushTitle = new SolidBrush(Data.GuiSettings.ColorTitle);
            ret.brushAxisTitle = new SolidBrush(Data.GuiSettings.ColorStd);
            ret.brushUnit = new SolidBrush(Data.GuiSettings.ColorStd);
            ret.brushLegend = new SolidBrush(Data.GuiSettings.ColorStd);

            ret.fontTitle = Data.GuiSettings.FontTitle;
            ret.fontAxisTitle = Data.GuiSettings.FontStd;
            ret.fontUnit = Data.GuiSettings.FontSmall;

            ret.penCoordSys = new Pen(Data.GuiSettings.ColorStd);
            ret.penHelpLine = new Pen(Brushes.LightGray);

            #endregion

            // The block color table holds four groups of three colors each. The print preset uses
            // groups of two, so the group length differs between presets.
            ret.colorsBlock = new Color[][]{
                    new Color[]{
                        Color.FromArgb(210, 226, 252),
                        Color.FromArgb(182, 208, 245),
                        Color.FromArgb(0, 44, 151)
                    },
                    new Color[]{
                        Color.FromArgb(158, 191, 245),
                        Color.FromArgb(6, 48, 156),
                        Color.FromArgb(0, 45, 148)
                    },
                    new Color[]{
                        Color.FromArgb(253, 202, 95),
                        Color.FromArgb(251, 133, 1),
                        Color.FromArgb(133, 76, 0)
                    },
                    new Color[]{
                        Color.FromArgb(253, 255, 146),
                        Color.FromArgb(253, 225, 115),
                        Color.FromArgb(134, 100, 3)
                    }
                };

            // Four line pens, each 3 wide, each in a different color.
            ret.pensLine = new Pen[]{
                    new Pen(Brushes.Red,3),
                    new Pen(Brushes.Green,3),
                    new Pen(Brushes.Aquamarine,3),
                    new Pen(Brushes.BlueViolet,3),
                };

            return ret;
        }

        /// <summary>
        /// This hybrid preset uses the print frame and print fonts. It keeps the screen title
        /// color, standard colors, block colors and pens of CreateStdDiagram, and it is still a
        /// StdDiagram rather than a PrintDiagram.
        /// </summary>
        public static Diagram CreateColoredPrintDiagram()
        {
            StdDiagram ret = new StdDiagram();
            #region "Einfaches Rahmen ..."

            // Frame for the printed page: title on top, plot area on the left, legend to its right.
            ret.diagramSize = new Size(700, 450);
            ret.rectTitle = new RectangleF(0, 0, 700, 30);
            // The print plot area runs from x 70 to 520 and from y 40 to 400 inside the 450 high
            // frame.
            ret.rectDiagram = new Rectangle(70, 40, 450, 360);
            // The legend begins 20 past the plot area at 540, and its 160 width ends at the 700
            // frame width.
            ret.rectLegend = new Rectangle(540, 40, 160, 360);

            ret.brushTitle = new SolidBrush(Data.GuiSettings.ColorTitle);
            ret.brushAxisTitle = new SolidBrush(Data.GuiSettings.ColorStd);
            ret.brushUnit = new SolidBrush(Data.GuiSettings.ColorStd);
            ret.brushLegend = new SolidBrush(Data.GuiSettings.ColorStd);

            ret.fontTitle = Data.GuiSettings.FontPrintTitle;
            ret.fontAxisTitle = Data.GuiSettings.FontPrintStd;
            ret.fontUnit = Data.GuiSettings.FontPrintSmall;

            ret.penCoordSys = new Pen(Data.GuiSettings.ColorStd);
            ret.penHelpLine = new Pen(Brushes.LightGray);

            #endregion

            ret.colorsBlock = new Color[][]{
                    new Color[]{
                        Color.FromArgb(210, 226, 252),
                        Color.FromArgb(182, 208, 245),
                        Color.FromArgb(0, 44, 151)
                    },
                    new Color[]{
                        Color.FromArgb(158, 191, 245),
                        Color.FromArgb(6, 48, 156),
                        Color.FromArgb(0, 45, 148)
                    },
                    new Color[]{
                        Color.FromArgb(253, 202, 95),
                        Color.FromArgb(251, 133, 1),
                        Color.FromArgb(133, 76, 0)
                    },
                    new Color[]{
                        Color.FromArgb(253, 255, 146),
                        Color.FromArgb(253, 225, 115),
                        Color.FromArgb(134, 100, 3)
                    }
                };

            ret.pensLine = new Pen[]{
                    new Pen(Brushes.Red,3),
                    new Pen(Brushes.Green,3),
                    new Pen(Brushes.Aquamarine,3),
                    new Pen(Brushes.BlueViolet,3),
                };

            return ret;
        }

        /// <summary>
        /// Print preset returning a PrintDiagram. It has the same frame and fonts as
        /// CreateColoredPrintDiagram, but its title, text and axis colors come from the ColorPrint
        /// settings.
        /// </summary>
        public static Diagram CreatePrintDiagram()
        {
            PrintDiagram ret = new PrintDiagram();
            #region "Einfaches Rahmen ..."

            // Frame for the printed page: title on top, plot area on the left, legend to its right.
            ret.diagramSize = new Size(700, 450);
            ret.rectTitle = new RectangleF(0, 0, 700, 30);
            ret.rectDiagram = new Rectangle(70, 40, 450, 360);
            ret.rectLegend = new Rectangle(540, 40, 160, 360);

            ret.brushTitle = new SolidBrush(Data.GuiSettings.ColorPrintTitle);
            ret.brushAxisTitle = new SolidBrush(Data.GuiSettings.ColorPrintStd);
            ret.brushUnit = new SolidBrush(Data.GuiSettings.ColorPrintStd);
            ret.brushLegend = new SolidBrush(Data.GuiSettings.ColorPrintStd);

            ret.fontTitle = Data.GuiSettings.FontPrintTitle;
            ret.fontAxisTitle = Data.GuiSettings.FontPrintStd;
            ret.fontUnit = Data.GuiSettings.FontPrintSmall;

            ret.penCoordSys = new Pen(Data.GuiSettings.ColorPrintStd);
            ret.penHelpLine = new Pen(Brushes.LightGray);

            // Four block color groups of two colors each, unlike the three-color groups of the
            // other two presets.
            ret.colorsBlock = new Color[][]{
                    new Color[]{
                        Color.FromArgb(100, 100, 100),
                        Color.FromArgb(80, 80, 80)
                    },
                    new Color[]{
                        Color.FromArgb(150, 150, 150),
                        Color.FromArgb(130, 130, 130)
                    },
                    new Color[]{
                        Color.FromArgb(200, 200, 200),
                        Color.FromArgb(180, 180, 180)
                    },
                    new Color[]{
                        Color.FromArgb(230, 230, 230),
                        Color.FromArgb(210, 210, 210)
                    }
                };

            // Only black and dark-gray pens, each 3 wide. The first, third and fourth entries use
            // the same Black brush.
            ret.pensLine = new Pen[]{
                    new Pen(Brushes.Black,3),
                    new Pen(Brushes.DarkGray,3),
                    new Pen(Brushes.Black,3),
                    new Pen(Brushes.Black,3)
                };

            #endregion

            return ret;
        }

        #endregion
    }
}
