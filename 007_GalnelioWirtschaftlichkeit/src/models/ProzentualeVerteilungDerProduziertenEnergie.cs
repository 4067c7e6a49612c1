/*
 * Splits the produced energy into percentage shares for grid feed-in, self-consumption and direct
 * marketing. When built by the three-argument constructor, the shares add up to 100. The factory
 * class picks that constructor's arguments by installation type, and the subclass scales the
 * self-consumption share by a factor before splitting. MoeglicheEinspeiseQuote derives a feed-in
 * quota from the plant's power and its peak power.
 */
using System;

namespace Galnelio.Wirtschaftlichkeit.models
{
    /// <summary>Aufteilung der erzeugten Energie in Netzeinspeisung, Eigenverbrauch und Direktvermarktung</summary>
    public class ProzentualeVerteilungDerProduziertenEnergie : IProzentualeVerteilungDerProduziertenEnergie
    {
        public ProzentualeVerteilungDerProduziertenEnergie()
        {
        }

        /// <summary>
        /// Der Eigenverbrauch geht vor, eingespeist wird höchstens die zulässige Quote, der Rest
        /// wird direkt vermarktet.
        /// </summary>
        public ProzentualeVerteilungDerProduziertenEnergie(double p_MaximaleEinspeisequoteInProzent, double p_EigenverbrauchInProzent, double p_DurchschnittlicherVerguetungssatz)
        {
            // Self-consumption is clamped to 0..100 first because it takes precedence over
            // feed-in.
            EigenverbrauchInProzent = Math.Min(100, Math.Max(0, p_EigenverbrauchInProzent));
            // Feed-in is capped both by the clamped quota and by what self-consumption leaves. Cap
            // 50 with self 20 gives min(50, 80) = 50; cap 70 with self 40 gives min(70, 60) = 60.
            NetzeinspeisungInProzent = Math.Min(Math.Max(0, p_MaximaleEinspeisequoteInProzent), 100 - EigenverbrauchInProzent);
            // The remainder goes to direct marketing and is never negative, since feed-in is at
            // most 100 minus self-consumption. The two examples above give 30 and 0.
            DirektvermarktungInProzent = 100 - EigenverbrauchInProzent - NetzeinspeisungInProzent;
            // Unlike the shares, the rate is stored without clamping.
            DurchschnittlicherVerguetungssatz = p_DurchschnittlicherVerguetungssatz;
        }

        public double NetzeinspeisungInProzent { get; set; }
        public double EigenverbrauchInProzent { get; set; }
        public double DirektvermarktungInProzent { get; set; }
        public double DurchschnittlicherVerguetungssatz { get; set; }

        public double ProzentSelbstVerbrauch { get { return EigenverbrauchInProzent; } }
        public double Prozent { get { return NetzeinspeisungInProzent; } }
        /// <summary>
        /// Equals 100 minus the direct-marketing share when built by the calculating constructor.
        /// </summary>
        public double ProzentProduzierteEnergieKleiner10kWp { get { return NetzeinspeisungInProzent + EigenverbrauchInProzent; } }

        /// <summary>
        /// Einspeisequote einer Anlage: volle Einspeisung, bei veränderlicher Quote der Anteil der
        /// Leistung an der Spitzenleistung.
        /// </summary>
        public static double MoeglicheEinspeiseQuote(double p_Leistung_kWp, double p_Spitzenleistung_kWp, bool p_VariableEinspeisequote, int p_JahrIndex, string p_Schluessel)
        {
            // p_JahrIndex and p_Schluessel are not read.
            if (!p_VariableEinspeisequote)
            {
                return 100;
            }
            // A zero or negative peak returns 0 before the division below is reached.
            if (p_Spitzenleistung_kWp <= 0)
            {
                return 0;
            }
            // For example, 5 kWp of 10 gives 50, and 12 of 10 is capped at 100.
            return Math.Min(100, 100 * p_Leistung_kWp / p_Spitzenleistung_kWp);
        }
    }

    /// <summary>Aufteilung der erzeugten Energie je Anlagenkategorie</summary>
    public static class VerteilungFuerAnlagenkategork
    {
        /// <summary>Inselanlagen verbrauchen alles selbst, sonst gilt der angegebene Eigenverbrauch.</summary>
        public static ProzentualeVerteilungDerProduziertenEnergie Create(Data.InstallationType p_Typ, double p_MaximaleEinspeisequote, double p_AnteilSelbstverbrauch, double p_ProzentSelbstverbrauch)
        {
            // Island plants get (0, 100, 0): self-consumption 100, feed-in 0 and direct marketing
            // 0, whatever the quota.
            if (p_Typ == Data.InstallationType.Inselanlagen_September2014)
            {
                return new ProzentualeVerteilungDerProduziertenEnergie(0, 100, 0);
            }
            // p_AnteilSelbstverbrauch is not read; only p_ProzentSelbstverbrauch feeds the split.
            return new ProzentualeVerteilungDerProduziertenEnergie(p_MaximaleEinspeisequote, p_ProzentSelbstverbrauch, 0);
        }

        public static ProzentualeVerteilungDerProduziertenEnergie Create(Data.InstallationType p_Typ, double p_MaximaleEinspeisequote, int p_Jahr, double p_ProzentSelbstverbrauch)
        {
            // p_Jahr is not read. Because the third argument is a double, the call binds to the
            // overload above.
            return Create(p_Typ, p_MaximaleEinspeisequote, (double)p_ProzentSelbstverbrauch, p_ProzentSelbstverbrauch);
        }
    }

    /// <summary>Einspeisequote bei gedeckelter Einspeisung und Eigenverbrauch</summary>
    public class EinspeisequoteMitEigenstromnutzungDeckelung : ProzentualeVerteilungDerProduziertenEnergie
    {
        /// <summary>
        /// p_Produktion_kWh is not read. Self-consumption is multiplied before clamping, for
        /// example 30 × 1.5 = 45, and 80 × 1.5 = 120 clamps to 100.
        /// </summary>
        public EinspeisequoteMitEigenstromnutzungDeckelung(decimal p_Produktion_kWh, double p_MaximaleEinspeisequote, double p_EigenverbrauchInProzent, double p_Faktor)
            : base(p_MaximaleEinspeisequote, p_EigenverbrauchInProzent * p_Faktor, 0)
        {
        }
    }
}
