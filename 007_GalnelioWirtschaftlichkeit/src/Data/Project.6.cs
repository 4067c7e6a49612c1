using System;
using System.Linq;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project : Document
    {
        /// <summary>
        /// Determines the additional own capital that is needed to cover
        /// the lowest accumulated balance over all years.
        /// </summary>
        /// <returns>additional own capital</returns>
        public decimal AdditionalOwnCap()
        {
            // The lowest running total is tracked starting from zero, so a balance that never goes
            // negative needs no extra own capital.
            decimal num = 0;
            decimal numFinancing = 0;

            for (int e = 1; e <= LastYear; e++)
            {
                // The balance is accumulated year by year and the minimum of the running total is
                // kept; yearly balances of -5, 3 and -4 give running totals of -5, -2 and -6, so 6
                // is returned.
                numFinancing = numFinancing + Balance2(e);
                if (num > numFinancing)
                    num = numFinancing;
            }
           
            // The lowest running total is zero or negative, so its negation is the capital needed,
            // never below zero.
            return (-num);
        }
        
       public bool IsConditionUsed(CreditCondition condition)
        {            
            for (int e = 0; e < financing.Count; e++)
            {
                // Entries in financing may be null and are skipped.
                Credit credit = (Credit)financing[e];
                if ((credit != null) && (credit.Conditions == condition))
                    return (true);
            }
            return (false);

        }

        public bool IsVariantUsed(CreditCondition condition, CreditVariant variant)
        {
            for (int e = 0; e < financing.Count; e++)
            {
                Credit credit = (Credit)financing[e];
                
                // A variant only counts when it belongs to a credit with the given condition.
                if ((credit != null) && (credit.Conditions == condition))
                {
                    if (credit.Variant == variant)
                        return (true);
                }
            }
            return (false);
        }

        /// <summary>
        /// Returns the credit from project
        /// </summary>
        /// <param name="creditNum">number of credit</param>
        /// <returns>Returns the credit or null if not exists</returns>
        public Credit GetCredit(int creditNum)
        { 
            Credit credit = null;

            credit = (Credit)financing[creditNum];
            // A credit is only returned when both its condition and its variant are set.
            if ((credit != null) && (credit.Conditions != null))
            {
                if (credit.Variant != null)
                    return (credit);
            }

            return(null);
        }

        public string GetCreditName(int creditNum)
        {
            Credit credit = null;
            credit = (Credit)financing[creditNum];
            if ((credit != null) && (credit.Conditions != null))
            {
                if (credit.Variant != null)
                {
                    // Building-society credits are named by their condition alone, and the others
                    // also carry the variant name.
                    if (GetCredit(creditNum).Conditions.Typ == CreditConditionTyp.Bausparer)
                        return (credit.Conditions.Name);
                    else
                        return (credit.Conditions.Name + " " + credit.Variant.Name + "  Kreditnummer ");
                }
            }
            // Incomplete or empty entries give an empty name.
            return ("");
        }

        public int CreditCount
        {
            get
            {
                return (Financing.Count);
            }
        }
        /// <summary>
        /// Returns the nominal interest of the credit for the given year.
        /// </summary>
        /// <param name="credit">Credit</param>
        /// <param name="yearCredit">Year</param>
        /// <returns>Interest for the included year, or 0.00
        /// if the credit is not valid for this year.</returns>
        private decimal CreditNominalInterest(Credit credit, int yearCredit)
        { 
        
            if ((credit == null) || (credit.Variant == null) ||
                (credit.Conditions == null) || (yearCredit < 0)) { return (0.0M); }

            // Years after the credit's last year bear no interest.
            if (yearCredit > CreditLastYear(credit))
                return (0.0M);

            // With variable interest, NominalInterest is added to the variant's interest after
            // PeriodLock, which counts months (so / 12 gives years); both are percentages and are
            // divided by 100.
            if ((credit.Conditions.VariableInterest) &&
                (yearCredit > credit.Variant.PeriodLock / 12))
                return ((credit.Variant.Interest + credit.Conditions.NominalInterest) / 100);

            else
                return ((credit.Variant.Interest) / 100);
        }

        /// <summary>
        /// Returns the nominal interest of the credit specified by
        /// its number (index) in the list of the selected credits.
        /// </summary>
        /// <param name="creditNum">Number of credit from list</param>
        /// <param name="yearCredit">Year</param>
        /// <returns>Interest for the include year, or 0.00
        /// if not exists this credit.</returns>
        private decimal CreditNominalInterest(int creditNum, int yearCredit)
        {

            Credit credit = (Credit)Financing[creditNum];
            if (credit == null) { return (0.0M); }
            return (CreditNominalInterest(credit, yearCredit));
        }

     
        /// <summary>
        /// Calculates the placed expenditures of the selected credits
        /// for certain arrangement options.
        /// </summary>
        /// <param name="creditNum">number of credits from list (index of list)</param>
        /// <param name="year">year</param>
        /// <returns>spends per year from credit, or 0.00 if not exists</returns>
        public decimal CreditPayment(int creditNum, int year)
        {
            decimal Cost;
            Credit credit;

            credit = (Credit)financing[creditNum];

            if ((credit == null) || (credit.Conditions == null) ||
                (credit.Variant == null) || (year < 0))
            {
                return (0.0M);
            }

            // Years after the project's last year give no payment.
            if (year <= LastYear)
            {
               
                switch (credit.Conditions.Typ)
                {
                    case CreditConditionTyp.Bausparer:
                       
                        // Building-society payments are the negated PV of the credit from the
                        // starting month.
                        Cost = -credit.GetBausparer(year, MonthBegin());
                        
                        break;

                    case CreditConditionTyp.Kredit:
                        Cost = CreditCosts(creditNum, year);
                        /* in the year of payout the credit brings in its capital */
                        if (year == credit.StartYear)
                            Cost = -credit.Capital;
                        break;

                    case CreditConditionTyp.Leasing:
                    // Leasing and unknown types cause no credit payment here.
                    default:
                        Cost = 0.0M;
                        break;
                }
            }
            else 
            { 
                Cost = 0.0M;
            }
            return (Cost);
        }


        /// <summary>
        /// Calculates amortisation and residual debt of an annuity credit.
        /// </summary>
        /// <param name="credit">Credit</param>
        /// <param name="amort">amortisation per payment period</param>
        /// <param name="resDebt">residual debt per payment period</param>
        /// <returns>true; if all went wells, else false</returns>
        private bool CalcCreditAnnuity(Credit credit, decimal[] amort, decimal[] resDebt)
        {
            decimal iStep = 0.0M;           /* interest per payment period */
            decimal iStepLater = 0.0M;      /* interest per payment period after the period lock */
            decimal annuity = 0.0M;         /* annuity factor */
            decimal annuityLater = 0.0M;    /* annuity factor after the period lock */

            int calcTime;       /* number of payment periods */
            int lockTime;       /* payment periods of the period lock */
            int month;          /* start of the payment period */
            int e;              /* loop variable */

            if ((credit == null) || (credit.Conditions == null) || (credit.Variant == null))
            {
                return (false);
            }

            if (credit.Conditions.AmortisationMethod != AmortisationMethod.Annuity)
                return (false);

            // The number of payment periods is the term in months divided by the months per
            // payment, cast to int; 120 months with PaymentLimit 3 gives 40.
            calcTime = (int)(credit.Variant.MonthPeriod / credit.Conditions.PaymentLimit);
            if ((amort.Length < calcTime) || (resDebt.Length < calcTime))
                return (false);
            // Without at least one payment period there is no schedule to fill.
            if (calcTime < 1)
                return (false);

            /* calculate interest and annuity for the payment period */
            iStep = credit.Variant.Interest / 100 * credit.Conditions.Payments;
            // The annuity only covers the months after the repayment delay, because no
            // amortisation falls within the delay.
            annuity = Annuity(iStep, (credit.Variant.MonthPeriod - credit.Variant.MonthDelay) / credit.Conditions.PaymentLimit);

            /* interest and annuity after the period lock */
            if (credit.Conditions.VariableInterest)
            {
                iStepLater = iStep + credit.Conditions.NominalInterest / 100 * credit.Conditions.Payments;
                // After the lock, repayment runs over the months left after both the lock and the
                // delay, whichever ends later.
                annuityLater = Annuity(iStepLater,
                    (credit.Variant.MonthPeriod - Math.Max(credit.Variant.PeriodLock, credit.Variant.MonthDelay)) / credit.Conditions.PaymentLimit);
            }
            lockTime = (int)(credit.Variant.PeriodLock / credit.Conditions.PaymentLimit);

            /* start of calculation */
            amort[0] = 0.0M;
            // Index 0 is the state before the first payment, so the debt is scaled by 100 /
            // AdjustedCapital; with Capital 9,500 and AdjustedCapital 95 it starts at 10,000.
            resDebt[0] = credit.Capital * 100 / credit.Conditions.AdjustedCapital;

            for (e = 1; e < calcTime; e++)
            {
                // Periods are numbered from 1 and their first month from 1; with PaymentLimit 3,
                // period 1 starts in month 1 and period 2 in month 4.
                month = (int)((e - 1) * (double)credit.Conditions.PaymentLimit) + 1;

                // While the start month is within the repayment delay, the debt is carried over
                // unchanged.
                if (month <= credit.Variant.MonthDelay)
                {
                    /* no amortisation before the start of repayment */
                    amort[e] = 0.0M;
                    resDebt[e] = resDebt[e - 1];
                }
                else if ((credit.Conditions.VariableInterest) && (month > credit.Variant.PeriodLock))
                {
                    // After the period lock the instalment is a new annuity on the debt left at
                    // lockTime, so the later periods pay off that remainder at the raised interest
                    // iStepLater.
                    amort[e] = UIComV2.SubDc(annuityLater * resDebt[lockTime], resDebt[e - 1] * iStepLater);
                    resDebt[e] = UIComV2.SubDc(resDebt[e - 1], amort[e]);
                }
                else
                {
                    // Before the lock the instalment is fixed from the scaled capital, and
                    // amortisation is that instalment minus the interest on the previous debt, so
                    // it grows as the debt falls.
                    amort[e] = UIComV2.SubDc(annuity * credit.Capital * 100 / credit.Conditions.AdjustedCapital, resDebt[e - 1] * iStep);
                    resDebt[e] = UIComV2.SubDc(resDebt[e - 1], amort[e]);
                }
            }

            /* the last payment settles the residual debt */
            amort[e] = resDebt[e - 1];
            resDebt[e] = 0.0M;
            return (true);

        }
        /// <summary>
        /// Calculates amortisation and residual debt of a credit with
        /// equal repayment instalments.
        /// </summary>
        /// <param name="credit">Credit</param>
        /// <param name="amort">amortisation per payment period</param>
        /// <param name="resDebt">residual debt per payment period</param>
        /// <returns>true; if everything went well, else false</returns>
        private bool CalcCreditRetainage(Credit credit, decimal[] amort, decimal[] resDebt)
        {
            decimal periods;    /* payment periods with amortisation */
            int calcTime = 0;   /* number of payment periods */
            int month;          /* start of the payment period */

            if ((credit == null) || (credit.Conditions == null) || (credit.Variant == null))
                return (false);

            if (credit.Conditions.AmortisationMethod != AmortisationMethod.Retainage)
                return (false);

            calcTime = (int)(credit.Variant.MonthPeriod / credit.Conditions.PaymentLimit);
            if ((amort.Length < calcTime) || (resDebt.Length < calcTime))
                return (false);

            // Periods may be fractional because the division is done in decimal.
            periods = (credit.Variant.MonthPeriod - credit.Variant.MonthDelay) / credit.Conditions.PaymentLimit;

            /* start of calculation */
            amort[0] = 0.0M;
            resDebt[0] = credit.Capital * 100 / credit.Conditions.AdjustedCapital;

            // This loop writes index calcTime, so both arrays must hold calcTime + 1 elements.
            for (int e = 1; e <= calcTime; e++)
            {
                month = (int)((e - 1) * (double)credit.Conditions.PaymentLimit) + 1;

                if (month > credit.Variant.MonthDelay)
                {
                    // Each period with amortisation repays an equal share of the scaled capital;
                    // 10,000 over 40 periods gives 250 per period.
                    amort[e] = (credit.Capital * 100 / credit.Conditions.AdjustedCapital) / periods;
                    resDebt[e] = UIComV2.SubDc(resDebt[e - 1], amort[e]);
                }
                else
                {
                    /* no amortisation before the start of repayment */
                    amort[e] = 0.0M;
                    resDebt[e] = resDebt[e - 1];
                }
            }

            /* without periods of amortisation the credit is repaid at the end */
            if (periods == 0.0M)
            {
                // When the delay takes up the whole term, the full scaled capital is repaid in the
                // last array element in one sum.
                amort[amort.Length - 1] = credit.Capital * 100 / credit.Conditions.AdjustedCapital;
                resDebt[amort.Length - 1] = UIComV2.SubDc(resDebt[amort.Length - 2], amort[amort.Length - 1]);
            }

            return (true);
        }
    }
}
