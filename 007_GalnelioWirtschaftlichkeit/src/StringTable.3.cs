/*
 * Holds the text keys of the overview pages and plans as constants, and builds the empty
 * per-language tables. Each constant's value equals its name, so code passes the name and the same
 * text serves as the lookup key. The four InitTable methods each put a new empty Hashtable at the
 * given slot of strings, one per language. GetString turns a number into its decimal text.
 */
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit
{
    public partial class StringTable
    {
        // Text keys of the overview pages and plans.
        public const string CreditListAll = "CreditListAll";
        /// <summary>
        /// Keys are compared as text, so changing a value breaks any lookup registered under the
        /// old text, even if the constant name stays.
        /// </summary>
        public const string OverviewAmortisationFree = "OverviewAmortisationFree";
        public const string OverviewAmortisationFrequency = "OverviewAmortisationFrequency";
        public const string OverviewAnnualIncrease = "OverviewAnnualIncrease";
        public const string OverviewAnnuity = "OverviewAnnuity";
        public const string OverviewConstant = "OverviewConstant";
        public const string OverviewCostConnection = "OverviewCostConnection";
        public const string OverviewCostConstruction = "OverviewCostConstruction";
        public const string OverviewCostCounter = "OverviewCostCounter";
        public const string OverviewCostDeconstruction = "OverviewCostDeconstruction";
        public const string OverviewCostDeconstructionReserve = "OverviewCostDeconstructionReserve";
        public const string OverviewCostGenerator = "OverviewCostGenerator";
        public const string OverviewCostInverter = "OverviewCostInverter";
        public const string OverviewCostResidual = "OverviewCostResidual";
        public const string OverviewCostRest = "OverviewCostRest";
        public const string OverviewCostSubsidy = "OverviewCostSubsidy";
        public const string OverviewCostTotal = "OverviewCostTotal";
        public const string OverviewCosts = "OverviewCosts";
        public const string OverviewCounter = "OverviewCounter";
        public const string OverviewCreditRateTransition = "OverviewCreditRateTransition";
        public const string OverviewDuration = "OverviewDuration";
        public const string OverviewEndYear = "OverviewEndYear";
        /// <summary>
        /// Like every key here this is a const, so its text is copied into calling assemblies at
        /// compile time; changing it needs those rebuilt.
        /// </summary>
        public const string OverviewFinancingPlan = "OverviewFinancingPlan";
        public const string OverviewHalfYearly = "OverviewHalfYearly";
        public const string OverviewIncomeTax = "OverviewIncomeTax";
        public const string OverviewInsurance = "OverviewInsurance";
        public const string OverviewInterest = "OverviewInterest";
        public const string OverviewInvestment = "OverviewInvestment";
        public const string OverviewKeyData = "OverviewKeyData";
        public const string OverviewLoanSum = "OverviewLoanSum";
        public const string OverviewManagement = "OverviewManagement";
        public const string OverviewMonthly = "OverviewMonthly";
        public const string OverviewNoIncomeTaxUsed = "OverviewNoIncomeTaxUsed";
        public const string OverviewOwnCredit = "OverviewOwnCredit";
        public const string OverviewPaidExceptional = "OverviewPaidExceptional";
        public const string OverviewQuarterly = "OverviewQuarterly";
        public const string OverviewRent = "OverviewRent";
        public const string OverviewRepairGeneratorCounter = "OverviewRepairGeneratorCounter";
        public const string OverviewRepairReserve = "OverviewRepairReserve";
        public const string OverviewReserveDurationFunding = "OverviewReserveDurationFunding";
        public const string OverviewRest = "OverviewRest";
        public const string OverviewRunningCosts = "OverviewRunningCosts";
        public const string OverviewRunningCostsPercentageOfInvestment = "OverviewRunningCostsPercentageOfInvestment";
        public const string OverviewService = "OverviewService";
        public const string OverviewTax = "OverviewTax";
        public const string OverviewTechnicPart = "OverviewTechnicPart";
        public const string OverviewTitle = "OverviewTitle";
        public const string OverviewType = "OverviewType";
        public const string OverviewYearly = "OverviewYearly";
        public const string Sum = "Sum";
        public const string UnitCurrency = "UnitCurrency";
        public const string UnitCurrencyPerAnnum = "UnitCurrencyPerAnnum";
        public const string UnitPercent = "UnitPercent";
        public const string UnitPercentPerAnnum = "UnitPercentPerAnnum";
        public const string UnitYear = "UnitYear";
        /// <summary>
        /// Year is the last key in the list; nothing in this file depends on the order of the keys,
        /// so new ones can go anywhere.
        /// </summary>
        public const string Year = "Year";

        // The built-in tables hold no entries of their own, so a key without a registered
        // callback is shown as it is.
        /// <summary>
        /// Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
        /// returned as text.
        /// </summary>
        public static string GetString(int p_Nummer)
        {
            // Uses int.ToString with the current culture, so 42 gives "42" and a negative number
            // is written with that culture's minus sign.
            return p_Nummer.ToString();
        }

        /// <summary>
        /// Replaces whatever table sat at index with a new empty one, so calling it again drops any
        /// entries added since; an index outside strings makes the assignment throw.
        /// </summary>
        private void InitTableDE(int index)
        {
            strings[index] = new Hashtable();
        }

        private void InitTableEN(int index)
        {
            // Same as the German table: an empty Hashtable at index.
            strings[index] = new Hashtable();
        }

        private void InitTableFR(int index)
        {
            // Each language gets its own Hashtable object, so entries added to one slot do not
            // show up in another.
            strings[index] = new Hashtable();
        }

        private void InitTableIT(int index)
        {
            strings[index] = new Hashtable();
        }
    }
}
