/*
 * Keeps the program's shared fonts and colors in static fields behind static properties, with one
 * set for the screen and a smaller set for printing. The static constructor fills every field
 * once, before any member is first used, so readers never see an unset font. All state is static,
 * so a value assigned through a setter is seen by every later reader. ColorBar alone has no setter
 * and keeps its constructor value.
 */
using System.Drawing;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public class GuiSettings
    {
        /// <summary>
        /// Screen fonts. FontMenu and FontSmall have equal sizes but are separate Font objects.
        /// </summary>
        private static Font fontMenu;
        public static Font FontMenu { get => fontMenu; set => fontMenu = value; }
        private static Font fontTitleBig;
        public static Font FontTitleBig { get => fontTitleBig; set => fontTitleBig = value; }
        private static Font fontTitle;
        public static Font FontTitle { get => fontTitle; set => fontTitle = value; }
        private static Font fontSubTitle;
        public static Font FontSubTitle { get => fontSubTitle; set => fontSubTitle = value; }
        private static Font fontStd;
        public static Font FontStd { get => fontStd; set => fontStd = value; }
        private static Font fontSmall;
        public static Font FontSmall { get => fontSmall; set => fontSmall = value; }

        /// <summary>
        /// Print fonts, each 2 points below its screen counterpart: FontTitleBig 18 becomes
        /// FontPrintTitleBig 16, and FontStd 10 becomes FontPrintStd 8.
        /// </summary>
        private static Font fontPrintTitleBig;
        public static Font FontPrintTitleBig { get => fontPrintTitleBig; set => fontPrintTitleBig = value; }
        private static Font fontPrintTitle;
        public static Font FontPrintTitle { get => fontPrintTitle; set => fontPrintTitle = value; }
        private static Font fontPrintSubTitle;
        public static Font FontPrintSubTitle { get => fontPrintSubTitle; set => fontPrintSubTitle = value; }
        private static Font fontPrintStd;
        public static Font FontPrintStd { get => fontPrintStd; set => fontPrintStd = value; }
        private static Font fontPrintSmall;
        public static Font FontPrintSmall { get => fontPrintSmall; set => fontPrintSmall = value; }

        private static Color colorTitle;
        public static Color ColorTitle { get => colorTitle; set => colorTitle = value; }
        private static Color colorStd;
        public static Color ColorStd { get => colorStd; set => colorStd = value; }
        private static Color colorPrintTitle;
        public static Color ColorPrintTitle { get => colorPrintTitle; set => colorPrintTitle = value; }
        private static Color colorPrintStd;
        public static Color ColorPrintStd { get => colorPrintStd; set => colorPrintStd = value; }
        private static Color colorBar;
        /// <summary>
        /// Read-only from outside; only the static constructor assigns colorBar.
        /// </summary>
        public static Color ColorBar { get => colorBar; }

        /// <summary>
        /// Instances carry no state; every setting is reached through the static members.
        /// </summary>
        public GuiSettings() { }

        static GuiSettings()
        {
            // Sizes are in points, the Font constructor's default unit.
            fontMenu = new Font("Calibri", 8);
            fontTitleBig = new Font("Calibri", 18, FontStyle.Bold);
            fontTitle = new Font("Calibri", 14, FontStyle.Bold);
            fontSubTitle = new Font("Calibri", 12);
            fontStd = new Font("Calibri", 10);
            fontSmall = new Font("Calibri", 8);

            fontPrintTitleBig = new Font("Calibri", 16, FontStyle.Bold);
            fontPrintTitle = new Font("Calibri", 12, FontStyle.Bold);
            fontPrintSubTitle = new Font("Calibri", 10);
            fontPrintStd = new Font("Calibri", 8);
            fontPrintSmall = new Font("Calibri", 6);
            
            colorTitle = Color.FromArgb(255,156,1); 
            colorStd = Color.Black;
            colorBar = Color.FromArgb(255,208,144); 

            // Three equal components give a gray. FromArgb with three arguments sets alpha to 255,
            // which is fully opaque.
            colorPrintTitle = Color.FromArgb(150, 150, 150);
            colorPrintStd = Color.Black;
        }
    }
}
