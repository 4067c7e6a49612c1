namespace Galnelio.Wirtschaftlichkeit.Konverter.Ansicht
{
    /// <summary>
    /// Die kaufmännischen Daten der Finanzierungsseite: die Investitionssumme (pauschale Gesamtsumme
    /// der Investitionskosten), der Eigenkapitalanteil in Prozent (leer, solange keiner eingegeben
    /// ist) und eine Reduzierung der Investition in Prozent.
    /// </summary>
    public class KaufmaennischeDaten
    {
        private readonly Projekt m_Projekt;

        public KaufmaennischeDaten(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
        }

        public decimal? Investitionssumme
        {
            get { return this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal; }
            set { this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal = value.GetValueOrDefault(); }
        }

        public decimal? EigenkapitalProzent { get; set; }

        public bool ReduzierteInvestition { get; set; }

        public decimal ReduzierungProzent { get; set; }
    }

    /// <summary>
    /// Die Kostenfinanzierung: die Investitionssumme (pauschale Gesamtsumme der Investitionskosten),
    /// ob ein Eigenanteil in Prozent abgezogen wird, und die Fremdfinanzierung.
    /// </summary>
    public class CostFunding
    {
        private readonly Projekt m_Projekt;

        public CostFunding(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            this.Fremdfinanzierung = new Fremdfinanzierung();
        }

        public decimal Investitionssumme
        {
            get { return this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal; }
            set { this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal = value; }
        }

        public bool EigenanteilAbziehen { get; set; }

        public decimal Eigenanteil { get; set; }

        public Fremdfinanzierung Fremdfinanzierung { get; private set; }
    }

    /// <summary>der fremdfinanzierte Anteil in Prozent und ob die Umsatzsteuer aus den Stromerlösen erstattet wird</summary>
    public class Fremdfinanzierung
    {
        public decimal Anteil { get; set; }

        public bool UmsatzsteuerDurchStromerloesErstatten { get; set; }
    }

    /// <summary>
    /// Die Finanzierung der Kreditseite: der Gesamtbetrag der Investitionskosten, ein Disagio in
    /// Prozent (leer, solange keines gilt) und ein Eigenkapitalanteil in Prozent.
    /// </summary>
    public class HntFinanzierung
    {
        private readonly Projekt m_Projekt;

        public HntFinanzierung(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
        }

        public decimal Gesamtbetrag
        {
            get { this.m_Projekt.getFinanzierung(); object p = this.m_Projekt.SolarCheckBasisdaten; return this.m_Projekt.GetGesamtbetragMitZuschuessen(); }
        }

        public decimal? Disagio { get; set; }

        public bool MitEigenkapital { get; set; }

        public decimal Eigenkapitalanteil { get; set; }
    }
}
