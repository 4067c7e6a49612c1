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
            string verzeichnis = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(verzeichnis);
            try
            {
                CredConManager.extractFilesToUserPath(verzeichnis);
                AppSettings.extractFilesToUserPath(verzeichnis);

                var konditionen = new CredConManager(null);
                using (var reader = new XmlTextReader(Path.Combine(verzeichnis, "CreditConditions.xml")))
                {
                    reader.WhitespaceHandling = WhitespaceHandling.None;
                    reader.MoveToContent();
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
                Directory.Delete(verzeichnis, true);
            }
        }

        [Fact]
        public void KreditzinsenUndVerguetungNachEegUeberstehenSpeichernUndLaden()
        {
            var finanzierung = new Financing(null);
            finanzierung.CreditInterestDetail.Add(3, 4.5M);
            var anlage = new Installation(null, false);
            anlage.ProfitDetail.Add(1, 100M);
            anlage.PaymentAfterEegDetails.Add(1, 0.12M);

            var text = new StringWriter();
            using (var writer = new XmlTextWriter(text))
            {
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
                reader.ReadEndElement();
                reader.ReadStartElement("Anlage");
                anlageGelesen.Read(reader);
                reader.ReadEndElement();
            }
            Assert.Equal(4.5M, finanzierungGelesen.CreditInterestDetail[3]);
            Assert.Equal(100M, anlageGelesen.ProfitDetail[1]);
            Assert.Equal(0.12M, anlageGelesen.PaymentAfterEegDetails[1]);
        }
    }
}
