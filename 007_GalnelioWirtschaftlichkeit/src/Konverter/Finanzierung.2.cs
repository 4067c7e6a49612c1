using System.Collections.Generic;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Der Kredit der Finanzierung unter dem Namen, unter dem das Hauptprogramm seine Vorgaben setzt.
    /// </summary>
    public partial class Finanzierung
    {
        /// <summary>
        /// der erste Kredit der Kreditliste; ohne Kredit wird die Liste mit einem leeren Kredit angelegt
        /// </summary>
        public Kredit getKredit()
        {
            if (this.KreditListe == null) this.KreditListe = new List<Kredit>();
            if (this.KreditListe.Count == 0) this.KreditListe.Add(new Kredit());
            return this.KreditListe[0];
        }

        /// <summary>der erste Kredit der Kreditliste (getKredit)</summary>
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
