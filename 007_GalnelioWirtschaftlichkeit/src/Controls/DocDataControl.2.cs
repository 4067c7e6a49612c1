namespace Galnelio.Wirtschaftlichkeit.Controls
{
    public abstract partial class DocDataControl
    {
        /// <summary>
        /// Das Steuerelement hat keine Designerteile; es gibt nichts zu erzeugen.
        /// </summary>
        private void InitializeComponent()
        {
        }
    }
}
