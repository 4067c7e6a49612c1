namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Die Strompreis-Vorgaben unter den Namen, unter denen das Hauptprogramm sie für eine neue
    /// Wirtschaftlichkeitsberechnung setzt (Projekt.getStrom).
    /// </summary>
    public partial class Eigenstromnutzung
    {
        /// <summary>die Preisbasis der Strompreise (gehalten)</summary>
        public decimal Preisbasis { get; set; }

        /// <summary>das Bezugsjahr der Strompreise (gehalten)</summary>
        public int Bezugsjahr { get; set; }

        public void setPreisbasis(decimal p_Preisbasis)
        {
            this.Preisbasis = p_Preisbasis;
        }

        public void setBezugsjahr(int p_Bezugsjahr)
        {
            this.Bezugsjahr = p_Bezugsjahr;
        }

        /// <summary>der Eigenverbrauchsanteil in Prozent (DirektverbrauchsQuote)</summary>
        public void setEigenverbrauchsanteil(decimal p_Eigenverbrauchsanteil)
        {
            this.DirektverbrauchsQuote = p_Eigenverbrauchsanteil;
        }

        /// <summary>der Preis des Netzbezugsstroms je kWh (KostenNetzbezugsstrom)</summary>
        public void setStrompreis(decimal p_Strompreis)
        {
            this.KostenNetzbezugsstrom = p_Strompreis;
        }

        /// <summary>die jährliche Steigerung des Netzbezugsstrompreises (PreissteigerungNetzbezugsstrom)</summary>
        public void setStrompreissteigerung(decimal p_Strompreissteigerung)
        {
            this.PreissteigerungNetzbezugsstrom = p_Strompreissteigerung;
        }

        /// <summary>die Eigenstromnutzung ist aktiv (Direktverbrauch)</summary>
        public Typ.JaNeinTyp Aktiv
        {
            get { return this.Direktverbrauch ? Typ.JaNeinTyp.Ja : Typ.JaNeinTyp.Nein; }
            set { this.Direktverbrauch = value == Typ.JaNeinTyp.Ja; }
        }

        /// <summary>das Jahr, ab dem der Strom selbst genutzt wird (DirektverbrauchJahr)</summary>
        public int ProjektBeginn
        {
            get { return this.DirektverbrauchJahr; }
            set { this.DirektverbrauchJahr = value; }
        }

        /// <summary>der Preis des Netzbezugsstroms je kWh (KostenNetzbezugsstrom)</summary>
        public decimal Strompreis
        {
            get { return this.KostenNetzbezugsstrom; }
            set { this.KostenNetzbezugsstrom = value; }
        }

        /// <summary>die Steigerung des Netzbezugsstrompreises (PreissteigerungNetzbezugsstrom)</summary>
        public decimal NetzbezugsstromKostensteigerung
        {
            get { return this.PreissteigerungNetzbezugsstrom; }
            set { this.PreissteigerungNetzbezugsstrom = value; }
        }

        /// <summary>die Direktvermarktungsquote in Prozent (DirektvermarktungsQuote)</summary>
        public decimal Direktvermarktung
        {
            get { return this.DirektvermarktungsQuote; }
            set { this.DirektvermarktungsQuote = value; }
        }

        /// <summary>die Quoten (Direktverbrauch, Direktvermarktung) werden eingegeben</summary>
        public bool QuotenAktiv { get; set; }

        public decimal Grundpreis { get; set; }

        /// <summary>
        /// der Eigenverbrauchsanteil des Eingabefelds der Eigenverbrauchsgruppe als Bruchteil (0,3 für
        /// 30 %), gehalten; die Direktverbrauchsquote in Prozent, die setEigenverbrauchsanteil setzt
        /// und mit der gerechnet wird, ist DirektverbrauchsQuote
        /// </summary>
        public decimal Eigenverbrauchsanteil { get; set; }

        public decimal EEGUmlageProzent { get; set; }

        /// <summary>der Abschlag der Direktvermarktung als Bruchteil</summary>
        public decimal Direktvermarktungsabschlag { get; set; }

        public decimal Jahresverbrauch { get; set; }

        /// <summary>die Anlage fällt unter das EEG</summary>
        public bool EEG_Anlage { get; set; }
    }
}
