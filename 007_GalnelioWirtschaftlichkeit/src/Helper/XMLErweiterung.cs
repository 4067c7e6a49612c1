/*
 * Extension methods that parse XML text into int, double or bool with XmlConvert. Null, empty or
 * unparsable text gives the supplied fallback instead of an exception.
 */
using System.Xml;

namespace Galnelio.Helper
{
    /// <summary>Umwandlung von XML-Texten mit Ersatzwert</summary>
    internal static class XMLErweiterung
    {
        public static int XMLStringToInt32(this string p_Text, int p_Ersatzwert)
        {
            try
            {
                // Whitespace around the value is trimmed first, so " 42 " gives 42, while "4,2"
                // throws FormatException and yields the fallback.
                return string.IsNullOrEmpty(p_Text) ? p_Ersatzwert : XmlConvert.ToInt32(p_Text.Trim());
            }
            catch (System.FormatException)
            {
                return p_Ersatzwert;
            }
            catch (System.OverflowException)
            {
                // Values outside the Int32 range, such as "3000000000", also yield the fallback.
                return p_Ersatzwert;
            }
        }

        public static double XMLStringToDouble(this string p_Text, double p_Ersatzwert)
        {
            try
            {
                return string.IsNullOrEmpty(p_Text) ? p_Ersatzwert : XmlConvert.ToDouble(p_Text.Trim());
            }
            catch (System.FormatException)
            {
                return p_Ersatzwert;
            }
            catch (System.OverflowException)
            {
                return p_Ersatzwert;
            }
        }

        public static bool XMLStringToBoolean(this string p_Text, bool p_Ersatzwert)
        {
            try
            {
                // XmlConvert.ToBoolean accepts only true, false, 1 and 0, so "yes" or "True"
                // returns the fallback.
                return string.IsNullOrEmpty(p_Text) ? p_Ersatzwert : XmlConvert.ToBoolean(p_Text.Trim());
            }
            catch (System.FormatException)
            {
                return p_Ersatzwert;
            }
        }
    }
}
