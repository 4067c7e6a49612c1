/*
 * Checks that the files shipped with the library and the XML written by the data classes read back
 * as expected. The first test extracts the credit conditions and settings into a fresh temporary
 * folder, reads them through the classes' Read methods and deletes the folder afterwards. The
 * other two write objects with XmlTextWriter into a string and read them back with XmlTextReader,
 * opening and closing the same elements in the same order as they were written. The reader must
 * stand inside the object's element when Read is called, which is why each test consumes the
 * surrounding start tag first.
 */
using System.IO;
using System.Xml;
using Galnelio.Wirtschaftlichkeit.Data;
using Xunit;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class DateiTests
    {
        [Fact]
        public void KreditkonditionenUndEinstellungenKommenAusDerBibliothek()
        {
            // A random name under the temp path keeps runs apart; the folder must exist before the
            // files are extracted into it.
            string verzeichnis = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(verzeichnis);
            try
            {
                // Both classes extract into the same folder, from which CreditConditions.xml and
                // settings.xml are then opened by name.
                CredConManager.extractFilesToUserPath(verzeichnis);
                AppSettings.extractFilesToUserPath(verzeichnis);

                var konditionen = new CredConManager(null);
                using (var reader = new XmlTextReader(Path.Combine(verzeichnis, "CreditConditions.xml")))
                {
                    // Whitespace nodes are dropped so that Read meets only elements and text.
                    reader.WhitespaceHandling = WhitespaceHandling.None;
                    reader.MoveToContent();
                    // ReadStartElement checks the root name and moves past it, so Read starts at
                    // the first child; a different root throws an XmlException.
                    reader.ReadStartElement("CreditConditions");
                    konditionen.Read(reader);
                }
                CreditCondition kondition = konditionen.GetCondition(0);
                Assert.Equal(AmortisationMethod.Annuity, kondition.AmortisationMethod);
                Assert.Equal(10, kondition.GetVariant(0).Period);

                var einstellungen = new AppSettings(false);
                using (var reader = new XmlTextReader(Path.Combine(verzeichnis, "settings.xml")))
                {
                    reader.WhitespaceHandling = WhitespaceHandling.None;
                    reader.MoveToContent();
                    reader.ReadStartElement("Properties");
                    einstellungen.Read(reader);
                }
                Assert.Equal(19M, einstellungen.VAT);
            }
            finally
            {
                // Runs even when an assertion fails, and deletes the folder with all extracted
                // files.
                Directory.Delete(verzeichnis, true);
            }
        }

        [Fact]
        public void KreditzinsenUndVerguetungNachEegUeberstehenSpeichernUndLaden()
        {
            var finanzierung = new Financing(null);
            // Only one entry per table is set, under keys 3 and 1, so the read must restore the
            // key as well as the value.
            finanzierung.CreditInterestDetail.Add(3, 4.5M);
            var anlage = new Installation(null, false);
            anlage.ProfitDetail.Add(1, 100M);
            anlage.PaymentAfterEegDetails.Add(1, 0.12M);

            var text = new StringWriter();
            using (var writer = new XmlTextWriter(text))
            {
                // Each object writes into its own element under the root Daten, in the order the
                // reader below expects.
                writer.WriteStartElement("Daten");
                writer.WriteStartElement("Finanzierung");
                finanzierung.Write(writer);
                writer.WriteEndElement();
                writer.WriteStartElement("Anlage");
                anlage.Write(writer);
                writer.WriteEndElement();
                writer.WriteEndElement();
            }

            var finanzierungGelesen = new Financing(null);
            var anlageGelesen = new Installation(null, false);
            using (var reader = new XmlTextReader(new StringReader(text.ToString())))
            {
                reader.WhitespaceHandling = WhitespaceHandling.None;
                reader.MoveToContent();
                reader.ReadStartElement("Daten");
                reader.ReadStartElement("Finanzierung");
                finanzierungGelesen.Read(reader);
                // ReadEndElement throws unless the reader stands on the end tag, so each Read must
                // stop exactly at the end of its own element.
                reader.ReadEndElement();
                reader.ReadStartElement("Anlage");
                anlageGelesen.Read(reader);
                reader.ReadEndElement();
            }
            Assert.Equal(4.5M, finanzierungGelesen.CreditInterestDetail[3]);
            Assert.Equal(100M, anlageGelesen.ProfitDetail[1]);
            Assert.Equal(0.12M, anlageGelesen.PaymentAfterEegDetails[1]);
        }

        [Fact]
        public void WirtschaftlichkeitKommtNachSpeichernUndLadenUnveraendertZurueck()
        {
            // Material costs with cents, and a tariff table for the years 1 to 20 (as a
            // "verguetung" range from 1 to 21 fills it) with year 21 at 0, stored as a whole
            // number as the economics page does for years past its last step.
            Galnelio.Wirtschaftlichkeit.Konverter.Projekt projekt = ProjektTests.ZehnKWpAnlage();
            // Values with cents and a fraction check that decimals are not rounded on the way
            // through.
            projekt.WirtFinanzierung.Investitionskosten.MaterialkostenElektro = 1234.56M;
            projekt.WirtFinanzierung.Investitionskosten.GesamtsummeSpezifisch = 1500.5M;
            projekt.WirtProjektdaten.Verguetungsdetail = new System.Collections.Hashtable();
            for (int jahr = 1; jahr <= 20; jahr++)
            {
                projekt.WirtProjektdaten.Verguetungsdetail.Add(jahr, 0.12M);
            }
            // This 0 is a boxed int; the final assertion only passes if it comes back as decimal
            // 0, since decimal 0 does not equal a boxed int 0.
            projekt.WirtProjektdaten.Verguetungsdetail.Add(21, 0);

            var text = new StringWriter();
            using (var writer = new XmlTextWriter(text))
            {
                writer.WriteStartElement("WirtProjekt");
                // WriteXml writes into the open WirtProjekt element, which becomes the root of the
                // text.
                projekt.WriteXml(writer);
                writer.WriteEndElement();
            }
            // The tariff element holds all 21 years and is closed before the operator data.
            var dokument = new XmlDocument();
            dokument.LoadXml(text.ToString());
            // The double slash finds the first vg_detail_value element at any depth.
            XmlNode tarif = dokument.SelectSingleNode("//vg_detail_value");
            // One attribute for each of the 21 keys, years 1 to 21.
            Assert.Equal(21, tarif.Attributes.Count);
            Assert.False(tarif.HasChildNodes);

            var gelesen = new Galnelio.Wirtschaftlichkeit.Konverter.Projekt();
            using (var reader = new XmlTextReader(new StringReader(text.ToString())))
            {
                // MoveToContent leaves the reader on the root element, and ReadXml is handed it
                // there, unlike the other tests, which consume the root first.
                reader.MoveToContent();
                gelesen.ReadXml(reader);
            }
            Assert.Equal(1234.56M, gelesen.WirtFinanzierung.Investitionskosten.MaterialkostenElektro);
            Assert.Equal(1500.5M, gelesen.WirtFinanzierung.Investitionskosten.GesamtsummeSpezifisch);
            Assert.Equal(21, gelesen.WirtProjektdaten.Verguetungsdetail.Count);
            // Year 20 is the last year of the 0.12 rate.
            Assert.Equal(0.12M, gelesen.WirtProjektdaten.Verguetungsdetail[20]);
            Assert.Equal(0M, gelesen.WirtProjektdaten.Verguetungsdetail[21]);
        }
    }
}
