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
    }
}
