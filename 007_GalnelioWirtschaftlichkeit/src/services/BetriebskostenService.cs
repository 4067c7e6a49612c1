/*
 * Calculates an operating-cost series by handing the base cost in euros and the yearly percentage
 * increase to the shared cost-development service. A single lazily created instance is exposed
 * through Instance.
 */
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public class BetriebskostenService : IBetriebskostenService
    {
        #region Singleton
        private static BetriebskostenService s_Instance;

        private BetriebskostenService() {}

        public static BetriebskostenService Instance
        {
            get { return s_Instance ?? (s_Instance = new BetriebskostenService()); }
        }
        #endregion
        /// <summary>
        /// A null cost model falls back to zero cost and zero increase, so the result comes
        /// entirely from CalcKostenentwicklung with those values and the given term in years.
        /// </summary>
        public double[] CalcBetriebskosten(IBetriebskosten p_Betriebskosten,
                                           int p_LaufzeitInJahren)
        {
            return KostenentwicklungService.Instance.CalcKostenentwicklung(
                p_Betriebskosten != null ? p_Betriebskosten.KostenInEuro : 0,
                p_Betriebskosten != null ? p_Betriebskosten.ProzentualeTeuerungProJahr : 0,
                p_LaufzeitInJahren);
        }
    }
}
