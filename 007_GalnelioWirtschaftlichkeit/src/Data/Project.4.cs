/*
 * Computes per-year figures for a project's economic calculation: liquidity running costs, repair
 * reserve, energy production, feed-in payment and income, yearly balance, and net and gross
 * investment costs. Most year-based methods return 0 outside years 1 to LastYear, and they prorate
 * partial first and last years using MonthBegin and MonthEnd. Production feeds Income, and Balance
 * combines Income with RunningCosts, RepairReserve and other revenue and deduction terms. Tax and
 * Financing settings scale cost figures by TaxFactor and FinancingCostFactor.
 */
using System;
using Galnelio.Wirtschaftlichkeit.Helper;
namespace Galnelio.Wirtschaftlichkeit.Data {
	/// <summary>
	/// Abstracts the Wirtschaftlichkeitsberechnung as an entity...
	/// 
	/// ... it assembles to a document that is capable to: 
	///     Calucating the Wirtschaftlichkeit completely based upon the given data
	/// </summary>
	public partial class Project : Document {
		
		/// <summary>
		/// Calculates the running costs of a specific year that are relevant for the liquidity
		/// </summary>
		public decimal RunningCostsLiq(int year) {
			// Percentage-type running costs skip the liquidity split and the range check, and
			// delegate straight to RunningCosts(year).
			if(this.Installation.ListRunningCosts.RunningCostsType == RunningCostsType.Percentage) {
				return this.RunningCosts(year);
			}
			if(year < 0 || year > this.LastYear) {
				return 0;
			}
			
			decimal fixCosts = this.Installation.ListRunningCosts.InsuranceCost 
			                   + this.Installation.ListRunningCosts.AdministrationCost;
			decimal variableCosts = this.Installation.ListRunningCosts.MaintenanceCost 
			                        + this.Installation.ListRunningCosts.MeteringCost 
			                        + this.Installation.ListRunningCosts.RentCost 
			                        + this.Installation.ListRunningCosts.MonitoringCost 
			                        + this.Installation.ListRunningCosts.OtherCost;
			
			// Without input tax deduction the variable costs are carried gross; the fixed costs
			// are scaled by neither the tax factor nor the financing factor.
			if(!this.Tax.InputTaxDeduction) {
				variableCosts = decimal.Multiply(variableCosts, this.Tax.TaxFactor);
			}
			if(this.Financing.Financed) {
				variableCosts = decimal.Multiply(variableCosts, this.Financing.FinancingCostFactor);
			}
			
			// Year 0 carries only the fixed costs, prorated from MonthBegin to December; for
			// example, MonthBegin 4 gives fixCosts * 9 / 12.
			if(year == 0) {
				return fixCosts * (13 - this.MonthBegin()) / 12;
			}
			// Year 1 carries the full fixed costs plus the prorated variable costs; every later
			// year falls through to RunningCosts.
			if(year == 1) {
				return fixCosts + variableCosts * (13 - this.MonthBegin()) / 12;
			}
			return this.RunningCosts(year);
		}
		
		/// <summary>
		///  Indicates, if the repair...
		/// </summary>
		public Boolean HasRepairReserve() {
			return this.Installation.ListRunningCosts.RepairReserve != 0;
		}
		
		public Boolean HasDetailedRepairRes() {
			return this.Installation.ListRunningCosts.ListRepairReserve.Count != 0;
		}
		
		/// <summary>
		/// Berechnet die Repairkosten, die ein Jahr anfallen
		/// </summary>
		public decimal RepairReserve(int year) {
			if(year <= 0) {
				return 0;
			}
			if(year > this.LastYear) {
				return 0;
			}
			// A detailed per-year entry replaces the flat reserve and is returned unprorated, even
			// in the first or last year.
			if(this.Installation.ListRunningCosts.ListRepairReserve.ContainsKey(year)) {
				return (decimal)this.Installation.ListRunningCosts.ListRepairReserve[year];
			}
			if(year == 1) {
				// Example: a reserve of 1200 with MonthBegin 7 gives 1200 * 6 / 12 = 600.
				return this.Installation.ListRunningCosts.RepairReserve * (13 - this.MonthBegin()) / 12;
			} 
			if(year == this.LastYear) {
				// Because the year 1 check comes first, a project whose LastYear is 1 gets the
				// first-year proration rather than this one.
				return this.Installation.ListRunningCosts.RepairReserve * this.MonthEnd() / 12;
			} 
			return this.Installation.ListRunningCosts.RepairReserve;
		}
		
