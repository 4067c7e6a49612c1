/*
 * Checks that values set through the `getAnlage`, `getStrom` and `getFinanzierung` accessors reach
 * the `Wirt*` data objects and the `Project` built from them. It also checks how `setZinssatz`
 * acts on a loan: with conditions it changes only the chosen variant, and without conditions it
 * creates a condition holding one variant.
 */
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Konverter;
using Xunit;
using Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace GalnelioWirtschaftlichkeit.Tests
{
    /// <summary>
    /// Die Vorgaben, die das Hauptprogramm einer neuen Wirtschaftlichkeitsberechnung gibt
    /// (getAnlage, getStrom, getFinanzierung.getKredit), kommen in den Daten an, mit denen gerechnet wird.
    /// </summary>
    public class WirtschaftlichkeitVorgabenTests
    {
        [Fact]
        public void VorgabenEinerNeuenBerechnungReichenInDieRechnung()
        {
            var projekt = new Projekt();
            // `setLaufzeit` must appear both as `Nutzungsdauer` and as the project's `Laufzeit`,
            // as asserted below.
            projekt.getAnlage().setLaufzeit(25);
            projekt.getAnlage().setDegradation(0.2M);
            projekt.getAnlage().setAbschreibungsdauer(7);
            projekt.getAnlage().setBetriebskosten(0);
            projekt.getAnlage().setInbetriebnahmejahr(2020);
            projekt.getAnlage().setSpezifischerErtrag(950);
            projekt.getAnlage().setAnlagenleistung(9.8M);
            projekt.getStrom().setStrompreis(0.2499M);
            projekt.getStrom().setEigenverbrauchsanteil(35);
            projekt.getFinanzierung().getKredit().setZinssatz(4M);
            projekt.getAnlage().Monat = 1;
            // The plant type is set directly on the data because none of these accessors set it.
            projekt.WirtProjektdaten.Anlagentyp = Typ.Anlagentyp.AufGebaeude;

            Assert.Equal(25, projekt.WirtProjektdaten.Nutzungsdauer);
            Assert.Equal(25, projekt.Laufzeit);
            // Each setter writes to a different object: depreciation into tax, grid price and
            // own-use share into own-power use, interest into the fixed loan.
            Assert.Equal(7, projekt.WirtFinanzierung.Steuer.Abschreibungsdauer);
            Assert.Equal(0.2499M, projekt.WirtEigenstromnutzung.KostenNetzbezugsstrom);
            Assert.Equal(35M, projekt.WirtEigenstromnutzung.DirektverbrauchsQuote);
            Assert.Equal(4M, projekt.WirtFinanzierung.Kredit.Zinssatz);

            // `GetDataProject` converts the entered data into the calculation model, whose
            // `LastYear` follows the 25-year term.
            Project project = projekt.GetDataProject(false);
            Assert.Equal(25, project.LastYear);
            // Inbetriebnahme im Januar: das erste Jahr ist ganz und noch ohne Leistungsminderung,
            // 9.8 kWp * 950 kWh/kWp = 9310 kWh.
            Assert.Equal(9310M, project.Production(1));
        }

        [Fact]
        public void ZinssatzGiltFuerDieGewaehlteVariante()
        {
            var kondition = new Kreditkondition("Darlehen", 100M, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, false, 0M, string.Empty,
                new List<Variante> { new Variante("10 Jahre", 10, 0, 10, 5M), new Variante("15 Jahre", 15, 1, 15, 6M) });
            // The last argument selects variant index 1, the 15-year variant at 6 %.
            var kredit = new Kredit(10000M, kondition, 0, 1);

            // Only the selected variant's `Nominalzins` changes; variant 0 keeps its 5 %.
            kredit.setZinssatz(3M);

            Assert.Equal(5M, kondition.VariantenListe[0].Nominalzins);
            Assert.Equal(3M, kondition.VariantenListe[1].Nominalzins);
            Assert.Equal(3M, kredit.Zinssatz);
        }

        [Fact]
        public void ZinssatzOhneKonditionLegtKonditionUndVarianteAn()
        {
            var finanzierung = new Finanzierung();

            // A fresh `Finanzierung` has no loan condition, so this call must create the condition
            // and its single variant before the rate can be stored.
            finanzierung.getKredit().setZinssatz(2.5M);

            // der feste Kredit steht neben der Kreditliste, die leer bleibt
            Assert.True(finanzierung.KreditListe == null || finanzierung.KreditListe.Count == 0);
            Assert.Single(finanzierung.Kredit.KreditKonditionen.VariantenListe);
            Assert.Equal(2.5M, finanzierung.Kredit.Zinssatz);
        }
    }
}
