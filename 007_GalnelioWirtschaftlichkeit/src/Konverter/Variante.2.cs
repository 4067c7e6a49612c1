namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Variante
    {
        /// <summary>Die Variante hat keine Designerteile; es gibt nichts zu erzeugen.</summary>
        private void InitializeComponent()
        {
        }

        /// <summary>Beschreibung der Variante, wie sie der Kreditkonditionen-Editor zeigt</summary>
        public string Beschreibung { get; set; }

        /// <summary>Darlehenssumme der Variante</summary>
        public decimal Darlehenssumme { get; set; }

        /// <summary>erste Sondertilgung</summary>
        public decimal Sondertilgung1 { get; set; }

        /// <summary>zweite Sondertilgung</summary>
        public decimal Sondertilgung2 { get; set; }
    }
}
