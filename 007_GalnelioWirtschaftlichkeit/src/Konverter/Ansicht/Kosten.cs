/*
 * Exposes the plant's costs as properties that read and write straight through to the project.
 * Acquisition maps to the flat total of the financing's investment costs, and maintenance,
 * insurance and other costs map to the project's operating costs. The constructor ensures the
 * operating costs object exists before any property uses it.
 */
namespace Galnelio.Wirtschaftlichkeit.Konverter.Ansicht
{
    /// <summary>
    /// Die Kosten der Anlage unter den Namen, unter denen die Wirtschaftlichkeitsseite sie zeigt:
    /// Anschaffung (pauschale Gesamtsumme der Investitionskosten), Wartung, Versicherung und
    /// Sonstige (Betriebskosten).
    /// </summary>
    public class Kosten
    {
        private readonly Projekt m_Projekt;

        public Kosten(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            // Without this, the maintenance, insurance and other-cost accessors would dereference
            // a null WirtBetriebskosten; an existing object is kept as is.
            if (p_Projekt.WirtBetriebskosten == null) p_Projekt.WirtBetriebskosten = new Betriebskosten();
        }

        public decimal Anschaffung
        {
            get { return this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal; }
            set { this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal = value; }
        }

        public decimal Wartung
        {
            get { return this.m_Projekt.WirtBetriebskosten.Wartung; }
            set { this.m_Projekt.WirtBetriebskosten.Wartung = value; }
        }

        public decimal Versicherung
        {
            get { return this.m_Projekt.WirtBetriebskosten.Versicherung; }
            set { this.m_Projekt.WirtBetriebskosten.Versicherung = value; }
        }

        public decimal Sonstige
        {
            get { return this.m_Projekt.WirtBetriebskosten.Sonstiges; }
            set { this.m_Projekt.WirtBetriebskosten.Sonstiges = value; }
        }
    }
}
