/*
 * Values the electricity a project consumes itself. Per year, a direct-consumption percentage is
 * applied to production and priced at the payment plus a surcharge. A per-kWh self-use
 * remuneration depends on commissioning date, installed power and self-consumed share. The yearly
 * income also builds a running account with interest and tax, which is discounted to a capital
 * value. The account is cached in the shared array accountBalanceDirektverbrauch. It is filled
 * lazily by the first balance request and is not rebuilt by any code here once it exists.
 */
using System;
using System.Linq;
using System.IO;
using Galnelio;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project : Document
    {
        #region Anteil der Entnahme der gesamten Produktion in returned year
        /// <summary>
        /// Returns 0 outside years 1..LastYear or when self-consumption is off. Otherwise the
        /// direct-consumption percent times production times (payment plus surcharge). Example:
        /// quota 40, production 5000, payment 0.20, surcharge 0.05 gives 0.4*5000*0.25 = 500.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal EntnahmeStromBewertet(int year)
        {
            decimal entnahmeStrom = 0;
            decimal vergSumZuschlagEEGUmlageEigenstrom = 0;
            if (year <= 0 ||
                year > LastYear)
                return 0;
            if (this.Eigenstromnutzung == null ||
                this.Eigenstromnutzung.ReadToDoSelbstverbrauch() == false)
                return 0;
            vergSumZuschlagEEGUmlageEigenstrom = 
				this.get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(year);
            entnahmeStrom = ((this.DirektverbauchsQuote(year) /100)*this.Production(year)) *
                            (this.Payment(year) + vergSumZuschlagEEGUmlageEigenstrom);
            // Motivation key 0 adds VAT on top, with tax.Ust as a percentage; with Ust 19, 500
            // becomes 500 + 5*19 = 595.
            if ((int)this.Eigenstromnutzung.SelbstverbrauchsMotivation_Key == 0)
            {
                entnahmeStrom = entnahmeStrom + entnahmeStrom / 100 * tax.Ust;
            }
            return entnahmeStrom;
        }


        /// <summary>
        /// The year only affects Payment and the surcharge. The subtracted self-use remuneration
        /// depends on the installation data, not on the year.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private decimal UStBemessungsanteil(int year)
        {
            decimal vergSumZuschlagEEGUmlageEigenstrom =
				this.get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(year);
            return (this.Payment(year) + vergSumZuschlagEEGUmlageEigenstrom) -
                this.VerguetungFuerEigennutzungProkWh();
        }
        #endregion
        #region Verguetung pro kWh wenn der Strom selber verbraucht wird.
        /// <summary>
        /// The result depends only on commissioning year and month, installed power and the
        /// self-consumed share. Any commissioning year other than 2009 to 2012 yields 0. Each rate
        /// comes from BerechneVerguetung over three figures and is floored at zero by Math.Max.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal VerguetungFuerEigennutzungProkWh()
        {
            int inbetriebnahmeJahr = this.installation.InbetriebnahmeJahr;
            int inbetriebnahmeMonat = this.installation.Inbetriebnahme;
            decimal vergBis30 = 0;
            decimal vergUeber30 = 0;

            switch (inbetriebnahmeJahr)
            {
                case 2009:
                    // 2009 uses one flat rate, only for installed power up to 30; larger
                    // installations get 0.
                    if (this.installation.InstallationPower <= 30)
                    {
                        return 0.2501M;
                    }
                    return 0;

                // 2010 has three rate sets: months 1 to 6, months 7 to 9, and months 10 to 12.
                case 2010:
                    if (inbetriebnahmeMonat <= 6)
                    {
                        if (this.installation.InstallationPower <= 30)
                        {
                            return 0.2276M;
                        }
                        return 0;
                    }
                    if (inbetriebnahmeMonat < 10)
                    {
                        if (this.installation.InstallationPower > 500)
                        {
                            return 0;
                        }
                        vergBis30 = Math.Max(BerechneVerguetung(0.1767M, 0.1601M, 0.1427M, 0M), 0M);
                        // A share of 30 or less returns the first rate alone, so the blended
                        // division below only runs with a share above 30 and never divides by
                        // zero.
                        if (this.Eigenstromnutzung.ReadShareConsumedSelf() <= 30)
                        {
                            return vergBis30;
                        }
                        // Above 30 the two rates are blended by share. Example: share 50,
                        // vergBis30 0.10, vergUeber30 0.16 gives (30*0.10 + 20*0.16)/50 = 0.124.
                        vergUeber30 = Math.Max(0M, BerechneVerguetung(0.2205M, 0.2039M, 0.1865M, 0M));
                    }
                    else
                    {
                        if (this.installation.InstallationPower > 500)
                        {
                            return 0;
                        }
                        vergBis30 = Math.Max(BerechneVerguetung(0.1665M, 0.1504M, 0.1335M, 0M), 0M);
                        if (this.Eigenstromnutzung.ReadShareConsumedSelf() <= 30)
                        {
                            return vergBis30;
                        }
                        vergUeber30 = Math.Max(0M, BerechneVerguetung(0.2103M, 0.1942M, 0.1773M, 0M));
                    }
                    break;

                case 2011:
                    // From 2011 on, installations above 500 get no remuneration, as in the later
                    // 2010 months.
                    if (this.installation.InstallationPower > 500)
                    {
                        return 0;
                    }
                    vergBis30 = Math.Max(BerechneVerguetung(0.1236M, 0.1096M, 0.0949M, 0M), 0M);
                    if (this.Eigenstromnutzung.ReadShareConsumedSelf() <= 30)
                    {
                        return vergBis30;
                    }
                    vergUeber30 = Math.Max(0M, BerechneVerguetung(0.1674M, 0.1534M, 0.1387M, 0M));
                    break;

                case 2012:
                    // In 2012 only commissioning in months 1 to 3 qualifies; later months return
                    // 0.
                    if (inbetriebnahmeMonat > 3)
                    {
                        return 0;
                    }
                    if (this.installation.InstallationPower > 500)
                    {
                        return 0;
                    }
                    vergBis30 = Math.Max(BerechneVerguetung(0.0805M, 0.0685M, 0.056M, 0M), 0M);
                    if (this.Eigenstromnutzung.ReadShareConsumedSelf() <= 30)
                    {
                        return vergBis30;
                    }
                    vergUeber30 = Math.Max(0M, BerechneVerguetung(0.1243M, 0.1123M, 0.0998M, 0M));
                    break;

                default:
                    return 0;
            }

            // die ersten 30 zum ersten Satz, der Rest zum zweiten Satz
            return (30 * vergBis30
                + (this.Eigenstromnutzung.ReadShareConsumedSelf() - 30) * vergUeber30)
                / this.Eigenstromnutzung.ReadShareConsumedSelf();
        }
        #endregion
        #region Direktverbauchsquote
        /// <summary>
        /// Returns the percentage of production consumed directly in the given year, on a 0 to 100
        /// scale, since callers divide it by 100.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal DirektverbauchsQuote(int p_Year)
        {
            double directVerbrauchQuote = 0; 
            IProzentualeVerteilungDerProduziertenEnergie pVerteilunProduziertenEnergie;
            IProzentualeVerteilungDerProduziertenEnergie ekVolleinspeisung;

            // Island installations consume everything themselves, so 100 is returned before any
            // year or settings check.
            if (this.installation.InstallationType == InstallationType.Inselanlagen_September2014)
            {
                return 100;
            }
            if (p_Year <= 0 || p_Year > this.LastYear)
            {
                return 0;
            }
            if (this.eigenstromnutzung.ReadToDoSelbstverbrauch() == false)
            {
                return 0;
            }
            // Years up to the self-consumption end year minus the commissioning year return 0.
            if (p_Year <= this.Eigenstromnutzung.ReadSelbstverbrauchEnde()
                                - this.Installation.InbetriebnahmeJahr)
            {
                return 0;
            }

            // With no start year, a non-positive start, or a start before this year, the
            // distribution is built from the self-consumed share. Otherwise the year itself is
            // passed in that position.
            if (this.eigenstromnutzung.ReadSelbstverbrauchBeginn() == null
                || this.eigenstromnutzung.ReadSelbstverbrauchBeginn().Value <= 0
                || this.eigenstromnutzung.ReadSelbstverbrauchBeginn().Value < p_Year)
            {
                directVerbrauchQuote = this.MaxEinspeiseQuote(p_Year);

                // Both branches get the percentage from the distribution object created for the
                // installation type, fed with MaxEinspeiseQuote for the year.
                ekVolleinspeisung = (IProzentualeVerteilungDerProduziertenEnergie)VerteilungFuerAnlagenkategork.Create(this.Installation.InstallationType, directVerbrauchQuote, (double)this.eigenstromnutzung.ReadShareConsumedSelf(), (double)this.eigenstromnutzung.ReadProzShareConsumedSelf());

                return (decimal)ekVolleinspeisung.ProzentSelbstVerbrauch;
            }

            directVerbrauchQuote = this.MaxEinspeiseQuote(p_Year);

            pVerteilunProduziertenEnergie = (IProzentualeVerteilungDerProduziertenEnergie)VerteilungFuerAnlagenkategork.Create(this.Installation.InstallationType, directVerbrauchQuote, p_Year, (double)this.eigenstromnutzung.ReadProzShareConsumedSelf());

            return (decimal)pVerteilunProduziertenEnergie.ProzentSelbstVerbrauch;
        }
        #endregion


        #region Kapitalwert der Eigennutzung
        /// <summary>
        /// Discounts the final after-tax account balance back to year 0 with CompoundInterest.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal CapitalValueEigenstromNutzung()
        {
            try
            {
                // An OverflowException anywhere in building the account or discounting yields 0
                // instead of propagating.
                decimal capitalValue = CompoundInterest(AccountBalanceAfterIntTaxDirektverbrauch(this.LastYear), this.LastYear, 0);
                return capitalValue;
            }
            catch (OverflowException)
            {
                // calculated very high values
                return 0M;
            }
        }
        #endregion
        #region Kontostand nach Steuern für eigenverbrauchten Strom
        /// <summary>
        /// Year 0 is accepted here and reads the starting entry.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal AccountBalanceAfterIntTaxDirektverbrauch(int year)
        {
            if (year < 0 || year > this.LastYear)
            {
                return 0;
            }
            else {
                if ( this.accountBalanceDirektverbrauch == null )
                    this.CalcAccountValuesDirektverrbauch();
                // A second null check returns 0 if building the cache left it unset.
                if ( this.accountBalanceDirektverbrauch == null )
                    return 0;
                return this.accountBalanceDirektverbrauch[year];
            }
        }
        #endregion

        #region Zins zum Ertrag für den selbstverbrauchten Strom (Zins, der für den selbstverbrauchten Strom anfällt, monatlich gerechnet)
        /// <summary>
        /// Interest is computed on the previous year's balance, then prorated by months in the
        /// first and last year.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal AccountInterestDirektverbrauch(int year)
        {
            decimal intrest = 0M;
            if (year <= 0)
            {
                return 0;
            }
            else if (year > this.LastYear)
            {
                return 0;
            }
            intrest = this.CalculativeInterest(this
                .AccountBalanceDirektverbrauch(year - 1), year);
            if (year == 1)
            {
                // First year counts only the months from commissioning on: commissioned in April
                // (4) gives 9/12 of the interest.
                return intrest * (13 - this.Installation.Inbetriebnahme) / 12;
            }
            else if (year == this.LastYear && this.Installation.Inbetriebnahme != 1)
            {
                // The last year is cut to MonthEnd()/12 unless commissioning was in January, when
                // it counts fully.
                return intrest * this.MonthEnd() / 12;
            }
            return intrest;
        }
        #endregion
        #region Kontostand des Ertrages für den selbst verbrauchten Strom
        /// <summary>
        /// Adds this year's income and interest to the cached previous-year balance. Unlike the
        /// cached entries, it subtracts no TaxSum.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal AccountBalanceDirektverbrauch(int year)
        {
            if (year < 0 || year > this.LastYear)
            {
                return 0;
            }
            else if (year == 0)
                return this.Balance2Direktverbrauch(year);

            if (accountBalanceDirektverbrauch == null)
                this.CalcAccountValuesDirektverrbauch();

            if (accountBalanceDirektverbrauch != null)
                return accountBalanceDirektverbrauch[year - 1] + this.Balance2Direktverbrauch(year) + this.AccountInterestDirektverbrauch(year);
            return 0;
        }
        #endregion
        #region CalcAccountValuesDirektverrbauch
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void CalcAccountValuesDirektverrbauch()
        {
            int i;
            // Sized LastYear + 1 so entries are indexed directly by year 0..LastYear.
            accountBalanceDirektverbrauch = new decimal[this.LastYear + 1];
            // Assigning the array before the loop matters: interest for year i reads
            // AccountBalanceDirektverbrauch(i-1). That call finds the array non-null and uses
            // entry i-2, which is already filled, so no rebuild recursion occurs.
            accountBalanceDirektverbrauch[0] = this.Balance2Direktverbrauch(0);
            for (i = 1; i <= this.LastYear; i++)
            {
                // Each year carries the previous balance forward, adds that year's income and
                // interest, and deducts that year's TaxSum.
                this.accountBalanceDirektverbrauch[i] = this.accountBalanceDirektverbrauch[i - 1]
                    + this.Balance2Direktverbrauch(i) + this.AccountInterestDirektverbrauch(i) 
                        - this.TaxSum(i);
            }
        }
        #endregion
    }
}
