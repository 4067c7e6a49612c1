using Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace Galnelio.Wirtschaftlichkeit.Konverter.Ansicht
{
    /// <summary>
    /// Die Grundlage der Abschreibung, wie die Wirtschaftlichkeitsseite sie liest: die
    /// Investitionskosten (pauschale Gesamtsumme), ob und mit welchem Satz Umsatzsteuer hinzukommt
    /// (Finanzierung.UmsatzsteuerZzgl*) und ob die Abschreibung in Prozent angegeben wird.
    /// </summary>
    public class SteuerBasis
    {
        private readonly Projekt m_Projekt;

        public SteuerBasis(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            this.AbschreibungInProzent = JaNeinTyp.Nein;
        }

        public decimal Investitionskosten
        {
            get { return this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal; }
        }

        public bool MitMehrwertsteuer
        {
            get { return this.m_Projekt.getFinanzierung().UmsatzsteuerZzglBeruecksichtigen; }
        }

        public decimal Mehrwertsteuersatz
        {
            get { return this.m_Projekt.getFinanzierung().UmsatzsteuerZzgl_Prozent; }
        }

        public JaNeinTyp AbschreibungInProzent { get; set; }
    }
}
