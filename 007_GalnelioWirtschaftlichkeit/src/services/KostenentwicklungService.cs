using System;
using System.Collections.Generic;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public class KostenentwicklungService : IKostenentwicklungService
    {
        private static KostenentwicklungService s_Instance;

        private KostenentwicklungService()
        {
        }

        #region Properties

        /// <summary>
        /// Liefert die Singleton Instanize. 
        /// </summary>
        public static KostenentwicklungService Instance
        {
            // Lazy creation without a lock, same as in EinspeiseverguetungService.
            get { return s_Instance ?? (s_Instance = new KostenentwicklungService()); }
        }
        #endregion

        #region Kostenentwicklungsmethoden



        /// <summary>
        /// Liefert ein double Array mit der Berechung über-/unterproportionalen Kostenentwicklung 
        /// gemäß den Parameterangabe.
        /// </summary>
        /// <param name="p_Startwert">Der reale Startwert in der Zeit.</param>
        /// <param name="p_AnpassungDesStartwertesProJahrinProzent">Anpassung des realen Startwertes der Veränderung angepasst an den
        /// Maßstab des Betrachtungszeitraumes angegeben in Prozent pro Jahr.</param>
        /// <param name="p_LaufzeitInJahren">Anzahl der Jahre der Laufzeit des Verlaufe der realen Anpassung, dabei ist p_Startwert im Jahr 1</param>
        /// <returns>double Array der Änderung der Einzelkosten gem. der Anpassungsparametern.</returns>
        public double[] CalcKostenentwicklung(double p_Startwert, double p_AnpassungDesStartwertesProJahrinProzent, int p_LaufzeitInJahren)
        {
            // The start value is always present, so a term of 0 or less still returns one element.
            var kostenveraenderungProJahr = new List<double> {p_Startwert};

            // Compound growth starting from year 1. Example: start 100, 2 %, 3 years gives [100,
            // 102, 104.04].
            for (int jahr = 1; jahr < p_LaufzeitInJahren; jahr++)
                kostenveraenderungProJahr.Add(kostenveraenderungProJahr[jahr - 1] * (1 + p_AnpassungDesStartwertesProJahrinProzent / 100.0));

            return kostenveraenderungProJahr.ToArray();
        }
        #endregion Kostenentwicklungsmethoden
    }
}
