/*
 * Holds constant element names for the project's XML format, grouped by area: running costs, tax
 * data, yearly feed-in payment rates and financing. Strings also passes text keys to the language
 * tables. Each value is the constant's own name without any SCHEMA_ or tag_ prefix or XML suffix.
 * XML element names are case sensitive, so the exact spelling of every value, including case and
 * underscores, is what has to match.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>Elementnamen der Betriebskosten im Projektformat</summary>
    internal static class XmlDefDAO
    {
        /// <summary>
        /// Running cost names are all upper case, unlike the camel case tax names in Constants
        /// below.
        /// </summary>
        public const string SCHEMA_ADMINISTRATION = "ADMINISTRATION";
        public const string SCHEMA_ANNUALINCREASE = "ANNUALINCREASE";
        public const string SCHEMA_ANNUALINCREASE_DETAIL = "ANNUALINCREASE_DETAIL";
        public const string SCHEMA_COUNTER = "COUNTER";
        public const string SCHEMA_INSURANCE = "INSURANCE";
        public const string SCHEMA_MISC = "MISC";
        public const string SCHEMA_PERCENTAGE = "PERCENTAGE";
        public const string SCHEMA_RENT = "RENT";
        public const string SCHEMA_REPAIR = "REPAIR";
        /// <summary>
        /// REPAIRRESERVE and RESERVE are two separate names; one is not a prefix form of the other.
        /// </summary>
        public const string SCHEMA_REPAIRRESERVE = "REPAIRRESERVE";
        public const string SCHEMA_RESERVE = "RESERVE";
        public const string SCHEMA_RUNNINGCOSTS_TYPE = "RUNNINGCOSTS_TYPE";
        public const string SCHEMA_SERVICE = "SERVICE";
        public const string SCHEMA_SOLAR23YEARS = "SOLAR23YEARS";
        public const string SCHEMA_TOTALCOST = "TOTALCOST";
    }

    /// <summary>Elementnamen der Steuerdaten im Projektformat</summary>
    internal static class Constants
    {
        /// <summary>
        /// Tax names are camel case; businessTax and businessTax2 are distinct elements.
        /// </summary>
        public const string tag_businessTax = "businessTax";
        public const string tag_businessTax2 = "businessTax2";
        public const string tag_customerType = "customerType";
        public const string tag_depreciation = "depreciation";
        public const string tag_depreciationDuration = "depreciationDuration";
        public const string tag_depreciationType = "depreciationType";
        public const string tag_div = "div";
        public const string tag_hasTax = "hasTax";
        public const string tag_hasVAT = "hasVAT";
        public const string tag_incomeTax = "incomeTax";
        public const string tag_incomeTaxDetail = "incomeTaxDetail";
        public const string tag_specDepr = "specDepr";
        public const string tag_specDeprDiv = "specDeprDiv";
        public const string tag_specialTax = "specialTax";
        public const string tag_taxAllowance = "taxAllowance";
        public const string tag_vat = "vat";
    }

    /// <summary>Elementnamen der Vergütungssätze eines Jahres</summary>
    internal static class Tokens
    {
        /// <summary>
        /// The April2012 names carry that date inside the string itself, so they are element names
        /// separate from the older size bands such as PaymentUnder30 and PaymentOver100.
        /// </summary>
        public const string Payment1000Until10000_April2012 = "Payment1000Until10000_April2012";
        public const string Payment10Until1000_April2012 = "Payment10Until1000_April2012";
        public const string Payment10Until40_April2012 = "Payment10Until40_April2012";
        public const string Payment30Until100 = "Payment30Until100";
        public const string PaymentBase = "PaymentBase";
        public const string PaymentEigenstromverbrauch = "PaymentEigenstromverbrauch";
        public const string PaymentFacade = "PaymentFacade";
        public const string PaymentOver100 = "PaymentOver100";
        public const string PaymentOver1000 = "PaymentOver1000";
        public const string PaymentOver10000_April2012 = "PaymentOver10000_April2012";
        public const string PaymentUnder10_April2012 = "PaymentUnder10_April2012";
        public const string PaymentUnder30 = "PaymentUnder30";
        /// <summary>
        /// UnknownTag is an ordinary name string like the others; nothing in this class gives it a
        /// special meaning.
        /// </summary>
        public const string UnknownTag = "UnknownTag";
    }

    /// <summary>Elementnamen der Finanzierung und Textschlüssel</summary>
    internal static class Strings
    {
        /// <summary>
        /// The financing names drop the XML suffix of the constant, e.g. FinancingCreditXML is
        /// "FinancingCredit".
        /// </summary>
        public const string FinancingCreditInterestDetailXML = "FinancingCreditInterestDetail";
        public const string FinancingCreditInterestXML = "FinancingCreditInterest";
        public const string FinancingCreditXML = "FinancingCredit";
        public const string FinancingHasCreditInterestXML = "FinancingHasCreditInterest";
        public const string FinancingInterestDetailXML = "FinancingInterestDetail";
        public const string FinancingInterestXML = "FinancingInterest";
        public const string FinancingSolvencyXML = "FinancingSolvency";
        public const string FinancingTuraServiceLevelNumberXML = "FinancingTuraServiceLevelNumber";
        public const string FinancingTuraServiceLevelXML = "FinancingTuraServiceLevel";
        /// <summary>
        /// These two names mix German words and keep the underscore before Prozent exactly as
        /// written.
        /// </summary>
        public const string FinancingUmsatzsteuerZzglBeruecksichtigenXML = "FinancingUmsatzsteuerZzglBeruecksichtigen";
        public const string FinancingUmsatzsteuerZzgl_ProzentXML = "FinancingUmsatzsteuerZzgl_Prozent";
        /// <summary>
        /// DIAGRAM sits with the financing names but carries no Financing prefix.
        /// </summary>
        public const string DIAGRAM = "DIAGRAM";

        /// <summary>Text zum Schlüssel in der eingestellten Sprache</summary>
        public static string GetString(string p_Key)
        {
            // GetString and GetStringValue both pass the key unchanged to StringTable.GetString,
            // so they return the same text for the same key.
            return StringTable.GetString(p_Key);
        }

        /// <summary>Text zum Schlüssel in der eingestellten Sprache</summary>
        public static string GetStringValue(string p_Key)
        {
            return StringTable.GetString(p_Key);
        }
    }
}
