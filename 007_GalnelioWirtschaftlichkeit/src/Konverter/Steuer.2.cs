using Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Die Steuerangaben unter den Namen, unter denen die Wirtschaftlichkeitsseite sie liest und
    /// setzt. Die Namen mit einem Feld der Steuer führen auf dieses; Bundesland, Kirchensteuer,
    /// Solidaritätszuschlag, Körperschaftsteuer, Überschussbeteiligung und sonstige Steuer hält die
    /// Seite hier.
    /// </summary>
    public partial class Steuer
    {
        /// <summary>der Umsatzsteuersatz in Prozent (Steuersatz)</summary>
        public decimal Satz
        {
            get { return this.Steuersatz; }
            set { this.Steuersatz = value; }
        }

        /// <summary>der Umsatzsteuersatz in Prozent (Steuersatz)</summary>
        public decimal Umsatzsteuersatz
        {
            get { return this.Steuersatz; }
            set { this.Steuersatz = value; }
        }

        /// <summary>die Umsatzsteuer wird abgezogen (UmsatzsteuerAbzug)</summary>
        public bool Vorsteuerabzug
        {
            get { return this.UmsatzsteuerAbzug; }
            set { this.UmsatzsteuerAbzug = value; }
        }

        /// <summary>der Betreiber ist umsatzsteuerpflichtig und zieht die Umsatzsteuer ab (UmsatzsteuerAbzug)</summary>
        public bool Umsatzsteuerpflichtig
        {
            get { return this.UmsatzsteuerAbzug; }
            set { this.UmsatzsteuerAbzug = value; }
        }

        /// <summary>Gewerbeertragsteuer wird erhoben (Ertragssteuer)</summary>
        public bool Gewerbesteuerpflichtig
        {
            get { return this.Ertragssteuer; }
            set { this.Ertragssteuer = value; }
        }

        /// <summary>der Hebesatz der Gemeinde (HebesatzGemeinde)</summary>
        public decimal Hebesatz
        {
            get { return this.HebesatzGemeinde; }
            set { this.HebesatzGemeinde = value; }
        }

        /// <summary>die Nutzungsdauer der Abschreibung in Jahren (Abschreibungsdauer)</summary>
        public int Nutzungsdauer
        {
            get { return this.Abschreibungsdauer; }
            set { this.Abschreibungsdauer = value; }
        }

        /// <summary>der degressive Abschreibungssatz (AbschreibungssatzDegressiv)</summary>
        public decimal Abschreibungssatz
        {
            get { return this.AbschreibungssatzDegressiv; }
            set { this.AbschreibungssatzDegressiv = value; }
        }

        /// <summary>der Satz der Sonderabschreibung (SonderAbschreibungssatz)</summary>
        public decimal Sonderabschreibungen
        {
            get { return this.SonderAbschreibungssatz; }
            set { this.SonderAbschreibungssatz = value; }
        }

        /// <summary>der Einkommensteuersatz (EinkommenSteuersatz)</summary>
        public decimal Ertragssteuersatz
        {
            get { return this.EinkommenSteuersatz; }
            set { this.EinkommenSteuersatz = value; }
        }

        /// <summary>die Art des Steuerzahlers (Steuerzahler)</summary>
        public Steuerzahler Steuerzahlerart
        {
            get { return this.Steuerzahler; }
            set { this.Steuerzahler = value; }
        }

        public int Bundesland { get; set; }
        public decimal Kirchensteuersatz { get; set; }
        public decimal Solidaritaetszuschlag { get; set; }
        public decimal Koerperschaftsteuersatz { get; set; }
        public decimal Ueberschussbeteiligung { get; set; }
        public decimal SonstigerSteuersatz { get; set; }
    }
}