		public Boolean HasDetailedProfit() {
			return this.Installation.AnnualProduction.Count != 0;
		}
		
		/// <summary>
		/// Calculates the whole production of the project - over the detailed parameters, if they are given!
		/// </summary>
		public decimal ProductionSum() {
			decimal temp = 0;
			// The loop starts at year 0, but Production returns 0 there, so the sum effectively
			// covers years 1 to LastYear.
			for(int year = 0; year <= this.LastYear; year++) {
				temp += this.Production(year);
			}
			return temp;
		}
		
		/// <summary>
		/// Calculates the production for a specific year of the project
		/// </summary>
		public decimal Production(int year) {
			decimal temp = 0;
			decimal specificYield = 0;
			if(year <= 0 || year > this.LastYear) {
				return 0;
			}
			
			// A per-year specific yield overrides the installation's default yield.
			if(this.Installation.AnnualProduction.ContainsKey(year)) {
				specificYield = (decimal)this.Installation.AnnualProduction[year];
			} else {
				specificYield = this.Installation.SpecificYield;
			}
			
			switch(this.Installation.LeistungsminderungTyp) {
				case ArtLeistungsminderungTyp.keine:
					temp = specificYield * this.Installation.NominalPower;
					break;
				case ArtLeistungsminderungTyp.perAnno:
					// The listed annual degradation percentages for indexes 0 to year-1 are
					// subtracted from nominal power, and the remaining power is clamped at zero;
					// with 100 kWp and 0.5 per year, year 3 yields 100 - 1.5 = 98.5 kWp.
					if(this.installation.ListLeistungsminderung != null && this.installation.ListLeistungsminderung.Count != 0) {
						decimal minderung = 0;
						for(int annoNo = 0; annoNo < year; annoNo++) {
							minderung += this.Installation.NominalPower * (decimal)this.installation.ListLeistungsminderung[annoNo] / 100;
						}
						temp = specificYield * Math.Max(this.Installation.NominalPower - minderung, 0);
					} else {
						// Compound degradation with exponent year-1, so year 1 is unreduced; at 1%
						// per year, year 3 uses 0.99^2. The calculation runs in double and is
						// converted back to decimal.
						temp = specificYield * this.Installation.NominalPower * (decimal)Math.Pow(1 - (double)this.Installation.Leistungsminderung / 100, year - 1);
					}
					break;
				case ArtLeistungsminderungTyp.gesamt:
					// Linear degradation spreads the total Leistungsminderung percentage evenly
					// over Duration(), with year 1 unreduced.
					temp = specificYield * this.Installation.NominalPower * (1 - ((this.Installation.Leistungsminderung * (year - 1) / 100) / this.Duration()));
					break;
			}
			
			// The first year is scaled by the profit share of the months from MonthBegin to
			// December.
			if(year == 1) {
				return temp * this.GetMonthProfit(this.MonthBegin(), 12);
			}
			// The last year is only shortened when the project does not start in January.
			if(year == this.LastYear && this.MonthBegin() != 1) {
				return temp * this.GetMonthProfit(1, this.MonthEnd());
			}
			return temp;
		}
		
		public decimal PaymentEegSum() {
			decimal temp = 0;
			
			// Sums Income for years 0 to 20 when the project starts in January, and up to 21
			// otherwise; year 0 contributes nothing.
			for(int year = 0; year < (this.MonthBegin() == 1 ? 21 : 22); year++) {
				temp += this.Income(year);
			}
			
			return temp;
		}
		
		public decimal Payment(int year) {
			decimal temp = 0; 	
			if(year <= 0 || year > this.LastYear) { 
				return 0;
			}
			// ListPayment is keyed by the zero-based index year-1; an entry that fails to parse
			// leaves temp at 0, which makes Income return 0.
			if(this.installation.ListPayment != null && this.installation.ListPayment.ContainsKey(year - 1)) {
				decimal.TryParse(this.installation.ListPayment[year - 1].ToString(), out temp);
				return temp;
			}
			// From year 22 the post-EEG payment applies, and ListPaymentAfterEeg is keyed by the
			// year itself.
			if(year > 21) {
				if(this.installation.ListPaymentAfterEeg != null 
				   && this.installation.ListPaymentAfterEeg.Count > 0 
				   && this.installation.ListPaymentAfterEeg.ContainsKey(year)) {
					return (decimal)this.installation.ListPaymentAfterEeg[year];
				}
				return this.Installation.PaymentAfterEeg;
			}
			return this.Installation.Payment;
		}
		
