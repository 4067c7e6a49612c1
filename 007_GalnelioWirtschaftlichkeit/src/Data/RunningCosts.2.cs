using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Betriebskosten liest. Die Einzelkosten
    /// der detaillierten Angabe sind Wartung (Repair), Überwachung (Service), Zähler (Counter),
    /// Versicherung (Insurance), Pacht (Rent), Verwaltung (Administration) und Sonstiges (Misc).
    /// </summary>
    public partial class RunningCosts
    {
        public RunningCostsType RunningCostsType
        {
            get { return Type; }
            set { Type = value; }
        }

        /// <summary>Betriebskosten in Prozent der Investitionskosten</summary>
        public decimal ProcRunningCosts { get { return Percentage; } }

        /// <summary>jährliche Steigerung in Prozent, allgemein und je Jahr</summary>
        public decimal IncreaseRate { get { return AnnualIncrease; } }
        public Hashtable AnnualIncreases { get { return AnnualIncreaseDetail; } }

        /// <summary>Betriebskosten je Jahr und deren Durchschnitt</summary>
        public Hashtable DetailedRunningCosts { get { return TotalCostsDetail; } }
        public decimal DetailedRunningCostsAverage { get { return TotalDurchschnitt(); } }

        public Hashtable ListRepairReserve { get { return RepairReserveDetail; } }

        public decimal MaintenanceCost { get { return Repair; } }
        public decimal MonitoringCost { get { return Service; } }
        public decimal MeteringCost { get { return Counter; } }
        public decimal InsuranceCost { get { return Insurance; } }
        public decimal RentCost { get { return Rent; } }
        public decimal AdministrationCost { get { return Administration; } }
        public decimal OtherCost { get { return Misc; } }

        public decimal PVMaintenenance { get { return Repair; } }
        public decimal PVInverterMaintenenance { get { return Service; } }
        public decimal PVCircuitInsurance { get { return Counter; } }
        public decimal PVInsurance { get { return Insurance; } }
        public decimal PVInverterInsurance { get { return Rent; } }
        public decimal Nebenkosten { get { return Administration; } }
        public decimal OtherCosts { get { return Misc; } }

        public decimal Wartung { get { return Repair + Service; } }
        public decimal Versicherung { get { return Insurance; } }
        public decimal Zaehlermiete { get { return Counter; } }
        public decimal Pacht { get { return Rent; } }
        public decimal Sonstiges { get { return Administration + Misc; } }

        /// <summary>
        /// Zeitwerte von Wechselrichter und Batterie, die über die Nutzungsdauer anzusetzen sind;
        /// die Betriebskosten kennen keine eigenen.
        /// </summary>
        public decimal ZeitwertWechselrichter { get { return 0; } }
        public decimal ZeitwertBatterie { get { return 0; } }

        // Import: Versicherung, Teilwartung, Gesamtwartung, Vsicherung (Zähler), Stundenpreis
        // (Verwaltung), zusätzliche Kosten und Flächen (Pacht), Preissteigerung.
        public decimal Covering { get { return Insurance; } set { Insurance = value; } }
        public decimal PartCoveringCost { get { return Repair; } set { Repair = value; } }
        public decimal TotalCoveringCost { get { return Service; } set { Service = value; } }
        public decimal CoveringCost { get { return Counter; } set { Counter = value; } }
        public decimal MarketValue { get { return Administration; } set { Administration = value; } }
        public decimal AdditionalCosts { get { return Misc; } set { Misc = value; } }
        public decimal AdditionalSurfaces { get { return Rent; } set { Rent = value; } }
        public decimal PriceIncrease { get { return AnnualIncrease; } set { AnnualIncrease = value; } }

        /// <summary>Inflationsrate aus dem Import</summary>
        public decimal Inflation { get; set; }
    }
}
