namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Investitionskosten liest.
    /// </summary>
    public partial class InvestmentCosts
    {
        public InvestmentCostType InvestmentCostType { get { return Type; } }
        public InvestmentCostType InvestmentCostsType { get { return Type; } }

        public decimal TotalCost { get { return Total; } }
        public decimal InvestitionsKostenGesamt { get { return Total; } }

        public decimal PanelCost { get { return Generator; } }
        public decimal InverterCost { get { return Inverter; } }
        public decimal MountingMethodCost { get { return Installation; } }
        /// <summary>Zuschüsse, die abgezogen werden</summary>
        public decimal InspectionCost { get { return Subsidy; } }
        public decimal SetUpCost { get { return Connection; } }
        public decimal InstallationSetuptCost { get { return Counter; } }
        public decimal InsurenceCost { get { return Misc; } }

        public decimal Baukosten { get { return Generator; } }
        public decimal Elektroinstallation { get { return Inverter; } }
        public decimal Lager { get { return Installation; } }
        public decimal Stromzaehler { get { return Counter; } }
        public decimal Planung { get { return Connection; } }
        public decimal Mehrkosten { get { return Misc; } }
        /// <summary>Zuschüsse, die abgezogen werden</summary>
        public decimal Gutachten { get { return Subsidy; } }
    }
}
