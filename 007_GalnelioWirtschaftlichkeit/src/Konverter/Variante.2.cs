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
    }
}
