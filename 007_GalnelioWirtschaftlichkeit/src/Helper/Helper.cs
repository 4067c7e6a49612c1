/*
 * Static helpers: a decimal rendered as a grouped number with a chosen count of decimals in the
 * current culture, and a new pen of one color.
 */
namespace Galnelio.Wirtschaftlichkeit.Helper
{
    public class Helper
    {//#################################################################################
     //Helper für Formatierung
        public static string Decimal2String(decimal val, int digits)
        {
            // Cloned because the culture's own format is read-only; only the copy's decimal count
            // changes.
            System.Globalization.NumberFormatInfo nummerFormat = (System.Globalization.NumberFormatInfo)System.Globalization.NumberFormatInfo.CurrentInfo.Clone();
            nummerFormat.NumberDecimalDigits = digits;
            return val.ToString("N", nummerFormat);
        }

        /// <summary>
        /// Ein Stift in der Farbe
        /// </summary>
        public static System.Drawing.Pen NewPen(System.Drawing.Color p_Farbe)
        {
            return new System.Drawing.Pen(p_Farbe);
        }
    }
}
