#region Using Directives

using System;
using System.Windows.Forms;

#endregion

namespace Galnelio.Wirtschaftlichkeit.Data {
    /// <summary>
    /// Summary description for Project.
    /// </summary>
    public partial class Project : Document {
        /// <summary>
        /// Der Kontostand mit Steuern
        /// </summary>
        /// <param name="year">Das Jahr, in dem der Schnappschuss genommen wird</param>
        /// <returns>Der Kontostand</returns>
        public decimal AccountBalanceAfterIntTax(int year) {
            if (year < 0 || year > LastYear) return new decimal(0);
            // The balances are computed on first use only. If the calculation leaves the array
            // null, the result is 0.
            if (accountBalance == null) CalcAccountValues();
            return accountBalance != null ? accountBalance[year] : new decimal(0);
        }

        /// <summary>
        /// Kalkuliert die Einkommen des Projektes für die Steuern
        /// </summary>
        /// <param name="year"></param>
        /// <returns></returns>
        public decimal IncomeForTax(int year) {
            return (year < 0 || year > this.LastYear) ? new decimal(0) : (IncomeFuerEinspeisungBeiEigennutzung(year) + Residual(year) + Direktverbauch(year) + this.EntnahmeStromBewertet(year) + this.ErloeseDirektvermarktung(year));
        }

        /// <summary>
        /// Die Ausgaben für Steuerzwecke
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>Ausgaben für Steuerzwecke</returns>
        public decimal ExpensesForTax(int year) {
            decimal expenses = new decimal(0);
            if (year > this.LastYear) return expenses;
            if (year < 0) return new decimal(0);

            // Deconstruction is added with its sign flipped, so a negative Deconstruction value
            // raises the deductible expenses.
            expenses += RunningCosts(year) + RepairReserve(year) + new decimal(-1) * Deconstruction(year) + Depreciation(year) + SpecialDepreciation(year);
            if (this.CreditCount > 0) {
                for (int i = 0; i < this.CreditCount; i++) expenses += CreditInterest(i, year);
            }
            return expenses;
        }

        /// <summary>
        /// Die Ausgaben für Steuerzwecke
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>Ausgaben für Steuerzwecke</returns>
        public decimal ExpensesForTax_ResultPlan(int year) {
            decimal expenses = new decimal(0);
            if (year > this.LastYear) return expenses;
            if (year < 0) return new decimal(0);

            expenses += RunningCosts(year) + RepairReserve(year) + new decimal(-1) * Deconstruction(year) + Depreciation(year) + SpecialDepreciation(year);
            // This variant adds operating costs for own consumption only while
            // Eigenstromnutzung.CanCalc is set. ExpensesForTax never includes them.
            if (this.Eigenstromnutzung.CanCalc) expenses += BetriebskostenEigenverbrauch(year);
            if (this.CreditCount > 0) {
                for (int i = 0; i < this.CreditCount; i++) expenses += CreditInterest_ResultPlan(i, year);
            }
            return expenses;
        }

        /// <summary>
        /// Das Ergebnis vor Steuer
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>Ergebnis vor Steuer</returns>
        public decimal BalanceBeforeTax(int year) {
            // The result uses the result-plan expenses, including own-consumption costs and
            // CreditInterest_ResultPlan, not ExpensesForTax.
            return (year < 0 || year > this.LastYear) ? new decimal(0) : IncomeForTax(year) - ExpensesForTax_ResultPlan(year);
        }

        /// <summary>
        /// Das Ergebnis nach Steuern
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>Ergebnis nach Steuern</returns>
        public decimal BalanceAfterTax(int year) {
            return (year < 0 || year > this.LastYear) ? new decimal(0) : BalanceBeforeTax(year) - TaxBusiness(year);
        }

        /// <summary>
        /// Prüft ob MWSt geschuldet wird.
        /// </summary>
        /// <returns>true bei MWSt Zahlung</returns>
        public bool HasVatPayment() {
            return tax.HasVatPayment;
        }

        /// <summary>
        /// Die MWSt. für ein Jahr
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>MWSt. für das Jahr</returns>
        public decimal VatPayment(int year) {
            if (year > this.LastYear || (year != 1)) return new decimal(0);
            // A VAT amount that is due is returned as a negative value, and only for year 1. With
            // net investment 100000 and a rate of 19, the result is -19000.
            return tax.HasVatPayment ? -this.InvestmentCostsNet() * this.Tax.VatPayment / 100 : new decimal(0);
        }

