namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>Die Betriebskosten unter den Namen, unter denen die Wirtschaftlichkeitsseite sie setzt.</summary>
    public partial class Betriebskosten
    {
        /// <summary>die sonstigen Betriebskosten (Sonstiges)</summary>
        public decimal Sonstige
        {
            get { return this.Sonstiges; }
            set { this.Sonstiges = value; }
        }

        /// <summary>die Art der Angabe (Betrieskostenart)</summary>
        public BetriebskostenAngabe Angabe
        {
            get { return this.Betrieskostenart; }
            set { this.Betrieskostenart = value; }
        }
    }
}
