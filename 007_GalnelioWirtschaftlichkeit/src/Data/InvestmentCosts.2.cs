/*
 * Exposes the stored investment cost members (Type, Total, Generator, Inverter, Installation,
 * Counter, Connection, Misc, Subsidy) under further property names, so several names return the
 * same stored value. Only InvestmentCostType and the import prices write back. The three inverter
 * replacement properties are the only ones with storage of their own.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Investitionskosten liest.
    /// </summary>
    public partial class InvestmentCosts
    {
        /// <summary>
        /// Read-write, while InvestmentCostsType below only reads the same Type value.
        /// </summary>
        public InvestmentCostType InvestmentCostType
        {
            get { return Type; }
            set { Type = value; }
        }
        public InvestmentCostType InvestmentCostsType { get { return Type; } }

        /// <summary>
        /// TotalCost and InvestitionsKostenGesamt both read Total, which TotalPrice also writes, so
        /// an imported total changes what both report.
        /// </summary>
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

        /// <summary>
        /// The German names map onto the same members as the English names above, e.g. Baukosten
        /// and PanelCost both return Generator.
        /// </summary>
        public decimal Baukosten { get { return Generator; } }
        public decimal Elektroinstallation { get { return Inverter; } }
        public decimal Lager { get { return Installation; } }
        public decimal Stromzaehler { get { return Counter; } }
        public decimal Planung { get { return Connection; } }
        public decimal Mehrkosten { get { return Misc; } }
        /// <summary>Zuschüsse, die abgezogen werden</summary>
        public decimal Gutachten { get { return Subsidy; } }

        // Import: Module, Wechselrichter, Montage, Installationskosten, Verlegung, Sonstiges, Gesamt.
        public decimal ModulePrice { get { return Generator; } set { Generator = value; } }
        /// <summary>
        /// The import setters write the members that the read-only names return, e.g. setting
        /// InverterPrice to 1200 makes InverterCost and Elektroinstallation both return 1200.
        /// </summary>
        public decimal InverterPrice { get { return Inverter; } set { Inverter = value; } }
        public decimal UnmountPrice { get { return Installation; } set { Installation = value; } }
        public decimal ProcessPrice { get { return Counter; } set { Counter = value; } }
        public decimal LayingPrice { get { return Connection; } set { Connection = value; } }
        public decimal OtherPrice { get { return Misc; } set { Misc = value; } }
        public decimal TotalPrice { get { return Total; } set { Total = value; } }

        /// <summary>Wechselrichtertausch: Aufschlag in Prozent, Abstand in Jahren, Preis</summary>
        public decimal InvertersPercentage { get; set; }
        /// <summary>
        /// Auto-properties that hold their own values, independent of the cost members above.
        /// </summary>
        public int InvertersYear { get; set; }
        public decimal InvertersCosts { get; set; }
    }
}
