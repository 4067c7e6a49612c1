namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Variante
    {
        /// <summary>Die Variante hat keine Designerteile; es gibt nichts zu erzeugen.</summary>
        private void InitializeComponent()
        {
        }

        /// <summary>Auszahlung der Variante, wie sie der Kreditkonditionen-Editor einträgt</summary>
        public decimal Auszahlung { get; set; }

        /// <summary>Darlehenssumme der Variante</summary>
        public decimal Darlehenssumme { get; set; }

        /// <summary>die Bezeichnung der Variante (Name)</summary>
        public string Bezeichnung
        {
            get { return this.Name; }
            set { this.Name = value; }
        }

        /// <summary>die tilgungsfreien Anlaufjahre (Anlaufjahre)</summary>
        public int TilgungsfreieJahre
        {
            get { return this.Anlaufjahre; }
            set { this.Anlaufjahre = value; }
        }

        /// <summary>die Zinsbindung in Jahren (Zinsbindungsfrist)</summary>
        public int Zinsbindung
        {
            get { return this.Zinsbindungsfrist; }
            set { this.Zinsbindungsfrist = value; }
        }

        /// <summary>der Zinssatz (Nominalzins)</summary>
        public decimal Zinssatz
        {
            get { return this.Nominalzins; }
            set { this.Nominalzins = value; }
        }
    }
}
