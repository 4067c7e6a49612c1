/*
 * Wraps single steps of the project's economics and persistence code as static helpers on Project.
 * Each helper does one of four things: reads or writes one member of an installation,
 * investment-cost, running-cost, tax, financing or credit object; runs one decimal or double
 * operation or conversion; or makes one string, XML, message-box or Hashtable call. Object-typed
 * parameters are cast to the concrete type inside the helper, so results that are themselves
 * objects, such as RunningCosts or Credit, can be passed straight into the next helper. NoInlining
 * asks the runtime to keep each helper as its own call rather than merging its body into callers.
 * The helpers keep no state of their own. Only the two Anlagenzubau setters change shared static
 * state.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Xml;


namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Die Projektdaten eines Solarprojektes
    /// </summary>
    public partial class Project : Document
    {
        /// <summary>
        /// Casts the untyped argument to Installation and returns its Size. A null argument ends in
        /// NullReferenceException and an object of another type ends in InvalidCastException. The
        /// same holds for every object-typed helper below, so a wrong argument fails at once
        /// instead of producing a default value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInstallationSize(object e) {
            return ((Installation)e).Size;
        }

        /// <summary>
        /// Returns the Total that InvestmentCosts itself provides. This helper does no summing of
        /// its own.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsTotal(object e) {
            return ((InvestmentCosts)e).Total;
        }

        /// <summary>
        /// Compares numeric values, so scale is ignored: IsLessOrEqual(2.50m, 2.5m) is true because
        /// the two are equal, and IsLessOrEqual(3m, 2.99m) is false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool IsLessOrEqual(decimal e, decimal n) {
            return e <= n;
        }

        /// <summary>
        /// Decimal multiplication is always checked, so a product beyond the decimal range throws
        /// OverflowException instead of wrapping. Scales add up: Multiply(1.5m, 4m) gives 6.0m,
        /// which compares equal to 6m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal Multiply(decimal e, decimal n) {
            return e * n;
        }

        /// <summary>
        /// Assigning to a member of an unboxed value would not compile, so InvestmentCosts must be
        /// a reference type. The write therefore lands on the passed object itself, and every
        /// holder of that reference sees the new Type. The same reasoning applies to the other
        /// setters in this file.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetInvestmentCostsType(object e, InvestmentCostType value) {
            ((InvestmentCosts)e).Type = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetInvestmentCostsDeconstrReserve(object e, decimal value) {
            ((InvestmentCosts)e).DeconstrReserve = value;
        }

        /// <summary>
        /// Writes Years on the shared InvestmentCosts object. GetInvestmentCostsYears below reads
        /// the same member back, so a value set here is what that getter returns next.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetInvestmentCostsYears(object e, int value) {
            ((InvestmentCosts)e).Years = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetInvestmentCostsYears(object e) {
            return ((InvestmentCosts)e).Years;
        }

        /// <summary>
        /// Reads back the value that SetInvestmentCostsDeconstrReserve stores.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsDeconstrReserve(object e) {
            return ((InvestmentCosts)e).DeconstrReserve;
        }

        /// <summary>
        /// Sets Deconstruction, which is a separate member from DeconstrReserve. Setting one leaves
        /// the other as it was, unless InvestmentCosts links them itself.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetInvestmentCostsDeconstruction(object e, decimal value) {
            ((InvestmentCosts)e).Deconstruction = value;
        }

        /// <summary>
        /// Returns the RunningCosts reference typed as object, with no copy and no conversion. The
        /// RunningCosts getters and setters below take it as their first argument and cast it back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetInstallationRunningCosts(object e) {
            return ((Installation)e).RunningCosts;
        }

        /// <summary>
        /// Starts the RunningCosts setters. Each one writes a single decimal member of the object
        /// obtained via GetInstallationRunningCosts and returns nothing. Because RunningCosts is a
        /// reference type, the change is visible through the Installation that handed it out.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsRepairReserve(object e, decimal value) {
            ((RunningCosts)e).RepairReserve = value;
        }

        /// <summary>
        /// AnnualIncrease is read back by GetRunningCostsAnnualIncrease further down.
        /// AnnualIncreaseDetail is a separate member with its own getter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsAnnualIncrease(object e, decimal value) {
            ((RunningCosts)e).AnnualIncrease = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsRepair(object e, decimal value) {
            ((RunningCosts)e).Repair = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsService(object e, decimal value) {
            ((RunningCosts)e).Service = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsCounter(object e, decimal value) {
            ((RunningCosts)e).Counter = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsInsurance(object e, decimal value) {
            ((RunningCosts)e).Insurance = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsRent(object e, decimal value) {
            ((RunningCosts)e).Rent = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsAdministration(object e, decimal value) {
            ((RunningCosts)e).Administration = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsMisc(object e, decimal value) {
            ((RunningCosts)e).Misc = value;
        }

        /// <summary>
        /// Type holds a RunningCostsType enum value. GetRunningCostsType returns it unchanged, so
        /// callers can branch on the same value they set here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsType(object e, RunningCostsType value) {
            ((RunningCosts)e).Type = value;
        }

        /// <summary>
        /// Percentage is paired with GetRunningCostsPercentage below. The helper passes the decimal
        /// through with no range check, so a value such as 150m is stored as given.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetRunningCostsPercentage(object e, decimal value) {
            ((RunningCosts)e).Percentage = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsPercentage(object e) {
            return ((RunningCosts)e).Percentage;
        }

        /// <summary>
        /// Returned as object. Exception.StackTrace is null for an exception object that was
        /// created but never thrown, so a caller that casts the result to string must allow for
        /// null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetExceptionStackTrace(object e) {
            return ((Exception)e).StackTrace;
        }

        /// <summary>
        /// Returns the exception's Message as object. Callers cast it back to string before
        /// combining it with other text or passing it to ShowMessageBox.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetExceptionMessage(object e) {
            return ((Exception)e).Message;
        }

        /// <summary>
        /// The argument must really be a string[]. An object[] instance fails the cast even if
        /// every element is a string. Null elements are treated as empty strings, so { "a", null,
        /// "b" } gives "ab". A null array makes String.Concat throw ArgumentNullException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object ConcatStrings(object e) {
            return String.Concat((string[])e);
        }

        /// <summary>
        /// Both text and caption are cast to string before MessageBox.Show is called. The call
        /// blocks until the user closes the box and returns the DialogResult of the pressed button,
        /// for example Yes or No when o is YesNo.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DialogResult ShowMessageBox(object e, object n, MessageBoxButtons o, MessageBoxIcon v) {
            return MessageBox.Show((string)e, (string)n, o, v);
        }

        /// <summary>
        /// XmlConvert formats without regard to the current culture, so -1234 becomes "-1234" with
        /// no group separator on any machine. XmlStringToInt turns the text back into the same
        /// number.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object IntToXmlString(int e) {
            return XmlConvert.ToString(e);
        }

        /// <summary>
        /// Writes one complete element, &lt;n&gt;o&lt;/n&gt;, at the writer's current position.
        /// Characters such as &lt; and &amp; in the value are escaped, so the text reads back
        /// unchanged through ReadXmlElementString.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void WriteXmlElementString(object e, object n, object o) {
            ((XmlWriter)e).WriteElementString((string)n, (string)o);
        }

        /// <summary>
        /// Writes only text content, with no element tags, at the writer's current position.
        /// Special characters are escaped the same way as in WriteXmlElementString.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void WriteXmlString(object e, object n) {
            ((XmlWriter)e).WriteString((string)n);
        }

        /// <summary>
        /// Reads a static member of PaymentEeg, so the value belongs to the type, not to this
        /// project. The 2011 getter and the two setters further down work on the same kind of
        /// shared state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static AnlagenZubau GetAnlagenzubau2010() {
            return PaymentEeg.Anlagenzubau2010;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static AnlagenZubau GetAnlagenzubau2011() {
            return PaymentEeg.Anlagenzubau2011;
        }

        /// <summary>
        /// ReadElementString(name) throws XmlException if the current element's name differs from n
        /// or if the element contains child elements. On success it returns the text content and
        /// moves the reader past the end tag, so successive calls must follow the element order in
        /// the file.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object ReadXmlElementString(object e, object n) {
            return ((XmlReader)e).ReadElementString((string)n);
        }

        /// <summary>
        /// Parses without regard to culture, so "25" gives 25. Text with a group separator, such as
        /// "1,000", throws FormatException, and a number outside the int range throws
        /// OverflowException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int XmlStringToInt(object e) {
            return XmlConvert.ToInt32((string)e);
        }

        /// <summary>
        /// Assigns a static member of PaymentEeg. Every other project and every later call to
        /// GetAnlagenzubau2010 in the process sees the new value, not just this Project.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetAnlagenzubau2010(AnlagenZubau value) {
            PaymentEeg.Anlagenzubau2010 = value;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetAnlagenzubau2011(AnlagenZubau value) {
            PaymentEeg.Anlagenzubau2011 = value;
        }

        /// <summary>
        /// XmlReader.Name is the qualified name of the current node, including any prefix, such as
        /// "x:Item". The result is returned as object for the string-based helpers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetXmlReaderName(object e) {
            return ((XmlReader)e).Name;
        }

        /// <summary>
        /// Because n is typed object, the String.Format(string, object) overload is chosen. An
        /// array passed as n fills {0} as one object instead of being spread over {0}, {1}, and so
        /// on. A format that refers to {1} or higher throws FormatException, and a null format
        /// throws ArgumentNullException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object FormatString(object e, object n) {
            return String.Format((string)e, n);
        }

        /// <summary>
        /// A double holds about 15 to 17 significant digits, so the result can differ slightly from
        /// the decimal. For example, 0.1m becomes the nearest binary double to 0.1. Power works on
        /// this double form.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static double DecimalToDouble(decimal e) {
            return (double)e;
        }

        /// <summary>
        /// Math.Pow works in double. For example, Power(1.02, 10) is about 1.21899. A negative base
        /// with a fractional exponent gives NaN, which DoubleToDecimal then rejects.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static double Power(double e, double n) {
            return Math.Pow(e, n);
        }

        /// <summary>
        /// The explicit conversion rounds to at most 15 significant digits. NaN, infinities and
        /// magnitudes beyond the decimal range throw OverflowException. Results of Power should be
        /// finite before they come back here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal DoubleToDecimal(double e) {
            return (decimal)e;
        }

        /// <summary>
        /// Compares by value, so trailing zeros do not matter: AreEqual(1.0m, 1.00m) is true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool AreEqual(decimal e, decimal n) {
            return e == n;
        }

        /// <summary>
        /// e is a copy of the caller's decimal, so the decrement changes only the local value. The
        /// caller sees only the return value: Decrement(5.5m) gives 4.5m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal Decrement(decimal e) {
            return --e;
        }

        /// <summary>
        /// Checked like every decimal operation: a sum beyond the decimal range throws
        /// OverflowException. For example, Add(2.50m, 1m) gives 3.50m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal Add(decimal e, decimal n) {
            return e + n;
        }

        /// <summary>
        /// Duration is an int. GetInstallationDuration and SetInstallationDuration read and write
        /// the same member on the shared Installation object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetInstallationDuration(object e) {
            return ((Installation)e).Duration;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void SetInstallationDuration(object e, int value) {
            ((Installation)e).Duration = value;
        }

        /// <summary>
        /// Every int value fits into a decimal exactly, so this conversion never rounds or throws.
        /// For example, 20 becomes 20m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal IntToDecimal(int e) {
            return (decimal)e;
        }

        /// <summary>
        /// Returns the detail object as object, unchanged. Its concrete type is decided by
        /// RunningCosts, and the caller casts it as needed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetRunningCostsAnnualIncreaseDetail(object e) {
            return ((RunningCosts)e).AnnualIncreaseDetail;
        }

        /// <summary>
        /// A Hashtable key cannot be null, so passing a null n throws ArgumentNullException.
        /// Checking with this helper before GetHashtableItem tells a missing key apart from a key
        /// that is stored with a null value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool HashtableContainsKey(object e, object n) {
            return ((Hashtable)e).ContainsKey(n);
        }

        /// <summary>
        /// The Hashtable indexer returns null for a key that is not present instead of throwing. A
        /// null result alone therefore cannot show whether the key exists.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetHashtableItem(object e, object n) {
            return ((Hashtable)e)[n];
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsAnnualIncrease(object e) {
            return ((RunningCosts)e).AnnualIncrease;
        }

        /// <summary>
        /// Returns the RunningCostsType enum value that SetRunningCostsType stores.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static RunningCostsType GetRunningCostsType(object e) {
            return ((RunningCosts)e).Type;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetRunningCostsTotalCostsDetail(object e) {
            return ((RunningCosts)e).TotalCostsDetail;
        }

        /// <summary>
        /// Count is the number of key/value pairs. An empty table gives 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetHashtableCount(object e) {
            return ((Hashtable)e).Count;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsRepair(object e) {
            return ((RunningCosts)e).Repair;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsService(object e) {
            return ((RunningCosts)e).Service;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsCounter(object e) {
            return ((RunningCosts)e).Counter;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsAdministration(object e) {
            return ((RunningCosts)e).Administration;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsMisc(object e) {
            return ((RunningCosts)e).Misc;
        }

        /// <summary>
        /// HasVAT is a flag that the Tax object keeps apart from the VAT rate that GetTaxVAT
        /// returns. Callers read the two separately.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetTaxHasVAT(object e) {
            return ((Tax)e).HasVAT;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetTaxVAT(object e) {
            return ((Tax)e).VAT;
        }

        /// <summary>
        /// Passes netPrice and vat unchanged and in the same order to GrossPrice, and returns its
        /// result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal CalculateGrossPrice(decimal netPrice, decimal vat) {
            return GrossPrice(netPrice, vat);
        }

        /// <summary>
        /// Reads the Financing flag. The matching rate, UmsatzsteuerZzgl_Prozent, is read by the
        /// next helper; the property name keeps its underscore.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetFinancingUmsatzsteuerZzglBeruecksichtigen(object e) {
            return ((Financing)e).UmsatzsteuerZzglBeruecksichtigen;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetFinancingUmsatzsteuerZzglProzent(object e) {
            return ((Financing)e).UmsatzsteuerZzgl_Prozent;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsInsurance(object e) {
            return ((RunningCosts)e).Insurance;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsRent(object e) {
            return ((RunningCosts)e).Rent;
        }

        /// <summary>
        /// Unlike the property getters around it, this calls the TotalDurchschnitt method on
        /// RunningCosts each time, so the value is whatever that method returns at the moment of
        /// the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsTotalDurchschnitt(object e) {
            return ((RunningCosts)e).TotalDurchschnitt();
        }

        /// <summary>
        /// Checked subtraction: it throws OverflowException beyond the decimal range. For example,
        /// Subtract(10m, 12.5m) gives -2.5m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal Subtract(decimal e, decimal n) {
            return e - n;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetTaxHasTax(object e) {
            return ((Tax)e).HasTax;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetRunningCostsRepairReserve(object e) {
            return ((RunningCosts)e).RepairReserve;
        }

        /// <summary>
        /// The logical inverse of AreEqual: AreNotEqual(1.0m, 1.00m) is false because the two
        /// values are equal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool AreNotEqual(decimal e, decimal n) {
            return e != n;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetRunningCostsRepairReserveDetail(object e) {
            return ((RunningCosts)e).RepairReserveDetail;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetInstallationProfitDetail(object e) {
            return ((Installation)e).ProfitDetail;
        }

        /// <summary>
        /// For a Hashtable, Contains and ContainsKey both test for a key, not a value. Both throw
        /// ArgumentNullException for a null key.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool HashtableContains(object e, object n) {
            return ((Hashtable)e).Contains(n);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInstallationProfit(object e) {
            return ((Installation)e).Profit;
        }

        /// <summary>
        /// Returns the ArtLeistungsminderungTyp enum value of the Installation unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static ArtLeistungsminderungTyp GetInstallationArtLeistungsminderung(object e) {
            return ((Installation)e).ArtLeistungsminderung;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetInstallationPowerLossDetail(object e) {
            return ((Installation)e).PowerLossDetail;
        }

        /// <summary>
        /// Math.Max on decimals. With a floor of 0m it clamps negative values: Maximum(-3m, 0m)
        /// gives 0m, while Maximum(4.2m, 0m) gives 4.2m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal Maximum(decimal e, decimal n) {
            return Math.Max(e, n);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetInstallationPaymentDetail(object e) {
            return ((Installation)e).PaymentDetail;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetInstallationPaymentAfterEegDetails(object e) {
            return ((Installation)e).PaymentAfterEegDetails;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInstallationPaymentAfterEeg(object e) {
            return ((Installation)e).PaymentAfterEeg;
        }

        /// <summary>
        /// Returns the InvestmentCostType that SetInvestmentCostsType stores.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static InvestmentCostType GetInvestmentCostsType(object e) {
            return ((InvestmentCosts)e).Type;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsGenerator(object e) {
            return ((InvestmentCosts)e).Generator;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsInverter(object e) {
            return ((InvestmentCosts)e).Inverter;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsConnection(object e) {
            return ((InvestmentCosts)e).Connection;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsCounter(object e) {
            return ((InvestmentCosts)e).Counter;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsInstallation(object e) {
            return ((InvestmentCosts)e).Installation;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsMisc(object e) {
            return ((InvestmentCosts)e).Misc;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsSubsidy(object e) {
            return ((InvestmentCosts)e).Subsidy;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsResidual(object e) {
            return ((InvestmentCosts)e).Residual;
        }

        /// <summary>
        /// WithReserve is a flag on InvestmentCosts, read separately from the DeconstrReserve
        /// amount.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetInvestmentCostsWithReserve(object e) {
            return ((InvestmentCosts)e).WithReserve;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetInvestmentCostsDeconstruction(object e) {
            return ((InvestmentCosts)e).Deconstruction;
        }

        /// <summary>
        /// The decimal range is symmetric, so negation cannot overflow. For example, Negate(12.5m)
        /// gives -12.5m.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal Negate(decimal e) {
            return -e;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetTaxDepreciationDuration(object e) {
            return ((Tax)e).DepreciationDuration;
        }

        /// <summary>
        /// Returns the DepreciationType enum value of the Tax object unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DepreciationType GetTaxDepreciationType(object e) {
            return ((Tax)e).DepreciationType;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetTaxDepreciation(object e) {
            return ((Tax)e).Depreciation;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetTaxSpecialDepreciation(object e) {
            return ((Tax)e).SpecialDepreciation;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetTaxSpecDeprPer(object e) {
            return ((Tax)e).SpecDeprPer;
        }

        /// <summary>
        /// Forwards num unchanged to Tax.GetSpecDeprDivision and returns its result. This helper
        /// does no range check of its own.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetTaxSpecDeprDivision(object e, int num) {
            return ((Tax)e).GetSpecDeprDivision(num);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetEigenstromnutzungDirektverbrauch(object e) {
            return ((Eigenstromnutzung)e).Direktverbrauch;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetFinancingSolvency(object e) {
            return ((Financing)e).Solvency;
        }

        /// <summary>
        /// Forwards num to Financing.GetCredit and returns the credit as object. The Credit helpers
        /// below take that object and cast it back. GetFinancingCreditCount gives the number of
        /// credits the Financing reports.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetFinancingCredit(object e, int num) {
            return ((Financing)e).GetCredit(num);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetCreditAmount(object e) {
            return ((Credit)e).Amount;
        }

        /// <summary>
        /// Condition and Variant come back as objects. The CreditCondition and CreditVariant
        /// helpers further down cast them to those types, so a Condition must not be passed to a
        /// CreditVariant helper or the reverse.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetCreditCondition(object e) {
            return ((Credit)e).Condition;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetFinancingCreditCount(object e) {
            return ((Financing)e).CreditCount;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetCreditVariant(object e) {
            return ((Credit)e).Variant;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static CreditConditionTyp GetCreditConditionTyp(object e) {
            return ((CreditCondition)e).ConditionTyp;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetCreditConditionName(object e) {
            return ((CreditCondition)e).Name;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object GetCreditVariantName(object e) {
            return ((CreditVariant)e).Name;
        }

        /// <summary>
        /// Each argument is cast to string first, so a non-string argument throws
        /// InvalidCastException. Null arguments count as empty: ("a", null, "b", "c") gives "abc".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object ConcatFourStrings(object e, object n, object o, object v) {
            return String.Concat((string)e, (string)n, (string)o, (string)v);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool GetCreditConditionHasInterestInc(object e) {
            return ((CreditCondition)e).HasInterestInc;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetCreditVariantInterestBinding(object e) {
            return ((CreditVariant)e).InterestBinding;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetCreditVariantInterest(object e) {
            return ((CreditVariant)e).Interest;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetCreditConditionInterestInc(object e) {
            return ((CreditCondition)e).InterestInc;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetCreditYear(object e) {
            return ((Credit)e).Year;
        }

        /// <summary>
        /// Forwards year and MonthBegin unchanged to Credit.GetBausparer and returns its result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetCreditBausparer(object e, int year, int MonthBegin) {
            return ((Credit)e).GetBausparer(year, MonthBegin);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static AmortisationMethod GetCreditConditionAmortisationMethod(object e) {
            return ((CreditCondition)e).AmortisationMethod;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetCreditVariantPeriod(object e) {
            return ((CreditVariant)e).Period;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal GetCreditConditionAmortisationFreq(object e) {
            return ((CreditCondition)e).AmortisationFreq;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int GetCreditVariantPeriodAmortisationFree(object e) {
            return ((CreditVariant)e).PeriodAmortisationFree;
        }

        /// <summary>
        /// Passes z and n unchanged and in the same order to Annuity, and returns its result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static decimal CalculateAnnuity(decimal z, decimal n) {
            return Annuity(z, n);
        }
    }
}
