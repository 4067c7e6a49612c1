using System.Collections.Generic;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.Konverter;
using Galnelio.Wirtschaftlichkeit.Overview;
using Xunit;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class UebersichtTests
    {
        /// <summary>
        /// A plant as the economics input page writes it with its tariff duration left empty
        /// (saved as 0): size, yield, a tariff and a lump-sum investment. The per-year tariff list
        /// then holds year 1 (key 0) only, with the preset tariff (none); the overview lists it
        /// for the whole term.
        /// </summary>
        [Fact]
        public void UebersichtOhneVerguetungsdauer()
        {
            var projekt = new Projekt();
            projekt.Anlage.Leistung = 8M;
            projekt.Anlage.SpezifischerErtrag = 1000;
            projekt.Verguetung.Verguetungssatz = 0.08M;
            projekt.Verguetung.Laufzeit = 0;
            projekt.getFinanzierung().Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal;
            projekt.Kosten.Anschaffung = 12000M;

            var uebersicht = new OverviewShort();
            uebersicht.Project = projekt.GetDataProject(false);

            var werte = new List<OverviewValue>();
            for (int b = 0; b < uebersicht.BlockCount(OverviewSection.Main); b++)
            {
                OverviewBlock block = uebersicht.GetBlock(OverviewSection.Main, b);
                for (int i = 0; i < block.ItemCount; i++)
                {
                    if (block.GetItem(i) is OverviewValue wert) werte.Add(wert);
                }
            }
            OverviewValue verguetung = werte.Single(w => w.Caption.StartsWith("EEG-Vergütung (Jahr"));
            Assert.Equal("EEG-Vergütung (Jahr 1-20)", verguetung.Caption);
            Assert.Equal(0M, decimal.Parse(verguetung.Val.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture));
        }
    }
}
