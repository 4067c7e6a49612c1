using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Finanzierung liest.
    /// </summary>
    public partial class Financing
    {
        /// <summary>Kredit mit der Nummer, ohne Kredit null</summary>
        public Credit this[int num]
        {
            get { return GetCredit(num); }
        }

        public int Count { get { return CreditCount; } }
        public ArrayList Credits { get { return credits; } }

        /// <summary>Es gibt Kredite</summary>
        public bool Financed { get { return CreditCount > 0; } }
        public bool EnableFinancing { get { return Financed; } }

        /// <summary>
        /// Faktor, um den die Finanzierung die Kosten erhöht; die Finanzierung kennt keine
        /// eigenen Aufschläge.
        /// </summary>
        public decimal FinancingCostFactor { get { return 1; } }
        public decimal FinancingFactor { get { return FinancingCostFactor; } }

        /// <summary>zusätzlich aufzubringende Mittel</summary>
        public decimal CreditAmount { get { return Solvency; } }

        /// <summary>Habenzins in Prozent, allgemein und je Jahr</summary>
        public decimal CreditInterestRate { get { return CreditInterest; } }
        public Hashtable CreditInterestRates { get { return CreditInterestDetail; } }

        /// <summary>Kalkulationszins in Prozent, allgemein und je Jahr</summary>
        public decimal DebitInterestRate { get { return Interest; } }
        public Hashtable DebitInterestRates { get { return InterestDetail; } }
        public decimal Zinssatz { get { return Interest; } }

        /// <summary>Solar-Contracting wird nicht angeboten</summary>
        public bool HasSolarContracting { get { return false; } }

        public decimal SolarContractedServicesGetCost()
        {
            return 0;
        }
    }
}
