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
    }
}