		/// <summary>
		/// berechnung Vergütung
		/// </summary>
		public decimal Income(int year) {
			decimal zuschlag = 0;
			
			// A zero payment short-circuits income to 0 without computing the surcharge.
			if(year <= 0 || year > LastYear || this.Payment(year) == 0) {
				return 0;
			} else {
				zuschlag = this.get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(year);
			}
			
			// EinspeiseQuote is a percentage; for example, 10000 kWh at a payment of 0.08 plus a
			// surcharge of 0.02 with a quota of 70 gives 700.
			return this.Production(year) * (this.Payment(year) + zuschlag) * this.EinspeiseQuote(year) / 100;
		}
		
		public decimal AmountPerKWP() {
			// Guards the division below against a zero nominal power.
			if(this.Installation.NominalPower == 0) {
				return 0;
			}
			return this.InvestmentCosts() / this.Installation.NominalPower;
		}
		
		/// <summary>
		/// Total profit at a specific year
		/// </summary>
		public decimal Balance(int year) {
			if(year <= 0 || year > LastYear) {
				return 0;
			}
			
			// Uses RunningCosts, not RunningCostsLiq, so the year-1 fixed/variable split does not
			// apply here.
			return this.Income(year) - this.RunningCosts(year) - this.RepairReserve(year) + this.ErloeseDirektvermarktung(year) + this.VermiedeneStrombezugskosten(year) - this.get_EEGUmLAgeAbzuege(year) + this.Direktverbauch(year);
		}
		
		/// <summary>
		/// Calcualtes the investment costs - net
		/// </summary>
		public decimal InvestmentCostsNet() {
			decimal temp = 0;
			InvestmentCostType investmentCostType = this.Installation.ListInvestmentCosts.InvestmentCostType;
			
			switch(investmentCostType) {
				case InvestmentCostType.Total:
					temp = this.Installation.ListInvestmentCosts.TotalCost;
					break;
				// The inspection cost is subtracted before the financing factor is applied; the
				// Total type gets no financing factor here.
				case InvestmentCostType.Detailed:
					temp = (this.Installation.ListInvestmentCosts.PanelCost 
					        + this.Installation.ListInvestmentCosts.MountingMethodCost 
					        + this.Installation.ListInvestmentCosts.InsurenceCost 
					        + this.Installation.ListInvestmentCosts.SetUpCost 
					        + this.Installation.ListInvestmentCosts.InverterCost 
					        + this.Installation.ListInvestmentCosts.InstallationSetuptCost)
					        - this.Installation.ListInvestmentCosts.InspectionCost;
					if(this.Financing.Financed) {
						temp = decimal.Multiply(temp, this.Financing.FinancingCostFactor);
					}
					break;
			}
			
			return temp;
		}
		
		/// <summary>
		/// Calculcates the investment costs - gross
		/// </summary>
		public decimal InvestmentCostsGross() {
			decimal temp;
			InvestmentCostType investmentCostType = this.Installation.ListInvestmentCosts.InvestmentCostType;
			switch(investmentCostType) {
				case InvestmentCostType.Total:
					// A total cost is only grossed up by the tax factor, with no financing factor.
					temp = decimal.Multiply(this.Installation.ListInvestmentCosts.TotalCost, this.Tax.TaxFactor);
					break;
				case InvestmentCostType.Detailed:
					// Unlike the net figure, the gross sum includes
					// EinmaligeKostenDirektverbrauch.
					temp = this.Installation.ListInvestmentCosts.PanelCost 
						       + this.Installation.ListInvestmentCosts.MountingMethodCost 
						       + this.Installation.ListInvestmentCosts.InsurenceCost 
						       + this.Installation.ListInvestmentCosts.SetUpCost 
						       + this.Installation.ListInvestmentCosts.InverterCost
					        + this.EinmaligeKostenDirektverbrauch()
						       + this.Installation.ListInvestmentCosts.InstallationSetuptCost;
					temp = decimal.Multiply(temp, this.Tax.TaxFactor);
					if(this.Financing.Financed) {
						temp = decimal.Multiply(temp, this.Financing.FinancingCostFactor);
					}
					// The inspection cost is subtracted after tax and financing scaling, so it is
					// not scaled itself.
					temp -= this.Installation.ListInvestmentCosts.InspectionCost;
					break;
				default:
					temp = 0;
					break;
			}
			
			return temp;
		}
	}
}
