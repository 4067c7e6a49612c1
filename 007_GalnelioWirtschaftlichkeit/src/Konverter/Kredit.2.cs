namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Die Namen, unter denen die Wirtschaftlichkeitsseiten des Hauptprogramms einen Kredit lesen und
    /// setzen: Kondition, Auszahlungsbetrag, Startjahr und Variante.
    /// </summary>
    public partial class Kredit
    {
        /// <summary>die Kreditkondition (KreditKonditionen)</summary>
        public Kreditkondition Kreditkondition
        {
            get { return this.KreditKonditionen; }
            set { this.KreditKonditionen = value; }
        }

        /// <summary>der Auszahlungsbetrag (Auszahlunsbetrag)</summary>
        public decimal Auszahlungsbetrag
        {
            get { return this.Auszahlunsbetrag; }
            set { this.Auszahlunsbetrag = value; }
        }

        /// <summary>der Auszahlungsbetrag (Auszahlunsbetrag)</summary>
        public decimal Auszahlbetrag
        {
            get { return this.Auszahlunsbetrag; }
            set { this.Auszahlunsbetrag = value; }
        }

        /// <summary>der Betrag, mit dem der Kredit angelegt wird: der Auszahlungsbetrag</summary>
        public decimal Betrag
        {
            get { return this.Auszahlunsbetrag; }
            set { this.Auszahlunsbetrag = value; }
        }

        /// <summary>das Jahr, in dem der Kredit beginnt (Jahr)</summary>
        public int Startjahr
        {
            get { return this.Jahr; }
            set { this.Jahr = value; }
        }

        public void SetCondition(Kreditkondition p_Kreditkondition)
        {
            this.KreditKonditionen = p_Kreditkondition;
        }

        public void SetVariant(int p_Variante)
        {
            this.Variante = p_Variante;
        }
    }
}
