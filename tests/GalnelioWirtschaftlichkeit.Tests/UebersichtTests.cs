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
        /// A plant as the economics input page writes it with its tariff duration and investment
        /// left empty (saved as 0): size, yield and a tariff. The per-year tariff list
        /// then holds year 1 (key 0) only, with the preset tariff (none); the overview lists it
        /// for the whole term. Without investment and credit its financing block holds no item,
        /// and the overview control, as the analysis page shows it, draws it.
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
            projekt.Kosten.Anschaffung = 0M;

            var uebersicht = new OverviewShort();
            uebersicht.Project = projekt.GetDataProject(false);
            using (var steuerelement = new Galnelio.Wirtschaftlichkeit.Controls.OverviewControl())
            {
                steuerelement.Project = uebersicht.Project;
                steuerelement.OverviewType = Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Long_Direktverbrauch;
            }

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

        /// <summary>
        /// A tariff that changes in the last listed year: the overview lists the earlier tariff
        /// and the last one, which runs to the end of the term.
        /// </summary>
        [Fact]
        public void UebersichtListetDieLetzteVerguetungsstufe()
        {
            Projekt projekt = ProjektTests.ZehnKWpAnlage();
            projekt.WirtProjektdaten.Verguetungsdetail = new System.Collections.Hashtable { { 0, 0.17M }, { 1, 0.17M }, { 2, 0.10M } };

            var uebersicht = new OverviewShort();
            uebersicht.Project = projekt.GetDataProject(false);

            var stufen = new List<OverviewValue>();
            for (int b = 0; b < uebersicht.BlockCount(OverviewSection.Main); b++)
            {
                OverviewBlock block = uebersicht.GetBlock(OverviewSection.Main, b);
                for (int i = 0; i < block.ItemCount; i++)
                {
                    if (block.GetItem(i) is OverviewValue wert && wert.Caption.StartsWith("EEG-Vergütung (Jahr")) stufen.Add(wert);
                }
            }
            Assert.Equal(2, stufen.Count);
            Assert.EndsWith("-20)", stufen[1].Caption);
            Assert.Equal(10M, decimal.Parse(stufen[1].Val.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// The overview as the analysis page shows it (OverviewControl, Long_PV: CreateStdOverview(22, 4, 3)) lays its
        /// values in columns of 22 lines: for a plant with investment and running costs the control is some columns
        /// wide and many lines high. While the 22 counted as pixels, every value began a column of its own, one
        /// line high, and the page showed the title and the first row only.
        /// </summary>
        [Fact]
        public void UebersichtInSpaltenZuZweiundzwanzigZeilen()
        {
            var projekt = new Projekt();
            projekt.Anlage.Leistung = 8M;
            projekt.Anlage.SpezifischerErtrag = 1000;
            projekt.Verguetung.Verguetungssatz = 0.08M;
            projekt.Verguetung.Laufzeit = 20;
            projekt.getFinanzierung().Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal;
            projekt.Kosten.Anschaffung = 12000M;

            using (var steuerelement = new Galnelio.Wirtschaftlichkeit.Controls.OverviewControl())
            {
                steuerelement.OverviewType = Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Long_PV;
                steuerelement.Project = projekt.GetDataProject(false);

                float zeile = Galnelio.Wirtschaftlichkeit.Data.GuiSettings.FontStd.GetHeight();
                Assert.True(steuerelement.Height > 10 * zeile, "Höhe " + steuerelement.Height);
                Assert.True(steuerelement.Width < 6 * 455, "Breite " + steuerelement.Width);
            }
        }
    }
}
