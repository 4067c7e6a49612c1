/*
 * Computes the interest rate, in percent, at which the discounted payments exactly balance the
 * invested equity, that is, the rate where Kapitalwert is zero. The decimal ikv_prozent first
 * brackets that rate: it starts at 3 % and lets SucheGegenzins step the rate until Kapitalwert
 * changes sign, then narrows the bracket with a Sekante step. It then refines the growth factor q
 * = 1 + rate with Newton's method. The double, float and int overloads only convert to decimal and
 * pass c_Epsilon. Every method is static and shares no state.
 */
using System;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.Helper
{
    public class Economic
    {
        /// <summary>
        /// Default stop tolerance: Newton ends once two successive growth factors differ by less
        /// than this.
        /// </summary>
        public const decimal c_Epsilon = 0.000000000001M;

        /// <summary>
        /// Berechnet den IKV für p_ArrZahlungen
        /// </summary>
        /// <param name="p_Eigenkapital">Das Eigenkapital, welches in die Anlage investiert wird.</param>
        /// <param name="p_ArrZahlungen">Das Zahlungsarray, der negative Wert beschreibt die Tilgung, der positive Wert die Einnahme. Achtung: Es wird IMMER von einer Tilgung in Jahr 0 ausgegangen!</param>
        /// <returns>% Wert, geschätzte aktuell gültige Variable: c_Epsilon</returns>
        public static decimal ikv_prozent(decimal p_Eigenkapital, decimal[] p_ArrZahlungen, decimal p_Epsilon)
        {
            decimal ergebnis;
            int n;
            decimal o;
            decimal v;
            decimal x;
            decimal y;
            decimal z;
            decimal barwertUnten;
            decimal barwertOben;
            decimal zinsUnten;
            decimal zinsOben;
            int iteration;
            bool fertig;

            ergebnis = 0;

            // Das Zahlungsarray wird von 0 beginnend betrachtet. Zahlung 1 fällt im Jahr 1 an.
            n = p_ArrZahlungen.GetLength(0);

            // Startzins 3 %, dann einen Zins mit anderem Vorzeichen des Kapitalwerts suchen
            zinsUnten = 0.03M;
            // The sign of Kapitalwert at 3 % decides whether SucheGegenzins steps the rate up or
            // down.
            barwertUnten = Kapitalwert(p_Eigenkapital, p_ArrZahlungen, zinsUnten);
            // Example: with Eigenkapital 100 and payments {110}, Kapitalwert(0.03) ≈ 6.80.
            // Stepping by 0.01 first turns it negative at 0.11 (≈ -0.90), and Sekante then gives ≈
            // 0.1006.
            zinsOben = SucheGegenzins(p_Eigenkapital, p_ArrZahlungen, barwertUnten, zinsUnten, 0.01M, out barwertOben);
            zinsUnten = Sekante(ref zinsOben, zinsUnten, barwertUnten, barwertOben);

            barwertUnten = Kapitalwert(p_Eigenkapital, p_ArrZahlungen, zinsUnten);
            // Builds a second bracket around the secant result, searching from the previous upper
            // rate with coarser 0.1 steps when Kapitalwert is positive.
            zinsOben = SucheGegenzins(p_Eigenkapital, p_ArrZahlungen, barwertUnten, zinsOben, 0.1M, out barwertOben);
            // Secant estimate of the rate plus 1, so that o is the growth factor q in which the
            // Newton polynomial is written.
            o = (zinsOben - ((zinsUnten - zinsOben) / (barwertUnten - barwertOben)) * barwertOben) + 1;

            // Startwert so lange verbessern, bis das Newton-Verfahren konvergiert (höchstens 11 Versuche)
            for (iteration = 0; iteration <= 10; iteration++)
            {
                x = 0;
                y = 0;
                z = 0;

                // x ist die Funktion, y die erste und z die zweite Ableitung
                for (int j = 1; j <= n; j++)
                {
                    // x is the sum of P_j·q^(n-j) minus E·q^n, which equals Kapitalwert multiplied
                    // by q^n. It has the same roots for q > 0 and needs no division by powers of
                    // q.
                    x = x + p_ArrZahlungen[j - 1] * (decimal)Math.Pow((double)o, n - j);
                }
                x = x - p_Eigenkapital * (decimal)Math.Pow((double)o, n);

                for (int j = 1; j <= n - 1; j++)
                {
                    y = y + (decimal)(n - j) * p_ArrZahlungen[j - 1] * (decimal)Math.Pow((double)o, n - j - 1);
                }
                y = y - (decimal)n * p_Eigenkapital * (decimal)Math.Pow((double)o, n - 1);

                for (int j = 1; j <= n - 2; j++)
                {
                    z = z + (decimal)((n - j) * (n - (j + 1))) * p_ArrZahlungen[j - 1] * (decimal)Math.Pow((double)o, n - j - 2);
                }
                z = z - (decimal)(n * (n - 1)) * p_Eigenkapital * (decimal)Math.Pow((double)o, n - 2);

                // The condition |f·f''| < f'^2 is the test that Newton will converge from o. If it
                // fails, the lower rate is raised by 1 % and the bracket and estimate are rebuilt.
                // After 11 failed checks, Newton starts from the last estimate anyway.
                if (Math.Abs(x * z) < Math.Abs(y * y))
                {
                    break;
                }

                zinsUnten = zinsUnten + 0.01M;
                barwertUnten = Kapitalwert(p_Eigenkapital, p_ArrZahlungen, zinsUnten);
                zinsOben = SucheGegenzins(p_Eigenkapital, p_ArrZahlungen, barwertUnten, zinsUnten, 0.01M, out barwertOben);
                zinsUnten = Sekante(ref zinsOben, zinsUnten, barwertUnten, barwertOben);

                barwertUnten = Kapitalwert(p_Eigenkapital, p_ArrZahlungen, zinsUnten);
                zinsOben = SucheGegenzins(p_Eigenkapital, p_ArrZahlungen, barwertUnten, zinsOben, 0.01M, out barwertOben);
                o = (zinsOben - ((zinsUnten - zinsOben) / (barwertUnten - barwertOben)) * barwertOben) + 1;
            }

            // Newton-Verfahren
            iteration = 0;
            fertig = false;
            while (!fertig)
            {
                x = 0;
                y = 0;

                for (int j = 1; j <= n; j++)
                {
                    x = x + p_ArrZahlungen[j - 1] * (decimal)Math.Pow((double)o, n - j);
                }
                x = x - p_Eigenkapital * (decimal)Math.Pow((double)o, n);

                for (int j = 1; j <= n - 1; j++)
                {
                    y = y + (decimal)(n - j) * p_ArrZahlungen[j - 1] * (decimal)Math.Pow((double)o, n - j - 1);
                }
                y = y - (decimal)n * p_Eigenkapital * (decimal)Math.Pow((double)o, n - 1);

                // Newton step on q. For payments {110} and Eigenkapital 100, f(q) = 110 - 100q is
                // linear, so one step reaches q = 1.1 and the next step confirms it.
                v = o - x / y;
                // Stops when q moves by less than p_Epsilon, or after at most 21476 passes; in
                // both cases the last step is returned.
                if (Math.Abs(v - o) < p_Epsilon || iteration > 21474)
                {
                    // Converts the factor to percent: q = 1.1 gives 10 and q = 1.0725 gives 7.25.
                    ergebnis = 100 * (v - 1);
                    fertig = true;
                }
                else
                {
                    o = v;
                }
                iteration++;
            }

            return ergebnis;
        }

        public static decimal ikv_prozent(decimal p_Eigenkapital, decimal[] p_ArrZahlungen)
        {
            return ikv_prozent(p_Eigenkapital, p_ArrZahlungen, c_Epsilon);
        }

        public static double ikv_prozent(double p_Eigenkapital, double[] p_ArrZahlungen)
        {
            decimal[] arrP = (from p_Zahlung in p_ArrZahlungen
             select (decimal)(p_Zahlung)).ToArray();

            // Casting double to decimal throws OverflowException for NaN, infinity or magnitudes
            // beyond decimal's range.
            return (double)ikv_prozent((decimal)p_Eigenkapital, arrP, c_Epsilon);
        }

        public static float ikv_prozent(float p_Eigenkapital, float[] p_ArrZahlungen)
        {
            decimal[] arrP = (from p_Zahlung in p_ArrZahlungen
                              select (decimal)(p_Zahlung)).ToArray();

            return (float)ikv_prozent((decimal)p_Eigenkapital, arrP, c_Epsilon);
        }

        public static int ikv_prozent(int p_Eigenkapital, int[] p_ArrZahlungen)
        {
            decimal[] arrP = (from p_Zahlung in p_ArrZahlungen
                              select (decimal)(p_Zahlung)).ToArray();

            // The decimal-to-int cast truncates toward zero, so 7.9 % returns 7 and -2.5 % returns
            // -2.
            return (int)ikv_prozent((decimal)p_Eigenkapital, arrP, c_Epsilon);
        }

        /// <summary>
        /// Kapitalwert der Zahlungen beim Zins p_Zins abzüglich des Eigenkapitals
        /// </summary>
        private static decimal Kapitalwert(decimal p_Eigenkapital, decimal[] p_ArrZahlungen, decimal p_Zins)
        {
            decimal barwert = 0;
            for (int j = 1; j <= p_ArrZahlungen.Length; j++)
            {
                // Payment j-1 falls in year j and is discounted by (1 + p_Zins)^j; the power is
                // computed in double.
                barwert = barwert + p_ArrZahlungen[j - 1] / (decimal)Math.Pow((double)(p_Zins + 1), j);
            }
            return -1 * p_Eigenkapital + barwert;
        }

        /// <summary>
        /// Verschiebt den Zins schrittweise, bis der Kapitalwert ein anderes Vorzeichen als p_BarwertUnten hat
        /// </summary>
        private static decimal SucheGegenzins(decimal p_Eigenkapital, decimal[] p_ArrZahlungen, decimal p_BarwertUnten, decimal p_Zins, decimal p_SchrittOben, out decimal p_BarwertOben)
        {
            decimal zins = p_Zins;
            do
            {
                // A positive starting Kapitalwert raises the rate by p_SchrittOben; otherwise the
                // rate falls by a fixed 0.01.
                if (p_BarwertUnten > 0)
                    zins = zins + p_SchrittOben;
                else
                    zins = zins - 0.01M;
                p_BarwertOben = Kapitalwert(p_Eigenkapital, p_ArrZahlungen, zins);
            } while (!((p_BarwertUnten > 0 && p_BarwertOben < 0) || (p_BarwertUnten < 0 && p_BarwertOben > 0)));
            return zins;
        }

        /// <summary>
        /// Sekantenschritt zwischen beiden Zinsen
        /// </summary>
        private static decimal Sekante(ref decimal p_ZinsOben, decimal p_ZinsUnten, decimal p_BarwertUnten, decimal p_BarwertOben)
        {
            decimal zinsAlt = p_ZinsOben;
            // When the lower rate's Kapitalwert is no larger in magnitude, the caller's upper rate
            // is replaced by the lower one, so the next search starts from the point nearer the
            // root.
            if (Math.Abs(p_BarwertUnten) <= Math.Abs(p_BarwertOben))
                p_ZinsOben = p_ZinsUnten;
            // Root of the line through (zinsAlt, p_BarwertOben) and (p_ZinsUnten, p_BarwertUnten),
            // using the old upper rate even if p_ZinsOben was just replaced.
            return zinsAlt - ((p_ZinsUnten - zinsAlt) / (p_BarwertUnten - p_BarwertOben)) * p_BarwertOben;
        }
    }
}
