using System.Collections.Generic;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Der Kredit der Finanzierung unter dem Namen, unter dem das Hauptprogramm seine Vorgaben setzt.
    /// </summary>
    public partial class Finanzierung
    {
        /// <summary>
        /// der feste Kredit der Finanzierung (Betrag und fester Zinssatz), den die Finanzierungsseite lädt
        /// und speichert und dem das Hauptprogramm bei einer neuen Berechnung den Kreditzins der
        /// Einstellungen gibt; er steht neben den Krediten der Kreditliste, die die Seite getrennt aus
        /// ihren Kreditzeilen füllt (ihr Zins kommt aus der gewählten Kondition der Bank)
        /// </summary>
        private Kredit m_Kredit;

        /// <summary>der feste Kredit der Finanzierung, angelegt beim ersten Zugriff</summary>
        public Kredit getKredit()
        {
            if (this.m_Kredit == null) this.m_Kredit = new Kredit();
            return this.m_Kredit;
        }

        /// <summary>der feste Kredit der Finanzierung (getKredit)</summary>
        public Kredit Kredit
        {
            get { return this.getKredit(); }
        }

        /// <summary>die Umsatzsteuer beim Kauf: die Steuer der Finanzierung (Umsatzsteuersatz)</summary>
        public Steuer AbzugBeiKauf
        {
            get { return this.Steuer; }
        }

        /// <summary>der Zinssatz der Finanzierung (Kalkulationszinsfuss)</summary>
        public decimal Zinssatz
        {
            get { return this.Kalkulationszinsfuss; }
            set { this.Kalkulationszinsfuss = value; }
        }

        public bool MitDisagio { get; set; }

        /// <summary>das Disagio in Prozent des Kreditbetrags</summary>
        public decimal Disagio { get; set; }

        /// <summary>der Eigenkapitalanteil in Prozent</summary>
        public decimal Eigenkapitalanteil { get; set; }

        public decimal Eigenkapitalrendite { get; set; }

        public bool KreditTilgungDurchSteuerersparnis { get; set; }
    }
}