        /// <summary>
        /// Der Cashflow vor Steuern
        /// </summary>
        public decimal GrossCashFlow(int year) {
            if (year < 0) return new decimal(0);
            if (year > this.LastYear) return new decimal(0);
            decimal value;
            // Only year 0 carries the gross investment outflow. Later years start from 0.
            if (year == 0) {
                value = new decimal(-1) * this.InvestmentCostsGross();
            } else {
                value = new decimal(0);
            }

            value += (this.Income(year) - this.RunningCosts(year)) + ErloeseDirektvermarktung(year);

            if (this.CreditCount > 0) {
                for (int i = 0; i < this.CreditCount; i++) {
                    value -= CreditPayment(i, year);
                }
            }

            // Subtracting the negative VAT amount raises the year 1 cash flow. In the example
            // above, this adds 19000.
            return value -= this.VatPayment(year);
        }

        /// <summary>
        /// Der Cashflow nach Steuern
        /// </summary>
        public decimal NetCashFlow(int year) {
            return (year < 0 || year > this.LastYear) ? new decimal(0) : GrossCashFlow(year) - TaxPayment(year);
        }

        /// <summary>
        /// Der Cashflow vor Steuern
        /// </summary>
        public decimal GrossCashFlowLiq(int year) {
            if (year < 0) return new decimal(0);
            if (year > this.LastYear) return new decimal(0);
            decimal value;
            if (year == 0) {
                value = new decimal(-1) * this.InvestmentCostsGross();
            } else {
                value = new decimal(0);
            }

            // This differs from GrossCashFlow only in using RunningCostsLiq instead of
            // RunningCosts.
            value += (this.Income(year) - this.RunningCostsLiq(year)) + ErloeseDirektvermarktung(year);

            if (this.CreditCount > 0) {
                for (int i = 0; i < this.CreditCount; i++) {
                    value -= CreditPayment(i, year);
                }
            }
            value -= this.VatPayment(year);

            return value;
        }

        /// <summary>
        /// Der Cashflow nach Steuern
        /// </summary>
        public decimal NetCashFlowLiq(int year) {
            return (year < 0 || year > this.LastYear) ? new decimal(0) : GrossCashFlowLiq(year) - TaxPayment(year);
        }

        /// <summary>
        /// Die Liquidität im Jahr
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>Liquidität im Jahr</returns>
        public decimal Liquidity(int year) {
            // The repair reserve is taken out of liquidity, while deconstruction and residual
            // value are added back.
            return (year < 0 || year > this.LastYear) ? new decimal(0) : this.NetCashFlowLiq(year) - this.RepairReserve(year) + this.DeconstrAndResidual(year);
        }

        /// <summary>
        /// Die Liquidität bis zum Jahr
        /// </summary>
        /// <param name="year">Jahr</param>
        /// <returns>Liquidität bis zum Jahr</returns>
        public decimal LiquidityAcc(int year) {
            if (year > this.LastYear) return new decimal(0);
            decimal liquidity = new decimal(0);
            bool cancalc = this.Eigenstromnutzung.CanCalc;
            // Own-consumption figures are switched off for the whole sum and restored afterwards,
            // so the caller's setting is kept.
            this.Eigenstromnutzung.CanCalc = false;
            for (int i = 0; i <= year; i++) liquidity += Liquidity(i);
            this.Eigenstromnutzung.CanCalc = cancalc;
            // For a negative year the loop does not run, and 0 is returned.
            return year >= 0 ? liquidity : new decimal(0);
        }

        /// <summary>
        /// Der Kapitalwert
        /// </summary>
        public decimal CapitalValue() {
            try {
                // The final account balance is discounted from LastYear back to year 0. An
                // overflow yields 0.
                return CompoundInterest(AccountBalanceAfterIntTax(this.LastYear), this.LastYear, 0);
            } catch (OverflowException) {
                return new decimal(0);
            }
        }

        /// <summary>
        /// Die Kapitalwertl. Invest.
        /// </summary>
        public decimal CapitalIKV() {
            try {
                // An overflow during the simulation yields 0.
                return IrrSimulation();
            } catch (OverflowException) {
                return new decimal(0);
            }
        }

