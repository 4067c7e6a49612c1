/*
 * Computes yearly economic figures for a project from the class's per-year helpers (Balance,
 * Balance2, TaxSum, AccountBalanceAfterIntTax and others), with years counted from 1 to LastYear
 * and year 0 as the starting point. EV compounds every year's net result up to the last year, and
 * DynamicROI turns that into an annual rate against the investment. DynamicAmortisation finds the
 * first year in which the account and credit position changes sign. The two internal-rate methods
 * build yearly cash-flow arrays and pass them to CalculateIrr, with a second pass when operation
 * starts mid-year. Most failures come back as 0 or decimal.MinValue, but DynamicAmortisation
 * throws.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project: Document
    {
        /// <summary>
        /// Sums each year's balance plus residual and deconstruction minus tax payment, each
        /// compounded from the following year to LastYear, so the result is a value at the end of
        /// the last year.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private decimal EV()
        {
            var n = 1;
            var sum = 0M;
            while (n <= LastYear)
            {
                var yearBalance = Balance(n) + Residual(n) + Deconstruction(n) - TaxPayment(n);
                sum += CompoundInterest(yearBalance, n + 1, LastYear);
                n++;
            }
            return sum;
        }

        /// <summary>
        /// Annual rate in percent from (EV / invest)^(1 / duration) - 1; for example, EV 200000,
        /// invest 100000 and duration 10 give 2^0.1 = 1.0718, so about 7.18.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal DynamicROI()
        {
            decimal invest = InvestmentCosts();
            double duration = (double) Duration();
            // A zero investment or duration would divide by zero, so both cases return 0 instead.
            if (invest != 0M && duration != 0)
            {
                try
                {
                    // A negative EV/invest ratio makes Math.Pow return NaN, and converting NaN to
                    // decimal throws OverflowException, so that case also ends as 0.
                    return ((decimal) Math.Pow((double) (EV()/invest), 1/duration) - 1)*100;
                }
                catch (OverflowException)
                {
                    return 0M;
                }
            }
            return 0;
        }


        /// <summary>
        /// Returns the first year whose sign of -CreditCapital(n) + AccountBalanceAfterIntTax(n)
        /// differs from the sign in year 0; if no year up to LastYear differs, a plain Exception is
        /// thrown.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal DynamicAmortisation()
        {
            var n = default(int);
            var denc = -CreditCapital(0);
            var num4 = AccountBalanceAfterIntTax(0);
            var isNegative = denc + num4 < 0;
            for (n = 1; n <= LastYear; n++)
            {
                denc = -CreditCapital(n);
                num4 = AccountBalanceAfterIntTax(n);
                if ((denc + num4 < 0) == isNegative)
                {
                    continue;
                }
                return n;
            }
            throw new Exception();
        }


        /// <summary>
        /// Starts from the financing rate, nudged by 0.0001 toward the sign of the final account
        /// balance, then steps the rate for at most 100 rounds while the balance keeps moving in
        /// the same direction.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal IrrSimulation()
        {
            var irr = Financing.Zinssatz;
            var i = 0;
            var isFinished = false;
            var sim = AccountBalanceAfterIntTax(LastYear);
            var simOld = sim;
            decimal dif;

            if (sim > 0)
            {
                irr += 0.0001M;
            }
            else
            {
                irr -= 0.0001M;
            }

            // Stops once the balance no longer moves further than the previous one on its side of
            // zero, or after 100 rounds.
            while (i < 100 && !isFinished)
            {
                sim = AccountBalanceAfterIntTax(LastYear);
                if (sim > 0)
                {
                    if (sim < simOld)
                    {
                        // Larger relative change gives a smaller step: below 1 % the step is 0.01,
                        // from 1 % to 10 % it is 0.001, above that 0.0001; simOld 1000 and sim 995
                        // give dif 0.005, so the rate grows by 0.01.
                        dif = (simOld - sim) / sim;
                        if (dif < 0.01M)
                        {
                            simOld = sim;
                            irr += 0.01M;
                        }
                        else if (dif >= 0.01M && dif <= 0.1M)
                        {
                            simOld = sim;
                            irr += 0.001M;
                        }
                        else
                        {
                            simOld = sim;
                            irr += 0.0001M;
                        }
                    }
                    else
                    {
                        isFinished = true;
                    }
                }
                else
                {
                    // A balance of exactly zero takes this branch, and if it is above simOld the
                    // division by sim throws DivideByZeroException.
                    if (sim > simOld)
                    {
                        // With both values negative the ratio is positive; simOld -1000 and sim
                        // -990 give dif about 0.0101, so the rate falls by 0.001.
                        dif = (simOld - sim) / sim;
                        if (dif < 0.01M)
                        {
                            simOld = sim;
                            irr -= 0.01M;
                        }
                        else if (dif >= 0.01M && dif <= 0.1M)
                        {
                            simOld = sim;
                            irr -= 0.001M;
                        }
                        else
                        {
                            simOld = sim;
                            irr -= 0.0001M;
                        }
                    }
                    else
                    {
                        isFinished = true;
                    }
                }
                i++;
            }

            return irr;
        }
     

        /// <summary>
        /// Returns the stored value for a month from 1 to 12, or 0 when the month is out of range,
        /// monthProfit is null or the array is too short.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal GetEinstrahlung(int p_Month)
        {
            if (p_Month > 12 || p_Month < 1)
            {
                return 0M;
            }
            if (monthProfit != null)
            {
                if (monthProfit.Length >= p_Month)
                {
                    return monthProfit[p_Month - 1];
                }
            }
           
            return 0M;
        }

        /// <summary>
        /// Returns the share of the months startMonth to endMonth in the year's total; with twelve
        /// equal values, months 1 to 3 give 3/12 = 0.25.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal GetMonthProfit(int startMonth,int endMonth)
        {
                decimal sum = 0;
                  int i = default(int);
            if (startMonth < 1 || startMonth > 12)
            {
                return 0M;
            }
            if (endMonth < 0)
            {
                return 0M;
            }

            // An endMonth below startMonth skips the loop and yields 0; an endMonth beyond the
            // array length throws.
            for (i = startMonth; i <= endMonth; i++)
            {
                    sum += monthProfit[i - 1];
                
            }

            // The month values are weights, so the share of the year's yield is their part of
            // the total of all twelve months.
            decimal total = 0;
            foreach (decimal month in monthProfit)
            {
                total += month;
            }
            // An all-zero monthProfit makes total zero, and the division throws
            // DivideByZeroException.
            return sum / total;
        }


        /// <summary>
        /// Internal rate of return in percent over the project's years, or decimal.MinValue when
        /// any step throws, including a null Installation at the EEG check.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal GetInternerZinsfuss()
        {
                decimal num = 0M;
            try
            {
                    var duration = (int) Duration();
                // A start month other than January stretches the run over one more calendar year,
                // so that case adds a year.
                if (Installation != null && Installation.DurationType == DurationType.Years)
                {
                    if (MonthBegin() ==1)
                    {
                        duration = (int) Duration();
                    }
                    else
                    {
                        duration = (int) Duration() + 1;
                    }
                }
                if ((Installation.DurationType == DurationType.EegDuration))
                {
                    duration++;
                }
                var num3 = new decimal[duration];
                // Each entry is Balance2 of its year minus the tax of the following year; the last
                // entry loses TaxSum(duration) in two halves, here and after the loop, so the full
                // amount in total.
                for (var i = 1; i <= duration; i++)
                {
                    num3[i - 1] = Balance2(i);
                    if (i == duration)
                    {
                        num3[i - 1] -= TaxSum(duration) / 2;
                    }
                    else
                    {
                        num3[i - 1] -= TaxSum(i + 1);
                    }
                }
                // A duration of zero fails here and ends in the outer catch.
                num3[duration - 1] -= TaxSum(duration) / 2;
                // Without investment costs or output the rate stays 0, unless the mid-year pass
                // below changes it.
                if (InvestCostsWithoutSub() > 0 && (decimal) Installation.Leistung > 0)
                {
                    try
                    {
                        num = CalculateIrr(-1 * Balance2(0), num3, 0.000000000001M);
                    }
                    catch (Exception)
                    {
                        num = decimal.MinValue;
                    }
                }
                // Mid-year start: the first year's flow is discounted by simple interest for the
                // part year, added to the initial outlay, and the rate is calculated again on the
                // remaining years.
                if (MonthBegin() != 1)
                {
                    // Fraction of the first year in operation; MonthBegin 7 gives 6/12 = 0.5, and
                    // a rate of 5 % then gives the factor 1 / (1 + 0.05 × 0.5) = 1/1.025, about
                    // 0.9756.
                    var d = ((13M - MonthBegin()) / 12);
                    var value = num / 100;
                    var num6 = num3[0] * ((decimal)Math.Pow((double)(1 + value * d), -1.0));
                    decimal[] values;
                    if (Installation.DurationType == DurationType.EegDuration)
                    {
                        values = new decimal[duration - 1];
                        for (var i = 1; i < duration; i++)
                        {
                            values[i - 1] = num3[i] * ((decimal)Math.Pow((double)(1 + value * d), -1.0));
                        }
                    }
                    else
                    {
                        values = new decimal[duration - 1];
                        for (var i = 1; i < duration; i++)
                        {
                            values[i - 1] = num3[i] * ((decimal)Math.Pow((double)(1 + value * d), -1.0));
                        }
                        // Outside the EEG case the last flow is kept undiscounted; with duration 1
                        // this index is -1, which ends in the outer catch.
                        values[duration - 2] = num3[duration - 1];
                    }
                    num = CalculateIrr(-1 * (Balance2(0) + num6), values, 0.000000000001M);
                }
            }
            catch (Exception)
            {
                num = decimal.MinValue;
            }
            return num;
        }

        /// <summary>
        /// Same steps as GetInternerZinsfuss, but the yearly and initial amounts come from
        /// Balance2Direktverbrauch instead of Balance2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal GetInternerZinsfussDirektverbrauch()
        {
                decimal num = 0M;
            try
            {
                    var duration = (int) Duration();
                if (Installation != null && Installation.DurationType == DurationType.Years)
                {
                    if (MonthBegin() == 1)
                    {
                        duration = (int) Duration();
                    }
                    else
                    {
                        duration = (int) Duration() + 1;
                    }
                }
                if ((Installation.DurationType == DurationType.EegDuration))
                {
                    duration++;
                }
                // Tax is again taken from the following year, and the last entry loses its own
                // year's tax in two halves.
                var num3 = new decimal[duration];
                for (var i = 1; i <= duration; i++)
                {
                    num3[i - 1] = Balance2Direktverbrauch(i);
                    if (i == duration)
                    {
                        num3[i - 1] -= TaxSum(duration) / 2;
                    }
                    else
                    {
                        num3[i - 1] -= TaxSum(i + 1);
                    }
                }
                num3[duration - 1] -= TaxSum(duration) / 2;
                if (InvestCostsWithoutSub() > 0 && (decimal) Installation.Leistung > 0)
                {
                    try
                    {
                        num = CalculateIrr(-1 * Balance2Direktverbrauch(0), num3, 0.000000000001M);
                    }
                    catch (Exception)
                    {
                        num = decimal.MinValue;
                    }
                }
                // The part-year discount factor is built from the rate found in the first pass.
                if (MonthBegin() != 1)
                {
                    var d = ((13M - MonthBegin()) / 12);
                    var value = num / 100;
                    var num6 = num3[0] * ((decimal)Math.Pow((double)(1 + value * d), -1.0));
                    decimal[] values;
                    if (Installation.DurationType == DurationType.EegDuration)
                    {
                        values = new decimal[duration - 1];
                        for (var i = 1; i < duration; i++)
                        {
                            values[i - 1] = num3[i] * ((decimal)Math.Pow((double)(1 + value * d), -1.0));
                        }
                    }
                    else
                    {
                        values = new decimal[duration - 1];
                        for (var i = 1; i < duration; i++)
                        {
                            values[i - 1] = num3[i] * ((decimal)Math.Pow((double)(1 + value * d), -1.0));
                        }
                        values[duration - 2] = num3[duration - 1];
                    }
                    num = CalculateIrr(-1 * (Balance2Direktverbrauch(0) + num6), values, 0.000000000001M);
                }
            }
            catch (Exception)
            {
                num = decimal.MinValue;
            }
            return num;
        }

        /// <summary>
        /// Value of directly used output in a year: Production / 100 × the percentage quote × the
        /// per-unit rate; production 10000, quote 30 and rate 0.2 give 600.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal Direktverbauch(int year)
        {
            // Years outside 1 to LastYear, an inactive eigenstromnutzung and years after 21 all
            // return 0.
            if (!(year > 0 && year <= LastYear))
            {
                return 0;
            }
            if (!eigenstromnutzung.Aktiv)
            {
                return 0;
            }
            if (year > 21)
            {
                return 0M;
            }
            return (Production(year) / 100 * DirektverbauchsQuote(year)) * VerguetungFuerEigennutzungProkWh();
        }
    }
}
