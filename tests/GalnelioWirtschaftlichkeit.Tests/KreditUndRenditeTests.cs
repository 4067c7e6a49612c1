using System;
using Galnelio.Wirtschaftlichkeit.enums;
using Galnelio.Wirtschaftlichkeit.Helper;
using Galnelio.Wirtschaftlichkeit.services;
using Xunit;
using Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class KreditUndRenditeTests
    {
        [Fact]
        public void AnnuitaetendarlehenJaehrlich()
        {
            // 10,000 EUR over 10 years at 5 %, yearly payments, start in January:
            // annuity = K * q^n * i / (q^n - 1) with q = 1.05, n = 10
            //         = 10000 * 1.628895 * 0.05 / 0.628895 = 1295.05 EUR.
            var kredit = KreditService.Instance.BerechneAnnuitaetendarlehen(10000, 10, 5, 10, 5, 0, Typ.Tilgungsfrequenz.Jaehrlich, 1);

            // With a January start the yearly payment falls in month index 11 of each year.
            Assert.Equal(1295.05, kredit.Annuitaet[11], 2);
            Assert.Equal(0, kredit.Annuitaet[0]);
            // First year: interest 500.00, repayment 795.05.
            Assert.Equal(500.00, kredit.Zinszahlung[11], 2);
            Assert.Equal(795.05, kredit.TilgungsRaten[11], 2);
            // After the last payment the loan is paid off.
            Assert.Equal(0, kredit.Restschuld[119], 6);
        }

        [Fact]
        public void RatenkreditMitTilgungsfreiemJahr()
        {
            // 12,000 EUR over 4 years, first year free of repayment, 6 % interest, quarterly:
            // 36 months of repayment, 12000 / 36 * 3 = 1000 EUR per quarter; interest in the
            // first quarter 12000 * 6 % / 4 = 180 EUR.
            var kredit = KreditService.Instance.BerechneRatenkredit(12000, 4, 6, 4, 6, 1, Typ.Tilgungsfrequenz.Vierteljaehrlich, 1);

            Assert.Equal(0, kredit.TilgungsRaten[2]);
            Assert.Equal(180, kredit.Zinszahlung[2], 6);
            Assert.Equal(1000, kredit.TilgungsRaten[14], 6);
            Assert.Equal(0, kredit.Restschuld[47], 6);
        }

        [Fact]
        public void RatenkreditZinstNachDerZinsbindungZumNeuenSatz()
        {
            // 12,000 EUR over 2 years, monthly 500 EUR repayment, 6 % fixed for one year, 12 %
            // after. Month index 11 is the last fixed month: 6500 * 6 % / 12 = 32.50 EUR. Index 12
            // is the first month after: 6000 * 12 % / 12 = 60 EUR.
            var kredit = KreditService.Instance.BerechneRatenkredit(12000, 2, 6, 1, 12, 0, Typ.Tilgungsfrequenz.Monatlich, 1);

            Assert.Equal(32.5, kredit.Zinszahlung[11], 6);
            Assert.Equal(60, kredit.Zinszahlung[12], 6);
        }

        [Fact]
        public void InternerZinsfuss()
        {
            // 1000 invested, 600 back in each of two years:
            // 1000 = 600/x + 600/x^2  =>  1000x^2 - 600x - 600 = 0
            // x = (600 + sqrt(600^2 + 4*1000*600)) / 2000 = 1.1306624, so 13.066 %.
            double irr = Economic.ikv_prozent(1000.0, new double[] { 600, 600 });
            Assert.Equal(13.066, irr, 3);
        }

        [Fact]
        public void InternerZinsfussUeberDieFoerderdauer()
        {
            // A January start counts full years; with Startgenauigkeit Inbetriebnahmejahr the
            // surpluses are fitted to 21 years. 10 surpluses of 100 on 736.01 invested give 6 %
            // (annuity factor of 10 years at 6 % is 7.3601), the 11 padded zero years change
            // nothing.
            double irr = BetriebswirtschaftlicheKennzahlenService.Instance.CalcInternerZinsfuss(
                new DateTime(2013, 1, 1), Startgenauigkeit.Inbetriebnahmejahr, 736.0087, new double[] { 100, 100, 100, 100, 100, 100, 100, 100, 100, 100 });
            Assert.Equal(6.0, irr, 3);
            // No investment has no rate.
            Assert.Equal(0, BetriebswirtschaftlicheKennzahlenService.Instance.CalcInternerZinsfuss(
                new DateTime(2013, 1, 1), Startgenauigkeit.Inbetriebnahmejahr, 0, new double[] { 100 }));
        }
    }
}
