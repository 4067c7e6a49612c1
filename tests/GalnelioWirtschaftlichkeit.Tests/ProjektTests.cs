using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Konverter;
using Xunit;
using Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class ProjektTests
    {
        internal static Projekt ZehnKWpAnlage()
        {
            var projekt = new Projekt();
            projekt.WirtProjektdaten = new Projektdaten
            {
                Anlagentyp = Typ.Anlagentyp.AufGebaeude,
                Anlagengroesse = 10M,
                SpezJahresertrag = 950,
                InbetriebnahmeJahr = 2013,
                InbetriebnahmeMonat = 1,
                Nutzungsdauer = 20,
                EinspeiseverguetungManuell = 0.17M,
                EinspeiseverguetungManuellCombo = 20,
                EinspeiseverguetungNachEEGZeitraum = 0M,
            };
            var finanzierung = new Finanzierung();
            finanzierung.Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal;
            finanzierung.Investitionskosten.GesamtsummePauschal = 15000M;
            finanzierung.Steuer.UmsatzsteuerAbzug = true;
            finanzierung.Steuer.Steuersatz = 19M;
            finanzierung.Steuer.Ertragssteuer = false;
            finanzierung.Kalkulationszinsfuss = 4M;
            var kondition = new Kreditkondition("Annuitätendarlehen", 100M, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, false, 0M, string.Empty,
                new List<Variante> { new Variante("10 Jahre", 10, 0, 10, 5M) });
            finanzierung.KreditListe = new List<Kredit> { new Kredit(10000M, kondition, 0, 0) };
            projekt.WirtFinanzierung = finanzierung;
            projekt.WirtBetriebskosten = new Betriebskosten { Betrieskostenart = BetriebskostenAngabe.Pauschal, PauschalKosten = 1M };
            return projekt;
        }

        [Fact]
        public void ZehnKWpAnlageMitKreditUeberGetDataProject()
        {
            Project project = ZehnKWpAnlage().GetDataProject(false);

            Assert.Equal(20, project.LastYear);
            Assert.Equal(15000M, project.InvestmentCosts());
            // 10 kWp * 950 kWh/kWp = 9500 kWh a year; at 0.17 EUR/kWh that is 1615 EUR.
            Assert.Equal(9500M, project.Production(2));
            Assert.Equal(1615M, project.Income(2));
            // Running costs are 1 % of the 15,000 EUR investment: 150 EUR; balance 1465 EUR.
            Assert.Equal(150M, project.RunningCosts(2));
            Assert.Equal(1465M, project.Balance(2));

            // Annuity of the loan, 10,000 EUR over 10 years at 5 %, paid yearly:
            // 10000 * 0.05 * 1.05^10 / (1.05^10 - 1) = 10000 * 0.05 * 1.628895 / 0.628895 = 1295.05.
            Assert.Equal(-10000M, project.CreditPayment(0, 0));
            Assert.Equal(1295.05M, decimal.Round(project.CreditPayment(0, 1), 2));
            Assert.Equal(1295.05M, decimal.Round(project.CreditPayment(0, 10), 2));
            Assert.Equal(0M, project.CreditPayment(0, 11));
            // First year: interest 10000 * 5 % = 500, repayment 1295.05 - 500 = 795.05; the
            // second year's interest is on 9204.95: 460.25.
            Assert.Equal(500M, decimal.Round(project.CreditInterest(0, 1), 2));
            Assert.Equal(795.05M, decimal.Round(project.CreditAmortisation(0, 1), 2));
            Assert.Equal(460.25M, decimal.Round(project.CreditInterest(0, 2), 2));
            Assert.Equal(9204.95M, decimal.Round(project.CreditResidualDebt(0, 2), 2));
            // The result plan books the same interest in the same years.
            Assert.Equal(500M, decimal.Round(project.CreditInterest_ResultPlan(0, 1), 2));
            Assert.Equal(460.25M, decimal.Round(project.CreditInterest_ResultPlan(0, 2), 2));

            // Cash flow: year 0 pays 15,000 EUR investment and 19 % VAT (2850 EUR) and receives
            // the 10,000 EUR loan: -7850; year 1 gets the VAT back: 1465 - 1295.05 + 2850 =
            // 3019.95; year 2: 1465 - 1295.05 = 169.95.
            Assert.Equal(-7850M, project.NetCashFlow(0));
            Assert.Equal(3019.95M, decimal.Round(project.NetCashFlow(1), 2));
            Assert.Equal(169.95M, decimal.Round(project.NetCashFlow(2), 2));
        }

        [Fact]
        public void KreditOhneZinsenWirdGleichmaessigGetilgt()
        {
            Projekt projekt = ZehnKWpAnlage();
            var kondition = new Kreditkondition("Annuitätendarlehen", 100M, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, false, 0M, string.Empty,
                new List<Variante> { new Variante("10 Jahre", 10, 0, 10, 0M) });
            projekt.WirtFinanzierung.KreditListe = new List<Kredit> { new Kredit(10000M, kondition, 0, 0) };
            Project project = projekt.GetDataProject(false);

            // Without interest the 10,000 EUR are repaid at 1,000 EUR a year.
            Assert.Equal(1000M, decimal.Round(project.CreditPayment(0, 1), 2));
            Assert.Equal(1000M, decimal.Round(project.CreditAmortisation(0, 1), 2));
            Assert.Equal(9000M, decimal.Round(project.CreditResidualDebt(0, 2), 2));
        }

        private static Project OhneKredit(bool p_Ertragssteuer, Typ.Steuerzahler p_Steuerzahler)
        {
            Projekt projekt = ZehnKWpAnlage();
            projekt.WirtFinanzierung.KreditListe = null;
            projekt.WirtFinanzierung.Steuer.Ertragssteuer = p_Ertragssteuer;
            projekt.WirtFinanzierung.Steuer.Steuerzahler = p_Steuerzahler;
            projekt.WirtFinanzierung.Steuer.Abschreibungsmethode = Typ.Abschreibungsmethode.Linear;
            projekt.WirtFinanzierung.Steuer.Abschreibungsdauer = 20;
            if (p_Ertragssteuer)
            {
                projekt.WirtFinanzierung.Steuer.EinkommenSteuersatz = 25M;
                projekt.WirtFinanzierung.Steuer.KoerperschaftenMesszahl = 3.5M;
                projekt.WirtFinanzierung.Steuer.HebesatzGemeinde = 400M;
            }
            return projekt.GetDataProject(false);
        }

        [Fact]
        public void AmortisationUndZinsfussOhneKreditUndSteuern()
        {
            Project project = OhneKredit(false, Typ.Steuerzahler.Einzelperson);

            // Without loan, interest and taxes the 15,000 EUR come back at 1465 EUR a year:
            // 10 years give 14,650, 11 years 16,115, so the investment is paid back in year 11.
            Assert.Equal(11M, project.DynamicAmortisation());

            // The internal rate of return discounts the 20 yearly surpluses of 1465 EUR to the
            // 15,000 EUR invested: sum of 1465 / (1 + r)^t for t = 1..20 = 15000 (r about 7.4 %).
            double r = (double)project.GetInternerZinsfuss() / 100;
            double barwert = 0;
            for (int t = 1; t <= 20; t++)
            {
                barwert += 1465 / System.Math.Pow(1 + r, t);
            }
            Assert.InRange(r, 0.07, 0.08);
            Assert.Equal(15000, barwert, 0);
        }

        [Fact]
        public void SteuerregelnFuerUnternehmenUndEinzelperson()
        {
            Project unternehmen = OhneKredit(true, Typ.Steuerzahler.Koerperschaft);

            // Linear depreciation over 20 years: 15000 / 20 = 750 a year.
            Assert.Equal(750M, unternehmen.Depreciation(2));
            // Result before tax in year 2: 1615 income - 150 running costs - 750 depreciation = 715.
            Assert.Equal(715M, unternehmen.BalanceBeforeTax(2));
            // Trade tax: s = 3.5 % * 400 % = 0.14, charged on the result without the tax itself:
            // 715 * 0.14 / 1.14 = 87.81.
            Assert.Equal(87.81M, decimal.Round(unternehmen.TaxBusiness(2), 2));
            // Income tax of 25 % on the result after trade tax: (715 - 87.81) * 0.25 = 156.80.
            Assert.Equal(156.80M, decimal.Round(unternehmen.TaxIncome(2), 2));
            // Taxes are paid in the following year: 87.81 + 156.80 = 244.61 in year 3, none in year 1.
            Assert.Equal(244.61M, decimal.Round(unternehmen.TaxPayment(3), 2));
            Assert.Equal(0M, unternehmen.TaxPayment(1));

            // An individual pays no trade tax, so income tax is taken on the whole 715: 178.75.
            Project person = OhneKredit(true, Typ.Steuerzahler.Einzelperson);
            Assert.Equal(0M, person.TaxBusiness(2));
            Assert.Equal(178.75M, decimal.Round(person.TaxIncome(2), 2));
        }

        [Fact]
        public void VermiedeneStrombezugskostenMitPreissteigerungJeJahr()
        {
            Project project = OhneKredit(false, Typ.Steuerzahler.Einzelperson);
            var eigen = project.Eigenstromnutzung;
            eigen.Direktverbrauch = true;
            eigen.DirektverbrauchJahr = 2013;
            eigen.DirektverbrauchsQuote = 30M;
            eigen.KostenNetzbezugsstrom = 0.25M;
            for (int i = 0; i < 20; i++)
            {
                eigen.PreissteigerungDetail.Add(i, 3M);
            }

            // Year 1 pays the grid price itself; year 3 has risen twice by 3 %: 0.25 * 1.03^2.
            Assert.Equal(0.25M, project.KostenNetzbezugsStromProKWH(1));
            Assert.Equal(0.265225M, project.KostenNetzbezugsStromProKWH(3));
            // The total takes every year up to the last one.
            decimal summe = 0;
            for (int i = 1; i <= 20; i++)
            {
                summe += project.VermiedeneStrombezugskosten(i);
            }
            Assert.NotEqual(0M, project.VermiedeneStrombezugskosten(20));
            Assert.Equal(summe, project.VermiedeneStrombezugskostenTotal());
        }

        [Fact]
        public void EigenkapitalanteilOhneInvestitionskosten()
        {
            // Nothing entered yet: no investment costs and no loan, so nothing is to be financed.
            Projekt projekt = ZehnKWpAnlage();
            projekt.WirtFinanzierung.Investitionskosten.GesamtsummePauschal = 0M;
            projekt.WirtFinanzierung.KreditListe = null;
            Assert.Equal(0M, projekt.GetBenoetigtesEigenkapitalInProzent());
        }
    }
}
