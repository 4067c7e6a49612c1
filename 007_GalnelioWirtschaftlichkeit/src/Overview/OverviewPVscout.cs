/*
 * Builds a project's economic overview out of blocks of rows. Each row draws on Project data, and
 * each block title and text comes from StringTable. Generate puts the climate block at the foot
 * and the explanation block at the head, then adds six body blocks in a fixed order. Most builders
 * add optional rows only when the matching value is positive or a Has... check passes. The class
 * keeps no state of its own: every method reads the Project provided by OverviewProject.
 */
using System;
using System.Globalization;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Controls;
using System.Collections.Generic;
using Galnelio.Helper;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
	/// <summary>
	/// Overview page for the project type whose title StringTable supplies, built through the
	/// Generate override.
	/// </summary>
	public class OverviewPVscout : OverviewProject
	{
		public override string Title {
			get {
				return StringTable.GetString("Sa9Xov8qceScFrsX63w");
			}
		}

		public OverviewPVscout()
		{
		}

		/// <summary>
		/// Always holds the same seven rows, whatever their values; the second constructor argument
		/// is false here.
		/// </summary>
		public OverviewBlock CreateKeyDataBlock()
		{
			OverviewBlock block;

			block = new OverviewBlock(StringTable.GetString("Rv6heqPxlwQljPceoUx"), false);
			block.AddItem(CreateCapValue());
			block.AddItem(CreateCapIkV());
			block.AddItem(CreateDynamicEKR());
			block.AddItem(CreateDynamicROI());
			block.AddItem(CreateDynamicAmort());
			block.AddItem(CreateOwnConsumption());
			block.AddItem(CreateDirektVermartkung());

			return block;
		}
		
		/// <summary>
		/// Collects explanatory sentences. Each sentence is a formatted StringTable entry, and a
		/// sentence is added only when its condition holds.
		/// </summary>
		OverviewBlock CreateExplBlock()
		{
			string s;
			string sYear;
			string sMonths;
			string sI;
			string sP;
			string sR;
			OverviewBlock block;
			int iYear;
			int iYdiff;
			decimal dRes;
			int iDecSum;

			sYear = "";
			block = new OverviewBlock(StringTable.GetString("U2EbBYuPf1YrHxNAy"),3);
			
			// Finds the first year whose payment entry differs from year 0. For entries [a, a, b],
			// sYear becomes "2". If all entries match, or there are fewer than two, sYear stays
			// empty.
			for (iYear = 1; iYear < Project.Installation.PaymentDetail.Count; iYear++) {
				if (!Project.Installation.PaymentDetail[0].ToString().Equals(
				     Project.Installation.PaymentDetail[iYear].ToString())) {
					sYear = iYear.ToString(CultureInfo.InvariantCulture);
					break;
				}
			}
			
			// Counts the months of the first year from the installation month onward. For Month 1
			// this gives 12, and for Month 12 it gives 1.
			iDecSum = 13 - Project.Installation.Month;
			sMonths = iDecSum.ToString();
			sP = Decimal2String(Project.PaymentEegSum(),0);
			s = String.Format(StringTable.GetString("t5IP8IfogX2lK7kClP1"),sYear,sMonths,sP);
			block.AddItem(new OverviewInfo(s));
			
			// Clears s so the residual and deconstruction sentences start fresh. Without a
			// residual, the deconstruction text begins with a leading space.
			s = "";
			if (Project.HasResidual()) {
				sI = Decimal2String(Project.Installation.InvestmentCosts.Residual,0);
				s = String.Format(StringTable.GetString("o0Mij0f1I7iz3qDK8ng"),sI);
			}
			// A deconstruction spanning exactly one year adds no sentence.
			if (Project.HasDeconstruction() && (Project.DeconstrYears() != 1)) {
				iYdiff = Project.DeconstrYears();
				sR = Decimal2String(Project.Deconstruction(),0);
				s += " " + String.Format(StringTable.GetString("i5Sm1uYKCoLeh6MkAfj"),
				                         iYdiff.ToString(),
				                         sR);
			}
			// Repeats both earlier tests so the item is added only when s received text.
			if (Project.HasResidual() || (Project.HasDeconstruction() && (Project.DeconstrYears() != 1)))
				block.AddItem(new OverviewInfo(s));
			
			s = StringTable.GetString("e2xRP3PJ8vuQmuoeFVF");
			if (Project.HasCreditInterest()) {
				// Scales the interest factor by 100 for the sentence, so 0.035 appears as 3.5. The
				// value is formatted by plain ToString, with no rounding.
				s += " " + String.Format(StringTable.GetString("h1eGShPA7U3Axvs9EwP"),
				                         (Project.Interest(Data.InterestType.Credit)*100).ToString());
			}
			block.AddItem(new OverviewInfo(s));

			dRes = Project.AdditionalOwnCap();
			// Adds a sentence only for a negative result; zero or positive values say nothing.
			if (dRes < 0) {
				sR = Decimal2String(dRes,0);
				s = String.Format(StringTable.GetString("L0qEtoumQeJ5Sbk9Plv"),sR);
				block.AddItem(new OverviewInfo(s));
			}
			
			if (Project.HasVatPayment())
				block.AddItem(new OverviewInfo(StringTable.GetString("j4qy0kfdqgLoLdY3y6c")));
			
			return block;
		}

		public OverviewBlock CreateTechDataBlock()
		{
			OverviewBlock block;
			List<OverviewValue> paymentEegListe;

			block = new OverviewBlock(StringTable.GetString("J9iGCEmyd3uFoiG0HhS"));
			block.AddItem(CreateInstType());
			block.AddItem(CreateInstSize());
			block.AddItem(CreateInstProfit());
			block.AddItem(CreateInstPowerLoss());
			block.AddItem(CreateInstDate());
			block.AddItem(CreateInstDuration());
			// A per-period payment list, when present and non-empty, replaces the single pair of
			// payment rows added in the else branch.
			paymentEegListe = CreateInstPaymentEegListe();
			if ((paymentEegListe != null) && (paymentEegListe.Count > 0)) 
			{
				block.AddRange(paymentEegListe);
			} else {
				block.AddItem(CreateInstPaymentEeg());
				block.AddItem(CreateInstPaymentAfterEeg());
			}
			// The notice for detailed profit data is created with the extra true flag.
			if (Project.HasDetailedProfit())
				block.AddItem(new OverviewInfo(StringTable.GetString("u3h6UftlqT0TA1Cx60u"),true));

			return block;
		}
		
		public OverviewBlock CreateFinancingBlock()
		{
			int i;
			Credit credit;
			OverviewBlock block;
			
			block = new OverviewBlock(StringTable.GetString("gOZV7OdAr3uRO5gF7fi"));

			// Skips credits that lack a Condition or a Variant, so only fully set credits get a
			// row.
			for (i = 0; i < Project.CreditCount; i++) {
				credit = Project.Financing.GetCredit(i);
				if ((credit.Condition != null) && (credit.Variant != null)) 
					block.AddItem(CreateCredit(credit));
			}

			// Own capital, interest and credit interest rows appear only when they apply; zero
			// values are left out.
			if (Project.OwnCapital() > 0)
				block.AddItem(CreateOwnCapital());

			if (Project.Financing.Interest > 0) 
				block.AddItem(CreateInterest());
			
			if (Project.Financing.HasCreditInterest)
				block.AddItem(CreateCreditInterest());

			return block;
		}

		public OverviewBlock CreateInvestmentBlock ()
		{
			OverviewBlock block;

			block = new OverviewBlock(StringTable.GetString("oJ8otTiS2ph9atRC78Z"));
			// Component rows appear only under the component cost type, and each one only when its
			// cost is above zero. The total row is always added.
			if (Project.Installation.InvestmentCosts.Type == InvestmentCostType.INV_COMPONENTS)
			{
				if (Project.Installation.InvestmentCosts.Generator > 0)
					block.AddItem(CreateInvestGenerator());
				if (Project.Installation.InvestmentCosts.Inverter > 0)
					block.AddItem(CreateInvestInverter());
				if (Project.Installation.InvestmentCosts.Counter > 0)
					block.AddItem(CreateInvestCounter());
				if (Project.Installation.InvestmentCosts.Connection > 0)
					block.AddItem(CreateInvestConnection());
				if (Project.Installation.InvestmentCosts.Installation > 0)
					block.AddItem(CreateInvestInstallation());
			}
			block.AddItem(CreateInvestTotCosts());

			return block;
		}
		
		public OverviewBlock CreateRunningCostsBlock ()
		{
			OverviewBlock block;
			
			block = new OverviewBlock(StringTable.GetString("zuSHZfQz1I5BWIHYTEX"));
			// The total comes first. After it come either the fixed cost items that are above
			// zero, or the single percentage row.
			block.AddItem(CreateCostsTotal());
			if (Project.Installation.RunningCosts.Type == RunningCostsType.RUN_FIXED)
			{
				if (Project.Installation.RunningCosts.Repair > 0)
					block.AddItem(CreateCostsRepair());
				if (Project.Installation.RunningCosts.Service > 0)
					block.AddItem(CreateCostsService());
				if (Project.Installation.RunningCosts.Counter > 0)
					block.AddItem(CreateCostsCounter());
				if (Project.Installation.RunningCosts.Rent > 0)
					block.AddItem(CreateCostsRent());
				if (Project.Installation.RunningCosts.Insurance > 0)
					block.AddItem(CreateCostsInsurance());
				if (Project.Installation.RunningCosts.Administration > 0)
					block.AddItem(CreateCostsAdmin());
			} else {
				block.AddItem(CreateCostsPercentage());
			}
			if ((Project.Installation != null) &&
			    (Project.Installation.RunningCosts != null) &&
			    (Project.Installation.RunningCosts.AnnualIncrease > 0))
				block.AddItem(CreateAnnualIncrease());
			if (Project.Installation.RunningCosts.RepairReserve > 0)
				block.AddItem(CreateRepairReserve());
			// The two detailed notices are independent, so either or both may appear.
			if (Project.HasDetailedRunCosts())
				block.AddItem(new OverviewInfo(StringTable.GetString("G2EBZCbT969MZZRXGij")));
			if (Project.HasDetailedRepairRes())
				block.AddItem(new OverviewInfo(StringTable.GetString("Ov4sXNWyWj308fGNZo1")));
			
			return block;
		}
		
		public OverviewBlock CreateTaxBlock()
		{
			OverviewBlock block;
			
			block = new OverviewBlock(StringTable.GetString("wKPhdwabLkK0ABY0Z0i"));
			// With tax, depreciation and customer type are always shown and income tax only when
			// positive. Without tax, a single no-tax row stands alone.
			if (Project.Tax.HasTax) {
				block.AddItem(CreateDepreciation());
				block.AddItem(CreateCustomerType());
				if (Project.Tax.IncomeTax > 0)
					block.AddItem(CreateIncomeTax());
			} else {
				block.AddItem(CreateNoTax());
			}
			if (Project.HasDetailedTax())
				block.AddItem(new OverviewInfo(StringTable.GetString("gu9dkYT6D2B7cOr6SxC")));

			return block;
		}
		
		public OverviewBlock CreateClimateBlock ()
		{
			string sTon;
			string sDuration;
			OverviewBlock block;
			string s;

			sDuration = Decimal2String(Project.Duration(),0);
			// Multiplies the production sum by the fixed factor 0.0008 and formats it with 0 as
			// the precision argument. A sum of 10000 gives 8.
			sTon = Decimal2String(Project.ProductionSum() * (decimal) 0.0008,0);
			block = new OverviewBlock(StringTable.GetString("klmH6Q5XmazULy0Q7U5"),3);
			
			s = String.Format(StringTable.GetString("AErExIJJ9uL44LlxShP"),
			                   sDuration,
			                   sTon);
			block.AddItem(new OverviewInfo(s));

			return block;
		}

		/// <summary>
		/// The foot and head blocks are placed through their own calls. The body blocks are added
		/// in the order of the calls that follow.
		/// </summary>
		protected override void Generate()
		{
			AddBlockFoot(CreateClimateBlock());
			AddBlockHead(CreateExplBlock());
			AddBlock(CreateTechDataBlock());
			AddBlock(CreateInvestmentBlock());
			AddBlock(CreateKeyDataBlock());
			AddBlock(CreateRunningCostsBlock());
			AddBlock(CreateFinancingBlock());
			AddBlock(CreateTaxBlock());
		}
	}
}
