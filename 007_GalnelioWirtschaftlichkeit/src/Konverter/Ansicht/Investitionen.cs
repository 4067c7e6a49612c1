namespace Galnelio.Wirtschaftlichkeit.Konverter.Ansicht
{
    /// <summary>
    /// Die Investition eines Wirtschaftlichkeitsprojekts unter den Namen, unter denen die
    /// Wirtschaftlichkeitsseite sie liest und setzt: die Anschaffungskosten sind die pauschale
    /// Gesamtsumme der Investitionskosten der Finanzierung, der Umsatzsteuersatz der Steuersatz der
    /// Finanzierung; Investitionsabzugsbetrag und Zusatzinvestitionen hält die Seite hier.
    /// </summary>
    public class Investitionen
    {
        private readonly Projekt m_Projekt;

        public Investitionen(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            this.Umsatzsteuer = new UmsatzsteuerSatz(p_Projekt);
            this.Zusatzinvestitionen = new Zusatzinvestitionen();
        }

        public decimal Anschaffungskosten
        {
            get { return this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal; }
            set { this.m_Projekt.getFinanzierung().Investitionskosten.GesamtsummePauschal = value; }
        }

        public UmsatzsteuerSatz Umsatzsteuer { get; private set; }

        public bool InvestitionsabzugsbetragGenutzt { get; set; }

        /// <summary>der genutzte Investitionsabzugsbetrag in Prozent der Anschaffungskosten</summary>
        public decimal InvestitionsabzugsbetragProzent { get; set; }

        public Zusatzinvestitionen Zusatzinvestitionen { get; private set; }
    }

    /// <summary>die Zusatzinvestitionen, als Anteil an der Investition in Prozent</summary>
    public class Zusatzinvestitionen
    {
        public decimal ProzentualerAnteil { get; set; }
    }

    /// <summary>der Umsatzsteuersatz der Investition in Prozent (Steuersatz der Steuer der Finanzierung)</summary>
    public class UmsatzsteuerSatz
    {
        private readonly Projekt m_Projekt;

        public UmsatzsteuerSatz(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
        }

        public decimal Satz
        {
            get { return this.m_Projekt.getFinanzierung().Steuer.Steuersatz; }
            set { this.m_Projekt.getFinanzierung().Steuer.Steuersatz = value; }
        }
    }

    /// <summary>die Umsatzsteuer, die zu den Preisen hinzukommt (Finanzierung.UmsatzsteuerZzgl*)</summary>
    public class UmsatzsteuerZzgl
    {
        private readonly Projekt m_Projekt;

        public UmsatzsteuerZzgl(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
        }

        public decimal Prozent
        {
            get { return this.m_Projekt.getFinanzierung().UmsatzsteuerZzgl_Prozent; }
            set { this.m_Projekt.getFinanzierung().UmsatzsteuerZzgl_Prozent = value; }
        }

        public bool Beachten
        {
            get { return this.m_Projekt.getFinanzierung().UmsatzsteuerZzglBeruecksichtigen; }
            set { this.m_Projekt.getFinanzierung().UmsatzsteuerZzglBeruecksichtigen = value; }
        }
    }
}
