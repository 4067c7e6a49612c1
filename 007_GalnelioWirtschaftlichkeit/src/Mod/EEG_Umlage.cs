/*
 * Computes the levy on self-consumed power as a share of the full levy, the yearly levy rate per
 * kWh, and a per-kWh surcharge that the last method grants only when the share computed by the
 * first is positive.
 */
namespace Galnelio.Wirtschaftlichkeit.Mod
{
    public class EEG_Umlage
    {
        public static double get_EEG_Umlage_Faktor(double p_Size_kWp, int p_indebetriebname_Jahr, int p_inbetriebname_Monat, int p_aktuelles_Jahr, bool p_bestehtPersonenidentitaet, double p_SpezifischerErtag_kWhProkWp, double p_EigenstromNutzung_Faktor)
        {
            if (p_EigenstromNutzung_Faktor <= 0.0)
                return 0.0;
            // Self-consumption in MWh: 8 kWp × 900 kWh/kWp × 0.5 / 1000 = 3.6, below 10, so small
            // plants pay nothing.
            if (p_Size_kWp < 10.0 && p_SpezifischerErtag_kWhProkWp * p_Size_kWp * p_EigenstromNutzung_Faktor / 1000.0 < 10.0)
                return 0.0;

            if (p_indebetriebname_Jahr < 2014)
                return 0.0;
            if (p_indebetriebname_Jahr == 2014 && p_inbetriebname_Monat <= 7)
                return 0.0;

            // Without identity of persons the full levy applies whatever the year.
            if (!p_bestehtPersonenidentitaet)
                return 1.0;

            if (p_aktuelles_Jahr == 2014)
                return 0.3;
            if (p_aktuelles_Jahr == 2015)
                return 0.3;
            if (p_aktuelles_Jahr == 2016)
                return 0.35;
            // Years before 2014 give 0; 2017 and later give 0.4.
            if (p_aktuelles_Jahr < 2017)
                return 0.0;
            return 0.4;
        }



        public static decimal get_EEG_Umlage_EuroProkWh(int p_aktuelles_Jahr)
        {
            if (p_aktuelles_Jahr == 2014)
                return 0.0617M;
            if (p_aktuelles_Jahr == 2015)
                return 0.0617M;//2015
            if (p_aktuelles_Jahr == 2016)
                return 0.06354M;//2016
            if (p_aktuelles_Jahr == 2017)
                return 0.0688M;//2017
            if (p_aktuelles_Jahr == 2018)
                return 0.06792M;//2018
            // Years not listed, before 2014 or after 2018, fall back to 0.0688.
            return 0.0688M;
        }



        public static double get_EEG_Umlage_ZuschlagAufVerguertung_EuroProkWh(double p_Size_kWp, int p_indebetriebname_Jahr, int p_inbetriebname_Monat, int p_aktuelles_Jahr, bool p_bestehtPersonenidentitaet, double p_SpezifischerErtag_kWhProkWp, double p_EigenstromNutzungs_Faktor)
        {

            // Repeats the factor check, so the same zero cases apply, and adds a 1000 kWp ceiling.
            if (get_EEG_Umlage_Faktor(p_Size_kWp, p_indebetriebname_Jahr, p_inbetriebname_Monat, p_aktuelles_Jahr, p_bestehtPersonenidentitaet, p_SpezifischerErtag_kWhProkWp, p_EigenstromNutzungs_Faktor) > 0.0 && p_Size_kWp <= 1000.0)
            {
                return 0.003;
            }
            return 0.0;
        }
    }
}
