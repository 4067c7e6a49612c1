/*
 * Computes a loan schedule for each credit of the project and answers yearly queries for
 * amortisation, interest and total cost from it. CalcCredits fills two cached arrays per credit,
 * holding one amount per payment period. The public queries call CalcCredits whenever the cache or
 * a credit's slot is null. Each query maps a calendar year to a run of period slots through
 * PeriodStart and PeriodCount, which shift the schedule by the month of Installation.Assessment,
 * and CreditLastYear gives the final year. Bausparer credits bypass the cache and delegate to the
 * credit itself, while other non-Standard credits yield zero.
 */
using System;
using Galnelio.Wirtschaftlichkeit.Properties;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Ein Wirtschaftlichkeitsprojekt mit Anlage und Finanzierung
    /// </summary>
    public partial class Project : Document
    {
        #region Credit (alt)

        /// <summary>
        /// Rebuilds the cached schedules of every credit at once and replaces both arrays, so
        /// earlier results for all credits are discarded. Slot i of each array belongs to
        /// Financing[i]. A slot stays null when the credit is missing or incomplete, is not of the
        /// Standard method, uses an amortisation method other than annuity or retainage, or its
        /// calculation reports failure. Callers treat a null slot as "no schedule" and return zero.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void CalcCredits()
        {
            this.creditAmortisation = new decimal[this.CreditCount][];
            this.creditResidualDebt = new decimal[this.CreditCount][];
            int i = 0;
            while ((i < this.CreditCount))
            {
                // The explicit cast turns a null entry into a null credit, which the check below
                // handles.
                Credit credit = ((Credit)(this.Financing[i]));
                if (((credit == null)
                            || ((credit.Conditions == null)
                            || (credit.Amortisation == null))))
                {
                    this.creditAmortisation[i] = null;
                    this.creditResidualDebt[i] = null;
                }
                else
                {
                    if ((credit.Conditions.Method == CreditConditionTyp.Standard))
                    {
                        // Payments is the length of one period in years, since the other methods
                        // use 1 / Payments as periods per year. So j is the total number of
                        // periods: Periods 2 with Payments 1/12 gives 24. The arrays get j + 1
                        // slots. CreditAmortisation sums from slot 1, while the interest methods
                        // read the residual debt starting at slot 0.
                        int j = ((int)(credit.Amortisation.Periods / credit.Conditions.Payments));
                        this.creditAmortisation[i] = new decimal[(j + 1)];
                        this.creditResidualDebt[i] = new decimal[(j + 1)];
                        if ((credit.Conditions.AmortisationMethod == AmortisationMethod.Annuity))
                        {
                            bool success = this.CalcCreditAnnuity(credit, this.creditAmortisation[i], this.creditResidualDebt[i]);
                            // On failure both slots are cleared, so every query treats this credit
                            // like one without a schedule and returns zero.
                            if ((success == false))
                            {
                                this.creditAmortisation[i] = null;
                                this.creditResidualDebt[i] = null;
                            }
                        }
                        else
                        {
                            if ((credit.Conditions.AmortisationMethod == AmortisationMethod.Retainage))
                            {
                                bool success = CalcCreditRetainage(credit, this.creditAmortisation[i], this.creditResidualDebt[i]);
                                if ((success == false))
                                {
                                    this.creditAmortisation[i] = null;
                                    this.creditResidualDebt[i] = null;
                                }
                            }
                            else
                            {
                                this.creditAmortisation[i] = null;
                                this.creditResidualDebt[i] = null;
                            }
                        }
                    }
                }
                i = (i + 1);
            }
        }

        /// <summary>
        /// Returns how many periods of the schedule lie before the given year, which is the offset
        /// of that year's first period. Years outside (Start, CreditLastYear] and incomplete
        /// credits give 0. Example with an April assessment and monthly payments (Payments 1/12):
        /// x1 = (9/12)/(1/12) = 9. So year Start+1 starts at 0, Start+2 at 12*0+9 = 9, and Start+3
        /// at 12*1+9 = 21.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private int PeriodStart(Credit credit, int year)
        {
            if (((credit != null) && ((credit.Amortisation != null) && (credit.Conditions != null))))
            {
                if (((year > credit.Start) && (year <= this.CreditLastYear(credit))))
                {
                    int dy = (year - credit.Start);
                    // 13 - Month counts the months from the assessment month through December,
                    // which is 9 for April. Divided by the period length, this gives the periods
                    // of the first repayment year, rounded up so that a partial period counts
                    // fully.
                    decimal x1 = ((((decimal)(13 - this.Installation.Assessment.Month)) / 12) / credit.Conditions.Payments);
                    int my = ((int)(Math.Ceiling(((double)(x1)))));
                    if ((dy == 1))
                    {
                        // The first repayment year is the year after Start; no period lies
                        // before it.
                        return 0;
                    }
                    else
                    {
                        // Before year Start + dy come the my periods of the first year plus dy - 2
                        // full years of 1 / Payments periods each.
                        return ((((int)(decimal.One / credit.Conditions.Payments)) * (dy - 2)) + my);
                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// Returns how many periods fall into the given year, and zero outside (Start,
        /// CreditLastYear]. With a January assessment every year holds the full 1 / Payments
        /// periods. Otherwise the first year gets the rounded-up months from the assessment month
        /// on, the last year the rounded-down months before it, and the years between a full year.
        /// Example for April, monthly payments and Periods 2: Start+1 gets 9, Start+2 gets 12 and
        /// Start+3 gets floor(3/12*12) = 3. Together these are the 24 periods CalcCredits
        /// allocates.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private int PeriodCount(Credit credit, int year)
        {
            if ((credit == null))
            {
                return 0;
            }
            else
            {
                if (((credit.Amortisation == null) || (credit.Conditions == null)))
                {
                    return 0;
                }
                else
                {
                    if (((year <= credit.Start) || (year > this.CreditLastYear(credit))))
                    {
                        return 0;
                    }
                    else
                    {
                        if ((this.Installation.Assessment.Month == 1))
                        {
                            return ((int)(decimal.One / credit.Conditions.Payments));
                        }
                        else
                        {
                            if ((year == (credit.Start + 1)))
                            {
                                decimal x1 = ((((decimal)(13 - this.Installation.Assessment.Month)) / 12) / credit.Conditions.Payments);
                                return ((int)(Math.Ceiling(((double)(x1)))));
                            }
                            else
                            {
                                if ((year == this.CreditLastYear(credit)))
                                {
                                    decimal x2 = ((((decimal)(this.Installation.Assessment.Month - 1)) / 12) / credit.Conditions.Payments);
                                    return ((int)(Math.Floor(((double)(x2)))));
                                }
                                else
                                {
                                    return ((int)(decimal.One / credit.Conditions.Payments));
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Repayment begins in the year after Start. With a January assessment, Periods years end
        /// at Start + Periods. Any other month splits each period year across two calendar years
        /// and adds one more calendar year. Amortisation is read without a null check, so callers
        /// must check it first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private int CreditLastYear(Credit credit)
        {
            if ((this.Installation.Assessment.Month == 1))
            {
                return (credit.Start + credit.Amortisation.Periods + 0);
            }
            else
            {
                return (credit.Start + credit.Amortisation.Periods + 1);
            }
        }

        /// <summary>
        /// Gibt die die Summe einer Creditzahlung inkl. Tilgung und Zinsen im angegeben jahr zurück
        /// </summary>
        /// <param name="creditNum">Die Credit-Nummer</param>
        /// <param name="year">Das Jahr wofür die Summe abgefragt werden soll</param>
        /// <returns>Die Credit-Summe</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal CreditCosts(int creditNum, int year)
        {
            // In year Start no periods fall, so only the disagio from CreditInterest is returned.
            return (this.CreditAmortisation(creditNum, year) + this.CreditInterest(creditNum, year));
        }

        /// <summary>
        /// Gibt die den Credit-Tilung im angegeben Jahr zurück
        /// </summary>
        /// <param name="creditNum">Die Credit-Nummer</param>
        /// <param name="year">Das Jahr wofür die Tilgung abgefragt werden soll</param>
        /// <returns>Die Credit-Tilgung</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal CreditAmortisation(int creditNum, int year)
        {
            Credit credit = ((Credit)(this.Financing[creditNum]));
            if (((credit == null)
                        || ((credit.Amortisation == null)
                        || (credit.Conditions == null))))
            {
                return new decimal(0);
            }
            else
            {
                // Only Standard credits use the cached schedule. Bausparer credits compute their
                // own amortisation from the month that MonthBegin returns, and any other method
                // contributes nothing.
                if ((credit.Conditions.Method != CreditConditionTyp.Standard))
                {
                    if ((credit.Conditions.Method == CreditConditionTyp.Bausparer))
                    {
                        return credit.BausparerAmortisation(year, this.MonthBegin());
                    }
                    return new decimal(0);
                }
                else
                {
                    // A null slot triggers a rebuild of every credit's schedule. If this credit
                    // still has none afterwards, the next check returns zero.
                    if (((this.creditAmortisation == null) || (this.creditAmortisation[creditNum] == null)))
                    {
                        this.CalcCredits();
                    }
                    if (((this.creditAmortisation == null) || (this.creditAmortisation[creditNum] == null)))
                    {
                        return new decimal(0);
                    }
                    decimal result = new decimal(0);
                    int periodnum = 0;
                    int periodcount = this.PeriodCount(credit, year);
                    // Slot 0 is skipped and the first period is slot 1, so the year's first period
                    // is at PeriodStart + 1. Trace for April with monthly payments: Start+1 sums
                    // slots 1..9, Start+2 slots 10..21 and Start+3 slots 22..24.
                    int i = (this.PeriodStart(credit, year) + 1);
                    while ((periodnum < periodcount))
                    {
                        // If the year asks for more periods than the array holds, the loop stops
                        // and returns what was summed so far.
                        if ((i >= this.creditAmortisation[creditNum].Length))
                        {
                            return result;
                        }
                        result += this.creditAmortisation[creditNum][i];
                        periodnum++;
                        i++;
                    }
                    return result;
                }
            }
        }

        /// <summary>
        /// Gibt den Zinsanteil einer Credit-Zahlung im angegeben Jahr zurück
        /// </summary>
        /// <param name="creditNum">Die Credit-Nummer</param>
        /// <param name="year">Das Jahr</param>
        /// <returns>Den Zinsanteil</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal CreditInterest_ResultPlan(int creditNum, int year)
        {
            // Works like CreditInterest, but books the disagio in year Start + 1 together with
            // that year's interest instead of alone in year Start. For Bausparer credits it
            // returns the unrounded interest plus the same disagio amount. The period loop reads
            // the same residual debt slots as CreditInterest.
            decimal disagio = new decimal(0);
            Credit credit = ((Credit)(this.Financing[creditNum]));
            decimal result = new decimal(0);
            if (((credit == null)
                        || ((credit.Amortisation == null)
                        || (credit.Conditions == null))))
            {
                return new decimal(0);
            }
            if ((credit.Conditions.Method != CreditConditionTyp.Standard))
            {
                if ((credit.Conditions.Method == CreditConditionTyp.Bausparer))
                {
                    result = (result + credit.BausparerInterest(year, this.MonthBegin()));
                    if ((year == (credit.Start + 1)))
                    {
                        // Sum / Rate * (100 - Rate) equals Sum / (Rate / 100) - Sum, the disagio
                        // of the Standard branch. For example, Sum 100000 and Rate 96 give about
                        // 4166.67.
                        result = (result + ((credit.Sum / credit.Conditions.Rate) * (100 - credit.Conditions.Rate)));
                    }
                    return result;
                }
                return new decimal(0);
            }

            // Same lazy rebuild as in CreditAmortisation. The two checks below return zero if the
            // cache or this credit's slot is still null.
            if (((this.creditResidualDebt == null) || (this.creditResidualDebt[creditNum] == null)))
            {
                this.CalcCredits();
            }

            if ((this.creditResidualDebt == null))
            {
                return new decimal(0);
            }

            if ((this.creditResidualDebt[creditNum] == null))
            {
                return new decimal(0);
            }

            int n = this.PeriodCount(credit, year);
            // This plan counts periods from 1, like CreditAmortisation, and reads the residual debt
            // one slot earlier, at index i - 1. For that reason i must be at least 1.
            int i = this.PeriodStart(credit, year) + 1;
            // v is the zero-based index of the repayment year, 0 for Start + 1, and is passed to
            // CreditNominalInterest.
            int v = (year - credit.Start - 1);
            for (int e = 0; e < n; e++)
            {
                // Because slot i - 1 is read, i may equal Length. Only an i beyond Length would
                // read past the end.
                if ((i > this.creditResidualDebt[creditNum].Length))
                {
                    //existiert nicht
                    break;
                }

                if (i <= 0)
                {
                    //existiert nicht
                    break;
                }

                // When v equals AnnuityPeriodCount + Start, the periods from index MonthBegin() -
                // 1 of this year onward take the rate CreditNominalInterest gives for v + 1. The
                // earlier periods take the rate for v.
                if (((v == (credit.Amortisation.AnnuityPeriodCount + credit.Start))
                            && (e >= (this.MonthBegin() - 1))))
                {
                    // Each period adds the debt left before that period times the rate. The sum is
                    // scaled by Payments after the loop.
                    result = (result + (this.creditResidualDebt[creditNum][(i - 1)]
                                * this.CreditNominalInterest(creditNum, (v + 1))));
                }
                else
                {
                    result = (result + (this.creditResidualDebt[creditNum][(i - 1)]
                                * this.CreditNominalInterest(creditNum, (v))));
                }
                i++;
            }

            if ((year == (credit.Start + 1)))
            {
                // With Sum 100000 and Rate 96 this gives 100000 / 0.96 - 100000, about 4166.67. A
                // Rate of 0 throws DivideByZeroException.
                disagio = ((credit.Sum / (credit.Conditions.Rate / 100)) - credit.Sum);
                return ((result * credit.Conditions.Payments) + disagio);
            }

            // Scales the sum by Payments, the period length in years, for example 1/12 for monthly
            // payments.
            return (result * credit.Conditions.Payments);
        }

        /// <summary>
        /// Gibt die den Zinsanteil einer Credit-Zahlung im angegeben Jahr zurück
        /// </summary>
        /// <param name="creditNum">Die Credit-Nummer</param>
        /// <param name="year">Das Jahr</param>
        /// <returns>Den Zinsanteil</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public decimal CreditInterest(int creditNum, int year)
        {
            decimal disagio = new decimal(0);
            Credit credit = ((Credit)(this.Financing[creditNum]));
            decimal result = new decimal(0);
            if (((credit == null)
                        || ((credit.Amortisation == null)
                        || (credit.Conditions == null))))
            {
                return new decimal(0);
            }

            if ((credit.Conditions.Method != CreditConditionTyp.Standard))
            {
                if ((credit.Conditions.Method == CreditConditionTyp.Bausparer))
                {
                    // Math.Round uses its default banker's rounding to a whole amount, so
                    // midpoints go to the even number. Unlike the result-plan variant, no disagio
                    // is added.
                    return Math.Round(credit.BausparerInterest(year, this.MonthBegin()));
                }
                return new decimal(0);
            }

            if (((this.creditResidualDebt == null) || (this.creditResidualDebt[creditNum] == null)))
            {
                this.CalcCredits();
            }

            if ((this.creditResidualDebt == null))
            {
                return new decimal(0);
            }

            if ((this.creditResidualDebt[creditNum] == null))
            {
                return new decimal(0);
            }

            int n = this.PeriodCount(credit, year);
            // Here i starts at PeriodStart and slot i is read directly, which reaches the same
            // residual debt slots as CreditInterest_ResultPlan. The checks below keep i within
            // 0..Length-1.
            int i = this.PeriodStart(credit, year);
            int v = (year - credit.Start - 1);
            int e = 0;
            while ((e < n))
            {
                if ((i >= this.creditResidualDebt[creditNum].Length))
                {
                    break;
                }

                if ((i < 0))
                {
                    break;
                }

                if (((v == (credit.Amortisation.AnnuityPeriodCount + credit.Start))
                            && (e >= (this.MonthBegin() - 1))))
                {
                    result = (result
                                + (this.creditResidualDebt[creditNum][i]
                                * this.CreditNominalInterest(creditNum, (v + 1))));
                }
                else
                {
                    result = (result
                                + (this.creditResidualDebt[creditNum][i]
                                * this.CreditNominalInterest(creditNum, v)));
                }
                i++;
                e++;
            }

            // PeriodCount is 0 for year Start, so the loop adds nothing there and this year
            // returns only the disagio.
            if ((year == credit.Start))
            {
                disagio = ((credit.Sum / (credit.Conditions.Rate / 100)) - credit.Sum);
                return ((result * credit.Conditions.Payments) + disagio);
            }

            // Every other year returns the scaled period sum, which is zero when n is 0.
            return (result * credit.Conditions.Payments);
        }

        #endregion Credit (alt)
    }
}
