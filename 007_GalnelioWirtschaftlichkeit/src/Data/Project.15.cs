using System;
using System.Xml;
using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project
    {
        /// <summary>
        /// Ein neues Projekt mit leeren Daten; die Umsatzsteuer kommt aus den Einstellungen.
        /// </summary>
        /// <param name="isDemo">Demoversion</param>
        /// <param name="fileName">Dateiname des Projekts</param>
        /// <param name="settings">Einstellungen mit den Vorgabewerten</param>
        public Project(bool isDemo, string fileName, AppSettings settings)
        {
            this._isDemo = isDemo;
            this.fileName = fileName ?? string.Empty;
            this.path = string.Empty;
            this.description = string.Empty;
            this.customer = new Address(this, isDemo);
            this.tax = new Tax(this);
            this.installation = new Installation(this, isDemo);
            this.financing = new Financing(this);
            this.eigenstromnutzung = new Eigenstromnutzung(this);
            if (settings != null)
            {
                this.tax.VAT = settings.VAT;
            }
            this.isNew = true;
            this.isModified = false;
        }

        /// <summary>Zubau der Anlagen, nach dem sich die Vergütung richtet</summary>
        public AnlagenZubau AnlagenZubau { get; set; }
        public AnlagenZubau PhotovoltaicFinanceType { get; set; }

        /// <summary>Texte der Demoversion</summary>
        private static LanguageHelper LanguageHelper { get { return LanguageHelper.Instance; } }

        /// <summary>Schreibt das Projekt als Element "Project"</summary>
        private void WriteProject(XmlWriter p_Writer)
        {
            p_Writer.WriteStartElement("Project");
            this.Write(p_Writer);
            p_Writer.WriteEndElement();
        }

        /// <summary>Liest das Projekt aus dem Element "Project"</summary>
        private void ReadProject(XmlReader p_Reader)
        {
            p_Reader.MoveToContent();
            p_Reader.ReadStartElement("Project");
            this.Read(p_Reader);
            p_Reader.ReadEndElement();
        }

        /// <summary>Restschuld eines Bausparvertrags am Ende des Jahres</summary>
        private decimal CreditBsResidualDebt(Credit credit, int year)
        {
            return credit.GetRestschuld(year, MonthBegin());
        }

        /// <summary>
        /// Interner Zinsfuß in Prozent: der Zins, bei dem die abgezinsten Zahlungen der Jahre 1 bis n
        /// die Investition decken.
        /// </summary>
        private static decimal CalculateIrr(decimal p_Investition, decimal[] p_Zahlungen, decimal p_Epsilon)
        {
            return Economic.ikv_prozent(p_Investition, p_Zahlungen, p_Epsilon);
        }

        /// <summary>
        /// Zuschlag auf die Vergütung je kWh für selbst verbrauchten Strom. Die Vergütung des
        /// Eigenverbrauchs wird in VerguetungFuerEigennutzungProkWh getrennt gerechnet, einen
        /// Zuschlag darüber hinaus gibt es nicht.
        /// </summary>
        private static double EigenverbrauchsZuschlag(double p_Leistung_kWp, int p_InbetriebnahmeJahr, int p_InbetriebnahmeMonat, int p_Jahr, bool p_Eigenverbrauch, double p_GesamtLeistung_kWp, double p_Eigenverbrauchsquote)
        {
            return 0;
        }

        /// <summary>
        /// Anteil der EEG-Umlage, der auf selbst verbrauchten Strom zu zahlen ist (EEG 2014):
        /// Anlagen bis 10 kWp und Anlagen, die vor August 2014 in Betrieb gingen, zahlen nichts;
        /// sonst 30 % bis 2015, 35 % im Jahr 2016 und 40 % ab 2017.
        /// </summary>
        private static double EegUmlageFaktor(double p_Leistung_kWp, int p_InbetriebnahmeJahr, int p_InbetriebnahmeMonat, int p_Jahr, bool p_Eigenverbrauch, double p_GesamtLeistung_kWp, double p_Eigenverbrauchsquote)
        {
            if (!p_Eigenverbrauch || p_GesamtLeistung_kWp <= 10)
            {
                return 0;
            }
            if (p_InbetriebnahmeJahr < 2014 || (p_InbetriebnahmeJahr == 2014 && p_InbetriebnahmeMonat < 8))
            {
                return 0;
            }
            if (p_Jahr <= 2015)
            {
                return 0.3;
            }
            if (p_Jahr == 2016)
            {
                return 0.35;
            }
            return 0.4;
        }
    }

    /// <summary>Schlüssel der Texte der Demoversion</summary>
    internal enum LangKey
    {
        DemoFilePath,
        DemoDescription
    }

    /// <summary>Texte der Demoversion in der eingestellten Sprache</summary>
    internal class LanguageHelper
    {
        public static readonly LanguageHelper Instance = new LanguageHelper();

        public string this[LangKey p_Key]
        {
            get { return StringTable.GetString(p_Key.ToString()); }
        }
    }
}
