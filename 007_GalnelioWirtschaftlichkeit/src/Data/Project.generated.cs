/*
 * Computes a project's yearly figures: residual credit debt, income and business tax, tax
 * payments, interest rates and a running account balance over the years 0 to LastYear. Nearly
 * every method returns 0 for a year outside its range. Residual debts are read from a
 * creditResidualDebt cache that CalcCredits fills when needed. Account balances are kept in an
 * accountBalance array that CalcAccountValues fills, and AccountBalance and AccountInterest call
 * each other, each year's interest coming from the previous year's balance.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    using System;
    using Galnelio.Wirtschaftlichkeit;
    public partial class Project : Document
    {
        /// <summary>
        ///  Gets the Credit Residual Debt for a specific Credit in a year.
        /// </summary>
        /// <param name="creditNum">0-3 of the Credit</param>
        /// <param name="year">-1-20 year. For Debit Payment it must be 0.</param>
        public decimal CreditResidualDebt(int creditNum, int year)
        {
            // A null entry in Financing at this index gives a residual debt of 0.
            Credit credit = ((Credit)(this.Financing[creditNum]));
            if ((credit == null))
            {
                return 0;
            }
            // Bausparer credits are computed by CreditBsResidualDebt and never read the cache.
            if ((credit.ConditionTyp == CreditConditionTyp.Bausparer))
            {
                return this.CreditBsResidualDebt(credit, year);
            }
            // CalcCredits fills the cache only when the array or this credit's row is missing;
            // both are checked again afterwards, because the cache may still be incomplete.
            if ((creditResidualDebt == null) || (creditResidualDebt[creditNum] == null))
            {
                this.CalcCredits();
            }
            if ((creditResidualDebt == null))
            {
                return 0;
            }
            if ((creditResidualDebt[creditNum] == null))
            {
                return 0;
            }
            // Years before the credit's start year, and years after CreditLastYear, give 0.
            if ((year < credit.Year))
            {
                return 0;
            }
            if ((year <= this.CreditLastYear(credit)))
            {
                if ((year == credit.Year))
                {
                    return creditResidualDebt[creditNum][0];
                }
                // For a later year the index is the last period of that year, PeriodStart plus
                // PeriodCount minus 1; for example PeriodStart 12 and PeriodCount 12 read entry
                // 23. A PeriodStart of 0 is used as it is, and an index past the row gives 0.
                int i = this.PeriodStart(credit, year);
                if ((i != 0))
                {
                    i = ((i + (this.PeriodCount(credit, year) - 1)));
                }
                if ((i >= creditResidualDebt[creditNum].Length))
                {
                    return 0;
                }
                return creditResidualDebt[creditNum][i];
            }
            return 0;
        }
        
        /// <summary>
        /// Gets the Anouncmet in a year within all 4 Credits
        /// </summary>
        /// <param name="year">-1-20 year. For Debit Payment it must be 0.</param>
        public decimal CreditCapital(int year)
        {
            if ((year < 0))
            {
                return 0;
            }
            if ((year > this.LastYear))
            {
                return 0;
            }
            // Adds the residual debts of the credits 0 to CreditCount - 1 for this year.
            decimal num = 0;
            int i = 0;
            for (
            ; i < this.CreditCount; i++)
            {
                num = (num + this.CreditResidualDebt(i, year));
            }
            return num;
        }

		/// <summary>
		/// Get Tax Type of user Business oder privat
        /// True -> Tax with Business
        /// False -> Tax with Private Usage only
        /// True = Tax Business
        /// False = Not Tax Business
        /// </summary>
        public bool HasTaxBusiness()
		{
			return ((this.Tax != null) 
					&& (this.Tax.CustomerTyp == CustomerType.Company));
		}
		
		public decimal TaxBusiness(int year)
		{
			if ((year <= 0))
			{
				return 0;
			}
			if ((year > this.LastYear))
			{
				return 0;
			}

			if ((this.Tax != null) 
					&& (this.Tax.CustomerTyp == CustomerType.Company))
			{
				// Example: TaxIncomeBusinessPer 400 and TaxTermBusiness 3.5 give s = 4 * 3.5 / 100
				// = 0.14. A BalanceBeforeTax of 1000 then returns 1000 * 0.14 / 1.14 ≈ 122.81.
				decimal s = (((this.Tax.TaxIncomeBusinessPer / (decimal)100)  *  this.Tax.TaxTermBusiness) 
					/ (decimal)100);
				return ((this.BalanceBeforeTax(year)  *  s) 
					/ (s + 1));
			}
			return 0;
		}
        
        /// <summary>
        /// Uses the per-year rate from TaxIncomePers when one exists for this year, otherwise the
        /// default TaxIncomePer. Tax is not checked for null here.
        /// </summary>
        public decimal TaxIncomePer(int year)
		{
			if ((this.Tax.TaxIncomePers.Contains(year)))
			{
				return ((decimal)(this.Tax.TaxIncomePers[year]));
			}
			return this.Tax.TaxIncomePer;
		}
        
        public string GetIncomeTaxName()
		{
			// Resource text by customer type. Any other type gives an empty string.
			switch (this.Tax.CustomerTyp)
			{
				case CustomerType.Person:
					return Resources.GetString(12884);
				case CustomerType.Company:
					return Resources.GetString(12906);

			}
			return "";
		}

		
		/// <summary>
		/// Gets the Income Tax for a specific year
		/// </summary>
		/// <param name="year">-1-20 year. For Debit Payment it must be 0.</param>
		public decimal TaxIncome(int year)
		{
			if ((this.Tax == null))
			{
				return 0;
			}
			if ((year < 1))
			{
				return 0;
			}
			if ((year <= this.LastYear))
			{
				// The income tax is BalanceAfterTax times the year's percentage divided by 100.
				// Year 0 gives 0.
				return ((this.BalanceAfterTax(year) * this.TaxIncomePer(year)) / 100);
			}
			return 0;
		}
        
        /// <summary>
        /// Gets whether there are tax payments
        /// </summary>		
        public bool HasTaxSum()
        {	
            // Gives the same result as HasTaxPayment.
            if (( this.HasTaxPayment() == true))
            {		
                return true;
            }

            return false;	
        }

        /// <summary>
        /// Gets the Sum of all Taxes
        /// </summary>
        /// <param name="year">-1-20 year. For Debit Payment it must be 0</param>
        public decimal TaxSum(int year)
        {     
			// The income tax and business tax of the same year.
			return ( ((decimal ) this.TaxIncome(year)) + ( this.TaxBusiness(year)));
        }

        public bool HasDetailedTax()
		{
			return ((this.Tax != null) 
					&& (this.Tax.TaxIncomePers.Count > 0));
		}
        
        public bool HasTaxPayment()
		{
            if ((this.Tax != null) && (this.Tax.TaxIncomePer > 0))
				return true;
            else
				return false;
		}
        
        public decimal TaxPayment(int year)
		{
			// Taxes are paid one year late, so years 0 and 1 pay nothing. In the last year the
			// interest from CalculativeInterest on that year's income tax is added as well; with
			// LastYear 20, year 20 pays TaxSum(19) plus that interest.
			if ((year > 1) 
						&& (year <= this.LastYear))
			{
				decimal amount = this.TaxSum(year - 1);
				if ((year == this.LastYear))
				{
					return amount + this.CalculativeInterest(this.TaxIncome(year), year);
				}
				return amount;
			}
			return 0;
		}

		

        public decimal TaxPaymentSum(int year)
		{
			if ((year < 0))
			{
				return 0;
			}
			if ((year > this.LastYear))
			{
				return 0;
			}

			decimal num = 0;
			// The loop runs from year 0 up to and including year.
			for (int i = 0; ((i > year) == false); i++)
			{
				num = (num + this.TaxPayment(i));
			}
			return num;

		}

        public decimal TaxPaymentSumAccrued(int year)
        {
            decimal num;
            int i;
            if ((year < 0))
            {
                return 0;
            }
            if ((year <= this.LastYear))
            {
                // Starts from TaxPayment(0), which is always 0. Each year the running sum is
                // multiplied by 1 plus that year's credit rate, and then that year's payment is
                // added. Example at 5%: with payments of 100 in years 2 and 3, year 3 gives 100 *
                // 1.05 + 100 = 205.
                for (num = this.TaxPayment(0), i = 1; (i > year) == false; i++)
                {
                    num = (num * (this.Interest(InterestType.Credit, i) + 1));
                    num = (num + this.TaxPayment(i));
                }
                return num;
            }
            return 0;
        }

		public decimal Balance2(int year)
		{
			if ((year < 0))
			{
				return 0;
			}
			if ((year > this.LastYear))
			{
				return 0;
			}

			// Balance plus DeconstrAndResidual, minus each credit's payment. In year 0 the
			// investment costs are also subtracted.
			decimal num = this.Balance(year) + this.DeconstrAndResidual(year);

			for (int i = 0; i < this.CreditCount; i++)
			{
				num = (num - this.CreditPayment(i, year));
			}
			if ((year == 0))
			{
				num = (num - this.InvestmentCosts());
			}
			return num;	
		}
        
        public bool HasCreditInterest()
		{
			return this.Financing.HasCreditInterest;
		}
        
        public decimal Interest(InterestType type)
		{
			// The credit rate is used only when HasCreditInterest is set and the credit rate is
			// asked for; in every other case the debit rate is used. Percent values are turned
			// into fractions.
			if (((this.Financing.HasCreditInterest) 
						&& (type == InterestType.Credit)))
			{
				return ((this.Financing.CreditInterestRate / (decimal)100));
			}
			return ((this.Financing.DebitInterestRate / (decimal)100));
		}

        public decimal Interest(InterestType type, int year)
		{
			if ((year < 0))
			{
				return 0;
			}
			if ((year > this.LastYear))
			{
				return 0;
			}
			// A per-year entry in the rates table takes the place of the general rate.
			if ((this.Financing.HasCreditInterest) 
					&& (type == InterestType.Credit))
			{
				if ((this.Financing.CreditInterestRates.Contains(year)))
				{
					return ((decimal)(this.Financing.CreditInterestRates[year]) 
								/ (decimal)100);
				}
				return ((this.Financing.CreditInterestRate / (decimal)100));
			}
			if ((this.Financing.DebitInterestRates.Contains(year)))
			{
				return ((decimal)(this.Financing.DebitInterestRates[year]) 
							/ (decimal)100);
			}
			return ((this.Financing.DebitInterestRate / (decimal)100));
		}

        public decimal CalculativeInterest(decimal val, int year)
		{
			if ((year < 0) 
					|| (year > this.LastYear))
			{
				return 0;
			}
			// A positive value earns the credit rate. A zero or negative value uses the debit
			// rate, so -1000 at 8% gives -80.
			if ((val > 0))
			{
				return (val  *  this.Interest(InterestType.Credit, year));
			}
			return (val  *  this.Interest(InterestType.Debit, year));
		}
		
		private void CalcAccountValues()
		{
			// The array is assigned before the loop. Nested AccountInterest -> AccountBalance
			// calls then find it not null and read the entries already filled instead of starting
			// CalcAccountValues again. Each entry is the previous entry plus Balance2 plus
			// AccountInterest minus TaxSum.
			this.accountBalance = new decimal[(this.LastYear + 1)];
			this.accountBalance[0] = ((decimal)(this.Balance2(0)));
			for (int i = 1; (i > this.LastYear) == false; i++)
			{
				decimal num2 = this.accountBalance[(i - 1)];
				decimal num3 = this.Balance2(i);
				decimal num4 = this.AccountInterest(i);
				decimal num5 = this.TaxSum(i);
				this.accountBalance[i] = ((((num2 + num3) + num4) - num5));
			}
		}
        
        /// <summary>
        /// Get the Cash of the year in 20 years
        /// </summary>
        /// <param name="year">year of the capital 0-20 </param>
        public decimal AccountBalance(int year)
        {
            if ((year < 0))
            {
                return 0;
            }
            if ((year > this.LastYear))
            {
                return 0;
            }
            // Year 0 is Balance2(0) alone and never uses the array.
            if ((year == 0))
            {
                return this.Balance2(year);
            }
            if ((this.accountBalance == null))
            {
                this.CalcAccountValues();
            }
            if ((this.accountBalance == null))
            {
                return 0;
            }
            // Adds the stored entry for the previous year to this year's Balance2 and interest.
            // Unlike the stored entries, this year's TaxSum is not subtracted here.
            return ((this.accountBalance[(year - 1)] + this.Balance2(year)) + this.AccountInterest(year));
        }
        
		/// <summary>
		/// Get if Account Balance has present interest
		/// </summary>
		public bool HasAccountInterest()
		{
			// True when any credit or debit rate, general or per year, is set.
			if ((this.Financing.HasCreditInterest))
			{
				if (((this.Financing.CreditInterestRate > 0) 
							|| (this.Financing.CreditInterestRates.Count != 0)))
				{
					return true;
				}
			}
			if ((this.Financing.DebitInterestRate > 0))
			{
				return true;
			}
			return (this.Financing.DebitInterestRates.Count != 0);
		}
		
        /// <summary>
		/// Gets the Account Interest
		/// </summary>
		/// <param name="year">-1-20 year. For Debit Payment it must be 0</param>
		public decimal AccountInterest(int year)
		{
			if ((year <= 0))
			{
				return 0;
			}
			if ((year > this.LastYear))
			{
				return 0;
			}
			// Interest on the previous year's balance at this year's rate. Year 1 is prorated from
			// StartMonth: a StartMonth of 4 gives 9/12 of the year's interest.
			decimal num = this.CalculativeInterest(this.AccountBalance((year - 1)), year);
			if ((year == 1))
			{
                return (((num * (13 - this.Installation.StartMonth)) / 12));
			}
			if ((year != this.LastYear))
			{
				return num;
			}
			// When the start is not January, the last year is prorated by MonthEnd() twelfths.
			if (this.Installation.StartMonth != 1)
			{
                return ((num * this.MonthEnd()) / 12);
			}
            return num;
		}
    }
}
