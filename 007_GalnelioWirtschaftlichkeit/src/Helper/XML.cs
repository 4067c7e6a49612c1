/*
 * Converts XML text to bool and numeric values without throwing. A null or empty string gives
 * false or zero. When XmlConvert rejects the text, the exception message goes to the console and
 * the same default is returned. Only ToDecimal retries after a failure, with culture-dependent
 * parsing.
 */
using System;

namespace Galnelio.Wirtschaftlichkeit.Helper
{
    public class XML
    {
        public static bool ToBoolean(string p_xmlString)
        {
            var returnValue = false;
            try
            {
                if (!string.IsNullOrEmpty(p_xmlString))
                {
                    // XmlConvert accepts only true, false, 1 and 0 in lower case, so lowering lets
                    // "True" or "FALSE" parse instead of falling to the catch.
                    returnValue = System.Xml.XmlConvert.ToBoolean(p_xmlString.ToLower());
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                return returnValue;
            }
            return returnValue;
        }
        public static double ToSingle(string p_xmlString)
        {
            double returnValue = 0;
            try
            {
                if (!string.IsNullOrEmpty(p_xmlString))
                {
                    // The text is parsed as a float and then widened, so the result carries only
                    // float precision.
                    returnValue = System.Xml.XmlConvert.ToSingle(p_xmlString);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                return returnValue;
            }
            return returnValue;
        }
        public static double ToDouble(string p_xmlString)
        {
            double returnValue = 0;
            try
            {
                if (!string.IsNullOrEmpty(p_xmlString))
                {
                    returnValue = System.Xml.XmlConvert.ToDouble(p_xmlString);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                return returnValue;
            }
            return returnValue;
        }
        public static decimal ToDecimal(string p_xmlString)
        {
            decimal returnValue = 0;
            try
            {
                if (!string.IsNullOrEmpty(p_xmlString))
                {
                    returnValue = System.Xml.XmlConvert.ToDecimal(p_xmlString);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                // Fallback for text XmlConvert rejects, using the current culture: under a German
                // culture "1,5" becomes 1.5; if this also fails, TryParse sets the result to 0.
                decimal.TryParse(p_xmlString, out returnValue);
                return returnValue;
            }
            return returnValue;
        }
        public static Int32 ToInt32(string p_xmlString)
        {
            Int32 returnValue = 0;
            try
            {
                if (!string.IsNullOrEmpty(p_xmlString))
                {
                    // Fractional text such as "3.0" or values beyond the Int32 range throw here
                    // and end as 0.
                    returnValue = System.Xml.XmlConvert.ToInt32(p_xmlString);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                return returnValue;
            }
            return returnValue;
        }
        public static Int16 ToInt16(string p_xmlString)
        {
            Int16 returnValue = 0;
            try
            {
                // Values outside -32768 to 32767 throw an OverflowException, so the method returns
                // 0.
                if (!string.IsNullOrEmpty(p_xmlString))
                {
                    returnValue = returnValue = System.Xml.XmlConvert.ToInt16(p_xmlString);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                return returnValue;
            }
            return returnValue;
        }
    }
}
