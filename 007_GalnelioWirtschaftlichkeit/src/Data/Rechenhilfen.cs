/*
 * Small helpers for money arithmetic: converting any object to decimal, and the difference of two
 * amounts.
 */
using System;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>Umwandlung in decimal</summary>
    internal static class Conv
    {
        public static decimal ToDec(object p_Wert)
        {
            // Convert.ToDecimal returns 0 for null and throws for text that is not a number.
            return Convert.ToDecimal(p_Wert);
        }
    }

    /// <summary>Rechnen mit Geldbeträgen</summary>
    internal static class UIComV2
    {
        /// <summary>Differenz zweier Beträge</summary>
        public static decimal SubDc(decimal p_A, decimal p_B)
        {
            return p_A - p_B;
        }
    }
}
