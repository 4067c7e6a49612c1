/*
 * Decides from plant size and commissioning date whether remuneration is possible; size limits
 * apply only from August 2014.
 */
namespace Galnelio.Wirtschaftlichkeit.Mod
{
    public class EEGVerguetungMoeglich
    {
        public static bool get_EEG_VerguetungMoeglich(double p_Size_kWp, int p_indebetriebname_Jahr, int p_inbetriebname_Monat)
        {
            if (p_indebetriebname_Jahr < 2014)
                return true;
            if (p_indebetriebname_Jahr == 2014 && p_inbetriebname_Monat <= 7)
                return true;

            if (p_Size_kWp > 500.0 && p_indebetriebname_Jahr < 2016)
                return false;

            // From 2016 the limit drops to 100 kWp: 200 kWp passes in 2015 but fails in 2016.
            if (p_Size_kWp > 100.0 && p_indebetriebname_Jahr >= 2016)
                return false;

            return true;
        }
    }
}
