/*
 * Enums without explicit values, so each member's number is its position, counted from 0.
 * Inserting or reordering members changes the numbers of all members after that point. Some enums,
 * such as AddressType and CustomerType, have identical members but remain separate types.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// IsInselanlage tests for the last member only.
    /// </summary>
    public enum InstallationType
    {
        RoofInstallation,
        Facade,
        ClearanceSurface,
        Soundproofing,
        FreiflaecheAckerflaeche,
        FreiflaecheKonversionsflaeche,
        FreiflaecheSonstige,
        Aufdach_April2012,
        Dachintegriert_April2012,
        Fassade_April2012,
        FreiflaecheAckerflaeche_April2012,
        FreiflaecheKonversionsflaeche_April2012,
        FreiflaecheFreiflaeche_April2012,
        FreiflaecheSonstige_April2012,
        RoofInstallation_September2014,
        NichtBewohntenFlaechen_September2014,
        Inselanlagen_September2014
    }

    public enum AnlagenTyp
    {
        Mindesverguetung,
        bis30kWp,
        bis100kWp,
        bis1000kWp,
        Groesser1000kWp,
        bis10kWp_April2012,
        bis40kWp_April2012,
        bis1000kWp_April2012,
        bis10000kWp_April2012,
        Groesser10000kWp_April2012,
        Fasade,
        Ackerflaeche,
        Konversionsflaeche,
        Sonstiges
    }

    public enum PaymentEegRestrictionAfter2009
    {
        None,
        PaymentEeg2009Under1000MW,
        PaymentEeg2009Between1000MWand1500MW,
        PaymentEeg2009Overl1500MW,
        PaymentEeg2010Under1100MW,
        PaymentEeg2010Between1100MWand1700MW,
        PaymentEeg2010Over1700MW,
        PaymentEeg2011Under1200MW,
        PaymentEeg2011Between1200MWand1900MW,
        PaymentEeg2011Over1900MW
    }

    public enum AnlagenZubau
    {
        bis6500MW
    }

    public enum DurationType
    {
        EegDuration,
        Years
    }

    public enum DepreciationType
    {
        Linear,
        Declining
    }

    public enum CustomerType
    {
        Person,
        Company
    }

    /// <summary>
    /// Same members and numbers as CustomerType, but a value must be cast to pass between the two.
    /// </summary>
    public enum AddressType
    {
        Person,
        Company
    }

    public enum Sex
    {
        Male,
        Female
    }

    /// <summary>
    /// Credit.ConditionTyp reports Kredit when a credit has no condition; CreditCondition.Method
    /// folds every type but Bausparer into Standard.
    /// </summary>
    public enum CreditConditionTyp
    {
        Standard,
        Kredit,
        Annuitaet,
        Leasing,
        Bausparer
    }

    public enum AmortisationMethod
    {
        Annuity,
        Retainage
    }

    public enum InterestType
    {
        Credit,
        Debit,
        Account,
        Dept
    }

    public enum InvestmentCostType
    {
        Total,
        Detailed,
        PartialInvestmentCosts,
        INV_COMPONENTS
    }

    public enum RunningCostsType
    {
        /// <summary>
        /// None is 0 and therefore the default of an unset field.
        /// </summary>
        None,
        Percentage,
        Detailed,
        Total,
        PartialRunningCosts,
        RUN_FIXED
    }

    public enum ArtLeistungsminderungTyp
    {
        keine,
        gesamt,
        perAnno
    }

    public enum CheckFaultType
    {
        ERROR,
        WARNING
    }

    /// <summary>
    /// Ja is 0 and Nein is 1, so default(EnumJaNein) is Ja.
    /// </summary>
    public enum EnumJaNein
    {
        Ja,
        Nein
    }

    public enum EnumKosten
    {
        /// <summary>
        /// brutto is 0, the default; a brutto grid price makes Steuerbefreit report Ja.
        /// </summary>
        brutto,
        netto
    }
}
