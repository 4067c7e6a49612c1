/*
 * Tests the tariff reader and the feed-in rate calculation on a small XML tariff. Each test writes
 * its input to a temp file, reads it through `Lese` into a new data object and deletes the file in
 * `finally`. The plain test checks the parsed country, year, plant type and size bands, then asks
 * the service for rates by plant size and date. The encrypted test builds its input by compressing
 * and then encrypting, so the reader has to undo both steps in reverse order. Other tests cover an
 * empty band list, where a read that hangs must fail the test rather than block it, and a missing
 * file.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using Galnelio.Wirtschaftlichkeit.datacontracts;
using Galnelio.Wirtschaftlichkeit.enums;
using Galnelio.Wirtschaftlichkeit.models;
using Galnelio.Wirtschaftlichkeit.services;
using Xunit;

namespace GalnelioWirtschaftlichkeit.Tests
{
    /// <summary>
    /// Every test uses a file of its own, so the tests share no state apart from the service
    /// singleton and the constant XML.
    /// </summary>
    public class EinspeiseverguetungTests
    {
        // A small tariff file of revision 1: Germany, 2013, roof plants with two size bands and
        // a proportional split.
        internal const string TarifXml =
            "<?xml version=\"1.0\" encoding=\"utf-8\"?>" +
            "<Wirtschaftlichkeit revision=\"1\">" +
            "<ErlaubterWertVonLand><ErlaubterWert key=\"de\" de=\"Deutschland\" en=\"Germany\" /></ErlaubterWertVonLand>" +
            "<ErlaubterWertVonAnlagentyp>" +
            "<ErlaubterWert key=\"Dach\" de=\"Dachanlage\" />" +
            "<ErlaubterWert key=\"Gebaeude\" de=\"Gebäude\" />" +
            "</ErlaubterWertVonAnlagentyp>" +
            "<Land key=\"de\">" +
            "<Jahr value=\"2013\">" +
            "<Gesetzliche Dauer=\"20\" Startgenauigkeit=\"Tagesgenau\" />" +
            "<Eigenverbrauchsquote Schwelle=\"30\" />" +
            "<Anlagentyp Gebaeude=\"Dach\" />" +
            "<Gebaeude>" +
            "<SchwelleNetzeinspeisung>" +
            "<Schwelle min=\"0\" max=\"10\" value=\"17.02\" grenze=\"VonBis\" />" +
            "<Schwelle min=\"10\" max=\"40\" value=\"16.14\" grenze=\"VonGroesserAlsBisKleinerAls\" />" +
            "</SchwelleNetzeinspeisung>" +
            "</Gebaeude>" +
            "</Jahr>" +
            "</Land>" +
            "</Wirtschaftlichkeit>";

        /// <summary>
        /// Reads a tariff file into a fresh data object; `p_Verschluesselt` chooses between the
        /// plain XML path and the decrypt-and-unpack path.
        /// </summary>
        private static Einspeiseverguetungsdaten Lese(string p_Datei, bool p_Verschluesselt)
        {
            var daten = new Einspeiseverguetungsdaten();
            // The service fills the object passed in rather than returning one, so the caller
            // creates it first.
            EinspeiseverguetungService.Instance.LeseXmlDateiDerEinspeiseverguetungEin(new FileInfo(p_Datei), p_Verschluesselt, daten);
            return daten;
        }

        [Fact]
        public void TarifdateiWirdGelesenUndVerguetungBerechnet()
        {
            // `GetTempFileName` already creates an empty file, which the test then overwrites;
            // deleting it in `finally` keeps failed runs from leaving files behind.
            string datei = Path.GetTempFileName();
            try
            {
                File.WriteAllText(datei, TarifXml);
                var daten = Lese(datei, false);

                // `Assert.Single` returns the only element and fails on an empty list or on
                // several, so it also checks that exactly one country was read.
                ILand land = Assert.Single(daten.Laender);
                Assert.Equal("de", land.Key);
                IJahr jahr = Assert.Single(land.Jahre);
                Assert.Equal(20, jahr.GesetzlicheDauer.Jahre);
                Assert.Equal(Startgenauigkeit.Tagesgenau, jahr.GesetzlicheDauer.Startgenauigkeit);
                Assert.Equal(30, jahr.Eigenverbrauchsquote);
                // The attribute Gebaeude="Dach" makes the entry "Gebaeude" with the group "Dach";
                // both take their names from the allowed values.
                IAnlagentyp typ = Assert.Single(jahr.Anlagentypen);
                Assert.Equal("Gebaeude", typ.Key);
                Assert.Equal("Dach", typ.Gruppe.Key);
                Assert.Equal("Dachanlage", typ.Gruppe.Name.Texte["de"]);
                Assert.Equal(2, typ.SchwellenNetzeinspeisung.Count);

                // The query key is lower case while the parsed entry's key is "Gebaeude", yet the
                // rates below are expected to be found.
                var abfrage = new Anlagentyp { Key = "gebaeude" };
                // 8 kWp lies in the band 0..10 (VonBis): 17.02 ct; a plant of 2013 gets no
                // monthly reduction (that starts with 2014).
                double satz = EinspeiseverguetungService.Instance.CalcGesetzlicheVerguetungNetzeinspeisungEurocentProkWh(
                    daten.Laender, land, new DateTime(2013, 5, 1), abfrage, 8.0);
                // The third argument is the number of decimal places compared, so 17.02 must match
                // when both sides are rounded to two places.
                Assert.Equal(17.02, satz, 2);
                // 20 kWp lies in the band 10..40: 16.14 ct.
                satz = EinspeiseverguetungService.Instance.CalcGesetzlicheVerguetungNetzeinspeisungEurocentProkWh(
                    daten.Laender, land, new DateTime(2013, 5, 1), abfrage, 20.0);
                Assert.Equal(16.14, satz, 2);
                // For 2014 the 2013 table is taken as the year before.
                satz = EinspeiseverguetungService.Instance.CalcGesetzlicheVerguetungNetzeinspeisungEurocentProkWh(
                    daten.Laender, land, new DateTime(2014, 1, 1), abfrage, 8.0);
                Assert.True(satz > 0);
                // The 2014 call is also expected to leave the query's `zusatzlichesJahr` flag
                // false.
                Assert.True(abfrage.zusatzlichesJahr == false);
            }
            finally
            {
                File.Delete(datei);
            }
        }

        [Fact]
        public void VerschluesselteTarifdateiWirdEntschluesseltUndEntpackt()
        {
            string datei = Path.GetTempFileName();
            try
            {
                byte[] gepackt = ByteTransformation.Compress(Encoding.UTF8.GetBytes(TarifXml));
                // The reader with `true` must reverse this order: decrypt with the same
                // transformation first, then decompress.
                File.WriteAllBytes(datei, EinspeiseverguetungService.EinspeiseverguetungByteTransformation.Singleton.Encrypt(gepackt));

                var daten = Lese(datei, true);

                Assert.Equal("de", Assert.Single(daten.Laender).Key);
                // Country names come from the `ErlaubterWertVonLand` section, not from the `Land`
                // element.
                Assert.Equal("Deutschland", daten.ErlaubteWerteVonLand.Single().Name.Texte["de"]);
            }
            finally
            {
                File.Delete(datei);
            }
        }

        [Fact]
        public void LeereSchwellenlisteWirdGelesen()
        {
            string datei = Path.GetTempFileName();
            try
            {
                int anfang = TarifXml.IndexOf("<SchwelleNetzeinspeisung>");
                // `ende` points just past the closing tag, so the splice below replaces the whole
                // band element, children included, with an empty one.
                int ende = TarifXml.IndexOf("</SchwelleNetzeinspeisung>") + "</SchwelleNetzeinspeisung>".Length;
                File.WriteAllText(datei, TarifXml.Substring(0, anfang) + "<SchwelleNetzeinspeisung />" + TarifXml.Substring(ende));

                // Reading on a task with a 10 s wait turns a read that never returns into a failed
                // assertion instead of a stuck test run.
                var lesen = System.Threading.Tasks.Task.Run(() => Lese(datei, false));
                Assert.True(lesen.Wait(10000), "Einlesen endet nicht");
                IAnlagentyp typ = Assert.Single(Assert.Single(Assert.Single(lesen.Result.Laender).Jahre).Anlagentypen);
                Assert.Empty(typ.SchwellenNetzeinspeisung);
            }
            finally
            {
                File.Delete(datei);
            }
        }

        [Fact]
        public void FehlendeTarifdateiWirftFileNotFound()
        {
            // A new GUID name in the temp folder gives a path that does not exist, and the
            // encrypted flag shows that the file is opened before any decryption.
            Assert.Throws<FileNotFoundException>(() => Lese(Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".dat"), true));
        }
    }
}
