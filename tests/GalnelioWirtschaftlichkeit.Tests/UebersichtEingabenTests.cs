using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.Konverter;
using Galnelio.Wirtschaftlichkeit.Overview;
using Xunit;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class UebersichtEingabenTests
    {
        /// <summary>
        /// The inputs of the economics page (5.4 kWp, 950 kWh/kWp, 0.09 EUR/kWh for 20 years) in the overview the
        /// printout shows: the nominal annual yield is the plant's (5,130 kWh) and the tariff is printed in the
        /// field's ct/kWh (9); before, the specific yield and the EUR value stood there.
        /// </summary>
        [Fact]
        public void JahresertragUndVerguetungInIhrenEinheiten()
        {
            var projekt = new Projekt();
            projekt.Anlage.Leistung = 5.4M;
            projekt.Anlage.SpezifischerErtrag = 950;
            projekt.Verguetung.Verguetungssatz = 0.09M;
            projekt.Verguetung.Laufzeit = 20;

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
            System.Func<string, decimal> zahl = t => decimal.Parse(t, NumberStyles.Number, CultureInfo.CurrentCulture);
            Assert.Equal(5130M, zahl(werte.Single(w => w.Caption.StartsWith("Nominaler Jahresertrag")).Val));
            Assert.Equal(9M, zahl(werte.First(w => w.Caption.StartsWith("EEG-Vergütung (Jahr")).Val));
        }
    }
}
