using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Steuerdaten liest.
    /// </summary>
    public partial class Tax
    {
        public CustomerType CustomerTyp { get { return CustomerType; } }

        /// <summary>Ertragsteuern werden berechnet</summary>
        public bool EnableTax { get { return HasTax; } }

        /// <summary>Abschreibungsdauer in Jahren</summary>
        public int PlanYears { get { return DepreciationDuration; } }

        /// <summary>Satz der degressiven Abschreibung in Prozent</summary>
        public decimal DepreciationRate { get { return Depreciation; } }

        /// <summary>Sonderabschreibung in Prozent der Investitionskosten, wenn gewählt</summary>
        public decimal SpecialDepreciationRate { get { return SpecialDepreciation ? SpecDeprPer : 0; } }

        /// <summary>Anteil der Sonderabschreibung im Jahr (0 bis 4) in Prozent</summary>
        public decimal SpecialDepreciationYear(int num)
        {
            return GetSpecDeprDivision(num);
        }

        public decimal TaxIncomePer { get { return IncomeTax; } }
        public Hashtable TaxIncomePers { get { return IncomeTaxDetail; } }

        /// <summary>Steuermesszahl der Gewerbesteuer in Prozent</summary>
        public decimal TaxIncomeBusinessPer { get { return BusinessTax; } }
        /// <summary>Hebesatz der Gemeinde in Prozent</summary>
        public decimal TaxTermBusiness { get { return BusinessTax2; } }

        /// <summary>Der Betreiber ist zum Vorsteuerabzug berechtigt</summary>
        public bool InputTaxDeduction { get { return HasVAT; } }
        public bool Vorsteuerabzug { get { return HasVAT; } }
        public bool IsEligible { get { return HasVAT; } }
        public bool HasVatPayment { get { return HasVAT; } }

        public decimal UStSatz { get { return VAT; } }
        public decimal Ust { get { return VAT; } }
        public decimal VatPayment { get { return VAT; } }

        /// <summary>Faktor vom Netto- zum Bruttobetrag</summary>
        public decimal TaxFactor { get { return 1 + VAT / 100; } }
        public decimal NetGrossFactor { get { return TaxFactor; } }

        /// <summary>
        /// Umsatzsteuer auf die einzeln angegebenen Betriebskosten, die ohne Vorsteuerabzug
        /// zu den Kosten zählt.
        /// </summary>
        public decimal GetVATCosts()
        {
            Project project = Doc as Project;
            if (project == null || project.Installation == null)
            {
                return 0;
            }
            RunningCosts costs = project.Installation.RunningCosts;
            decimal sum = costs.Repair + costs.Service + costs.Counter + costs.Insurance + costs.Rent + costs.Administration + costs.Misc;
            return sum * VAT / 100;
        }
    }
}
