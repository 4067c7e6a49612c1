namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Variante
    {
        /// <summary>Die Variante hat keine Designerteile; es gibt nichts zu erzeugen.</summary>
        private void InitializeComponent()
        {
        }
    }
}
