/*
 * Splits the energy a plant produces into percentage shares of grid feed-in, self-consumption and
 * direct marketing, where feed-in is capped by a maximum funded quota. The single-year quota is
 * read from a threshold list for plant type, nominal power and commissioning date. The multi-year
 * method repeats that lookup for each year of the period, and the array overload passes each
 * yearly quota into the two-argument split. The only state is the lazily created singleton
 * instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.datacontracts;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public class MarktintegrationsmodelService : IMarktintegrationsmodelService
    {
        /// <summary>
        /// Backing field for Instance; stays null until Instance is first read.
        /// </summary>
        private static MarktintegrationsmodelService? s_Instance;

        /// <summary>
        /// Private so that Instance is the only way to obtain an object.
        /// </summary>
        private MarktintegrationsmodelService()
        {
        }

        /// <summary>
        /// The ??= assignment creates the service on first access and returns the same object on
        /// every later access.
        /// </summary>
        public static MarktintegrationsmodelService Instance => s_Instance ??= new();

        public double GetQuoteDerMaximalGesetzlichGefoerdertenEnergieInProzent(IAnlagentyp p_anlagentyp, List<ISchwelle>? p_ListeSchwelleMaximaleFoerderquote, DateTime p_Inbetriebnahme, double p_NennleistungSolargenerator_kWp)
        {
            // A missing or empty threshold list means no cap applies, so the full 100 percent
            // counts as funded.
            if (p_ListeSchwelleMaximaleFoerderquote == null || p_ListeSchwelleMaximaleFoerderquote.Count <= 0)
                return 100;

            // Zero or negative nominal power skips the threshold lookup and likewise returns 100.
            if (p_NennleistungSolargenerator_kWp <= 0)
                return 100;

            // SchwelleList performs the actual threshold evaluation using plant type, list,
            // nominal power and commissioning date.
            return SchwelleList.BerechneWertAusSchwellenListe(p_anlagentyp, p_ListeSchwelleMaximaleFoerderquote, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme);
        }

        /// <summary>
        /// Returns one quota per year, so the array length equals p_BetrachtungszeitsraumInJahren;
        /// zero or a negative count gives an empty array.
        /// </summary>
        public double[] GetQuotenDerMaximalGesetzlichGefoerdertenEnergieInProzent(IAnlagentyp p_anlagentyp, ISchwelleList p_ListeSchwelleMaximaleFoerderquote, DateTime p_Inbetriebnahme, double p_NennleistungSolargenerator_kWp, int p_BetrachtungszeitsraumInJahren)
        {
            var ret = new List<double>();

            for (int i = 0; i < p_BetrachtungszeitsraumInJahren; i++)
            {
                // Year i is represented by the commissioning date shifted by i years; for example,
                // i = 3 gives the commissioning date plus three years.
                var inbetriebnahmeFuerJahr = p_Inbetriebnahme.AddYears(i);

                // The threshold quota applies once the list's in-force date is on or before that
                // year's date, and earlier years get 100. The cast requires the ISchwelleList
                // object to be a List<ISchwelle> at runtime, or it throws InvalidCastException.
                var quote = p_ListeSchwelleMaximaleFoerderquote.DatumDesInkrafttretens <= inbetriebnahmeFuerJahr
                    ? GetQuoteDerMaximalGesetzlichGefoerdertenEnergieInProzent(p_anlagentyp, (List<ISchwelle>)p_ListeSchwelleMaximaleFoerderquote, p_Inbetriebnahme, p_NennleistungSolargenerator_kWp)
                    : 100;
                ret.Add(quote);
            }

            return ret.ToArray();
        }

        public IProzentualeVerteilungDerProduziertenEnergie CalcProzentualeVerteilungDerProduziertenEnergie(double p_MaximalquoteFuerNetzeinspeisungInProzent, double p_EigenverbrauchsAnteilInProzent)
        {
            ProzentualeVerteilungDerProduziertenEnergie ret;

            // The feed-in quota is clamped into 0..100 and a negative self-consumption share is
            // raised to 0 before any case is chosen.
            if (p_MaximalquoteFuerNetzeinspeisungInProzent > 100)
                p_MaximalquoteFuerNetzeinspeisungInProzent = 100;

            if (p_MaximalquoteFuerNetzeinspeisungInProzent < 0)
                p_MaximalquoteFuerNetzeinspeisungInProzent = 0;

            if (p_EigenverbrauchsAnteilInProzent < 0)
                p_EigenverbrauchsAnteilInProzent = 0;

            // With self-consumption at 100 percent or more, everything is self-consumed and the
            // other shares keep the new object's defaults.
            if (p_EigenverbrauchsAnteilInProzent >= 100)
            {
                var retInvalid = new ProzentualeVerteilungDerProduziertenEnergie();
                retInvalid.EigenverbrauchInProzent = 100;
                return retInvalid;
            }

            // With no feed-in allowed, everything not self-consumed goes to direct marketing.
            if (p_MaximalquoteFuerNetzeinspeisungInProzent <= 0)
            {
                var retInvalid2 = new ProzentualeVerteilungDerProduziertenEnergie();
                retInvalid2.EigenverbrauchInProzent = p_EigenverbrauchsAnteilInProzent;
                retInvalid2.DirektvermarktungInProzent = 100 - p_EigenverbrauchsAnteilInProzent;
                return retInvalid2;
            }

            // With no self-consumption, feed-in takes the quota and direct marketing takes the
            // rest; for example, a quota of 70 gives feed-in 70 and direct marketing 30.
            if (p_EigenverbrauchsAnteilInProzent <= 0)
            {
                ret = new ProzentualeVerteilungDerProduziertenEnergie();
                ret.NetzeinspeisungInProzent = p_MaximalquoteFuerNetzeinspeisungInProzent;
                ret.DirektvermarktungInProzent = 100 - p_MaximalquoteFuerNetzeinspeisungInProzent;

                return ret;
            }

            // When self-consumption leaves less than the quota, feed-in gets only the remainder.
            // For example, quota 70 and self-consumption 40 gives feed-in 60 and self-consumption
            // 40.
            if (p_EigenverbrauchsAnteilInProzent >= 100 - p_MaximalquoteFuerNetzeinspeisungInProzent)
            {
                ret = new ProzentualeVerteilungDerProduziertenEnergie();
                ret.NetzeinspeisungInProzent = 100 - p_EigenverbrauchsAnteilInProzent;
                ret.EigenverbrauchInProzent = p_EigenverbrauchsAnteilInProzent;
                return ret;
            }

            // Otherwise all three shares are filled. For example, quota 70 and self-consumption 20
            // gives feed-in 70, self-consumption 20 and direct marketing 10.
            var retError = new ProzentualeVerteilungDerProduziertenEnergie();
            retError.NetzeinspeisungInProzent = p_MaximalquoteFuerNetzeinspeisungInProzent;
            retError.EigenverbrauchInProzent = p_EigenverbrauchsAnteilInProzent;
            var ret2 = 100 - p_MaximalquoteFuerNetzeinspeisungInProzent - p_EigenverbrauchsAnteilInProzent;
            retError.DirektvermarktungInProzent = ret2;
            return retError;
        }

        public IProzentualeVerteilungDerProduziertenEnergie CalcProzentualeVerteilungDerProduziertenEnergie(double p_MaximalquoteFuerNetzeinspeisungInProzent, double p_EigenverbrauchsAnteilInProzent, double p_DirektvermarktungsAnteilInProzent)
        {
            ProzentualeVerteilungDerProduziertenEnergie ret;

            // When the three inputs sum to under 100, direct marketing absorbs the free rest
            // instead of its given value. For example, 30, 10 and 20 give feed-in 30,
            // self-consumption 10 and direct marketing 60.
            if (p_MaximalquoteFuerNetzeinspeisungInProzent + p_DirektvermarktungsAnteilInProzent + p_EigenverbrauchsAnteilInProzent < 100)
            {
                double freieEnergie = 100 - p_MaximalquoteFuerNetzeinspeisungInProzent - p_EigenverbrauchsAnteilInProzent;
                ret = new ProzentualeVerteilungDerProduziertenEnergie();
                ret.NetzeinspeisungInProzent = p_MaximalquoteFuerNetzeinspeisungInProzent;
                ret.DirektvermarktungInProzent = freieEnergie;
                ret.EigenverbrauchInProzent = p_EigenverbrauchsAnteilInProzent;

                return ret;
            }

            // If the sum is 100 or more, feed-in is reduced to whatever direct marketing and
            // self-consumption leave.
            var einspeisung = 100 - p_DirektvermarktungsAnteilInProzent - p_EigenverbrauchsAnteilInProzent;

            if (einspeisung >= 0)
            {
                ret = new ProzentualeVerteilungDerProduziertenEnergie();
                ret.NetzeinspeisungInProzent = einspeisung;
                ret.DirektvermarktungInProzent = p_DirektvermarktungsAnteilInProzent;
                ret.EigenverbrauchInProzent = p_EigenverbrauchsAnteilInProzent;
                return ret;
            }

            // If direct marketing and self-consumption alone exceed 100, the overshoot is split
            // equally between them. For example, 60 and 50 overshoot by 10, giving direct
            // marketing 55, self-consumption 45 and feed-in 0.
            var eigenverbrauch = Math.Abs(einspeisung / 2);

            ret = new ProzentualeVerteilungDerProduziertenEnergie();
            ret.NetzeinspeisungInProzent = 0;
            ret.DirektvermarktungInProzent = p_DirektvermarktungsAnteilInProzent - eigenverbrauch;
            ret.EigenverbrauchInProzent = p_EigenverbrauchsAnteilInProzent - eigenverbrauch;
            return ret;
        }

        public IProzentualeVerteilungDerProduziertenEnergie[] CalcProzentualeVerteilungDerProduziertenEnergie(IAnlagentyp p_anlagentyp, ISchwelleList p_ListeSchwelleMaximaleFoerderquote, DateTime p_Inbetriebnahmedatum, double p_NennleistungSolargenerator_kWp, int p_BetrachtungszeitsraumInJahren, double p_EigenverbrauchsAnteilInProzent)
        {
            // Quote der maximalen gesetzlich geförderten Energie
            var list = GetQuotenDerMaximalGesetzlichGefoerdertenEnergieInProzent(p_anlagentyp, p_ListeSchwelleMaximaleFoerderquote, p_Inbetriebnahmedatum, p_NennleistungSolargenerator_kWp, p_BetrachtungszeitsraumInJahren);
            // Each yearly quota is split with the same self-consumption share, giving one
            // distribution per year.
            var selec = list.Select(p_MaxQuote => CalcProzentualeVerteilungDerProduziertenEnergie(p_MaxQuote, p_EigenverbrauchsAnteilInProzent));
            return selec.ToArray();
        }
    }
}
