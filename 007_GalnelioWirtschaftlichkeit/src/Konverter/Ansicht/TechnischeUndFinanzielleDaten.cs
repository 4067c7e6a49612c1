namespace Galnelio.Wirtschaftlichkeit.Konverter.Ansicht
{
    /// <summary>
    /// Die Zeiträume der Berechnung: Nutzungsdauer (Projektdaten), Abschreibungsdauer (Steuer der
    /// Finanzierung) und der Zeitraum der Einspeisevergütung, den die Seite hier hält (zu Beginn die
    /// Nutzungsdauer, wie die Projektdaten sie für den EEG-Zeitraum vorgeben).
    /// </summary>
    public class TechnischeUndFinanzielleDaten
    {
        private readonly Projekt m_Projekt;

        public TechnischeUndFinanzielleDaten(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            this.EinspeiseverguetungszeitraumInJahren = p_Projekt.SolarCheckBasisdaten.Nutzungsdauer;
        }

        public int Nutzungsdauer
        {
            get { return this.m_Projekt.SolarCheckBasisdaten.Nutzungsdauer; }
            set { this.m_Projekt.SolarCheckBasisdaten.Nutzungsdauer = value; }
        }

        public int AbschreibungInJahren
        {
            get { return this.m_Projekt.getFinanzierung().Steuer.Abschreibungsdauer; }
            set { this.m_Projekt.getFinanzierung().Steuer.Abschreibungsdauer = value; }
        }

        public int EinspeiseverguetungszeitraumInJahren { get; set; }
    }
}