        /// <summary>
        /// Die Wertentwicklung des Kontostandes mit den Finanzierungsdaten.
        /// </summary>
        /// <param name="val">Zu verzinsender Betrag</param>
        /// <param name="startYear">Startjahr</param>
        /// <param name="endYear">Endjahr</param>
        /// <returns>Der aktuelle Wert val</returns>
        private decimal CompoundInterest(decimal val, int startYear, int endYear) {
            int year;
            decimal monthModifier;

            // The sign of the amount picks the rate: debt interest for negative values, account
            // interest otherwise.
            InterestType type = (val < 0) ? InterestType.Dept : InterestType.Account;
            if (startYear > endYear) {
                year = startYear;
                while (year >= endYear) {
                    // Partial years are prorated. The last year counts MonthEnd months, year 1
                    // counts from MonthBegin to December, and year 0 and earlier earn no interest.
                    // With MonthBegin 4 and a rate of 6, year 1 uses 6 * 9/12 = 4.5.
                    monthModifier = Interest(type, year);
                    // unterjährige Verrechnung
                    if (year == this.LastYear) monthModifier = monthModifier * ((decimal)this.MonthEnd() / 12);
                    else if (year == 1) monthModifier = monthModifier * ((decimal)(13 - this.MonthBegin()) / 12);
                    else if (year <= 0) monthModifier = new decimal(0);
                    // Dividing discounts the amount back one year at a time. Both startYear and
                    // endYear are included.
                    val = val / (1 + (monthModifier / 100));
                    year--;
                }
            } else {
                // Compounds forward from startYear through endYear, with both ends included. If
                // the years are equal, only that one year is applied.
                for (year = startYear; year <= endYear; year++) {
                    monthModifier = Interest(type, year);
                    // unterjährige Verrechnung
                    if (year == this.LastYear) monthModifier = monthModifier * ((decimal)this.MonthEnd() / 12);
                    else if (year == 1) monthModifier = monthModifier * ((decimal)(13 - this.MonthBegin()) / 12);
                    else if (year <= 0) monthModifier = new decimal(0);
                    val = val * (1 + (monthModifier / 100));
                }
            }

            return val;
        }

        /// <summary>
        /// Die Endkapitaltransformation
        /// </summary>
        /// <returns>Der Endbetrag</returns>
        private decimal ENT() {
            decimal val = new decimal(0);
            decimal year = new decimal(0);

            for (int i = 1; i <= LastYear; i++) {
                year = Balance2(i);
                // Only positive yearly balances are compounded forward to the last year to form
                // the final capital.
                if (year > new decimal(0)) val += CompoundInterest(year, i, LastYear);
            }
            return val;
        }

        /// <summary>
        /// Die Entnahme oder Einlage im Jahre
        /// </summary>
        /// <returns>Der Betrag der Entnahme oder Einlage im jeweiligen Zeitraum</returns>
        private decimal EIL() {
            decimal result = new decimal(0);
            decimal balance;

            for (int i = 1; i <= LastYear; i++) {
                balance = Balance2(i);
                // Zero and negative yearly balances are discounted back to year 0 and summed as
                // deposits.
                if (balance <= new decimal(0)) {
                    result = result + CompoundInterest(balance, i, 0);
                }
            }
            return result;
        }

        /// <summary>
        /// Die Dynamische Eigenkapitalrendite
        /// </summary>
        public decimal DynamicEKR() {
            double x0, q, i, n;
            decimal x;
            // x0: Kontostand im Jahr 0
            // q: Laufzeit
            // i: Entnahme/Einlage
            // n: Endkapital

            q = (double)Duration();
            i = (double)EIL();
            n = (double)ENT();
            x0 = (double)AccountBalanceAfterIntTax(0);
            try {
                // These checks rule out a zero duration and a zero or -1 base sum. Math.Pow on a
                // negative base with a fractional exponent gives NaN, and converting NaN to
                // decimal throws the OverflowException caught below.
                if (x0 + i != -1 && q != 0 && x0 + i != 0) {
                    // This is the q-th root of final capital over the invested amount, minus 1, in
                    // percent. With n = 200000, x0 + i = -100000 and q = 10, the result is 2^0.1 -
                    // 1, about 7.18.
                    x = ((decimal)Math.Pow(n / -(x0 + i), 1.0 / q) - 1) * 100;
                } else {
                    x = new decimal(0);
                }
            } catch (OverflowException) {
                return new decimal(0);
            }
            return x;

        }

    }
}
