/*
 * Builds a results overview for a project's investment calculation out of titled blocks of rows,
 * each row text taken from StringTable and filled with values read from the inherited Project.
 * Each Create…Block method makes one OverviewBlock and adds rows from inherited Create… helpers,
 * many of them only when a cost, rate or flag in Project is positive or set. The overridden
 * Generate calls these methods in a fixed sequence, passing the explanation block as the head, the
 * climate block as the foot and all others as ordinary blocks. No state is kept between calls
 * apart from what the base class holds, so each block reflects Project at the moment Generate
 * runs.
 */
using System;
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Controls;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
	/// <summary>
	/// Übersicht zur Wirtschaftlichkeitsberechnung
	/// </summary>
	public class OverviewLorsatix : OverviewProject
	{
		/// <summary>
		/// Gibt den Titel der Übersicht zurück.
		/// </summary>
		public override string Title
		{
			get { return StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResHead_Text"); }
		}

		/// <summary>
		/// Konstruktor
		/// </summary>
		public OverviewLorsatix()
		{
		}

		/// <summary>
		/// Erstellt den KeyData-Block
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateKeyDataBlock()
		{
			OverviewBlock back = null;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResKey_Text"), false);
			// Rows are added in a fixed sequence and unconditionally, so this block always has
			// these five items whatever the project data.
			back.AddItem(CreateCapValue());
			back.AddItem(CreateCapIkV());
			back.AddItem(CreateDynamicEKR());
			back.AddItem(CreateDynamicROI());
			back.AddItem(CreateDynamicAmort());

			return back;
		}

		/// <summary>
		/// Erstellt einen Erläuterungs-Block
		/// </summary>
		/// <returns></returns>
		private OverviewBlock CreateExplBlock()
		{
			string info;
			string value;
			string amount;
			decimal ownCap;
			OverviewBlock back;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResExpl_Text"), 3);

			// Counts the months from the installation month through December inclusive, e.g.
			// installation in month 4 gives 13 - 4 = 9.
			value = (13 - Project.Installation.Month).ToString();
			// Unlike the other amounts in this method, this one goes through
			// DocDataControl.Decimal2String instead of the inherited Decimal2String; both are
			// called with zero as the second argument.
			amount = DocDataControl.Decimal2String(Project.PaymentEegSum(), 0);
			info = string.Format(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResFirst_Text"), value, amount);
			back.AddItem(new OverviewInfo(info));

			info = "";
			if (Project.HasResidual())
			{
				value = Decimal2String(Project.Installation.InvestmentCosts.Residual, 0);
				info = string.Format(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResFreeValue_Text"), value);
			}
			// Deconstruction is mentioned only when DeconstrYears is not exactly 1; a value of 1
			// leaves this part out even if HasDeconstruction is true.
			if (Project.HasDeconstruction() && Project.DeconstrYears() != 1)
			{
				value = Project.DeconstrYears().ToString();
				amount = Decimal2String(Project.Deconstruction(), 0);
				info = info + "," + string.Format(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResDeconstr_Text"), value, amount);
			}
			// This condition matches the two above, so info is set whenever the line is added.
			if (Project.HasResidual() || (Project.HasDeconstruction() && Project.DeconstrYears() != 1))
			{
				back.AddItem(new OverviewInfo(info));
			}

			// The credit line is always added; the interest text is appended only when
			// HasCreditInterest is true.
			info = StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResCredit_Text");
			if (Project.HasCreditInterest())
			{
				// The stored rate is multiplied by 100 before ToString, so a rate of 0.045 is
				// shown as 4.5; it is not passed through Decimal2String like the other values.
				value = (Project.Interest(InterestType.Credit) * 100).ToString();
				info = info + "," + string.Format(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResCreditInterest_Text"), value);
			}
			back.AddItem(new OverviewInfo(info));

			ownCap = Project.AdditionalOwnCap();
			// Only a negative additional own capital produces a row; zero or positive values add
			// nothing.
			if (ownCap < 0)
			{
				value = Decimal2String(ownCap, 0);
				info = string.Format(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResOwnCap_Text"), value);
				back.AddItem(new OverviewInfo(info));
			}

			// The tax refund note is added without a formatted value, only when HasVatPayment is
			// true.
			if (Project.HasVatPayment())
			{
				info = StringTable.GetString("Galnelio.Wirtschaftlichkeit.overview.ts.taxBack");
				back.AddItem(new OverviewInfo(info));
			}

			return back;
		}

		/// <summary>
		/// Erstellt einen Block zur ANlagengröße
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateTechDataBlock()
		{
			OverviewBlock back;
			List<OverviewValue> l;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbResTech_Text"));
			back.AddItem(CreateInstType());
			back.AddItem(CreateInstSize());
			back.AddItem(CreateInstProfit());
			back.AddItem(CreateInstPowerLoss());
			back.AddItem(CreateInstDate());
			back.AddItem(CreateInstDuration());
			// A non-empty list of EEG payment rows replaces the two single rows; a null or empty
			// list falls back to the EEG and after-EEG payment rows.
			l = CreateInstPaymentEegListe();
			if (l != null && l.Count > 0)
			{
				back.AddRange(l);
			}
			else
			{
				back.AddItem(CreateInstPaymentEeg());
				back.AddItem(CreateInstPaymentAfterEeg());
			}
			if (Project.HasDetailedProfit())
			{
				// This note is added after all payment rows, whichever payment branch was taken.
				back.AddItem(new OverviewInfo(StringTable.GetString("Galnelio.Wirtschaftlichkeit.overview.ts.lbPowerAfterEeg"), true));
			}

			return back;
		}

		/// <summary>
		/// Erstellt den Finanzierungs-Block
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateFinancingBlock()
		{
			int num = 0;
			Credit credit;
			OverviewBlock back;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbFinancing_Text"));

			// The loop bound comes from Project.CreditCount while each credit is fetched from
			// Project.Financing, so both must describe the same set of credits.
			for (num = 0;num < Project.CreditCount;num++)
			{
				credit = Project.Financing.GetCredit(num);

				// Credits lacking a Condition or a Variant are skipped without a row, so the block
				// can hold fewer credit rows than CreditCount.
				if (credit.Condition != null && credit.Variant != null)
				{
					back.AddItem(CreateCredit(credit));
				}
			}

			// Own capital, interest and credit interest rows follow the credits and appear only
			// when their values are positive or the flag is set.
			if (Project.OwnCapital() > 0)
			{
				back.AddItem(CreateOwnCapital());
			}

			if (Project.Financing.Interest > 0)
			{
				back.AddItem(CreateInterest());
			}

			if (Project.Financing.HasCreditInterest)
			{
				back.AddItem(CreateCreditInterest());
			}

			return back;
		}

		/// <summary>
		/// Erstellt den Investitions-Block
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateInvestmentBlock()
		{
			OverviewBlock back;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbInvestment_Text") , false);
			// Individual cost rows appear only for the Detailed cost type and only for components
			// above zero; the total row below is added in every case.
			if (Project.Installation.InvestmentCosts.Type == InvestmentCostType.Detailed)
			{
				if (Project.Installation.InvestmentCosts.Generator > 0)
				{
					back.AddItem(CreateInvestGenerator());
				}
				if (Project.Installation.InvestmentCosts.Inverter > 0)
				{
					back.AddItem(CreateInvestInverter());
				}
				if (Project.Installation.InvestmentCosts.Counter > 0)
				{
					back.AddItem(CreateInvestCounter());
				}
				if (Project.Installation.InvestmentCosts.Connection > 0)
				{
					back.AddItem(CreateInvestConnection());
				}
				if (Project.Installation.InvestmentCosts.Installation > 0)
				{
					back.AddItem(CreateInvestInstallation());
				}
			}
			back.AddItem(CreateInvestTotCosts());
			return back;
		}

		/// <summary>
		/// Erstellt den Laufende-Kosten-Block
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateRunningCostsBlock()
		{
			OverviewBlock back;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbRunCosts_Text"), false);
			back.AddItem(CreateCostsTotal());
			// Any type other than Detailed shows a single percentage row; Detailed lists each
			// positive cost component instead.
			if (Project.Installation.RunningCosts.Type != RunningCostsType.Detailed)
			{
				back.AddItem(CreateCostsPercentage());
			}
			else
			{
				if (Project.Installation.RunningCosts.Repair > 0)
				{
					back.AddItem(CreateCostsRepair());
				}
				if (Project.Installation.RunningCosts.Service > 0)
				{
					back.AddItem(CreateCostsService());
				}
				if (Project.Installation.RunningCosts.Counter > 0)
				{
					back.AddItem(CreateCostsCounter());
				}
				if (Project.Installation.RunningCosts.Rent > 0)
				{
					back.AddItem(CreateCostsRent());
				}
				if (Project.Installation.RunningCosts.Insurance > 0)
				{
					back.AddItem(CreateCostsInsurance());
				}
				if (Project.Installation.RunningCosts.Administration > 0)
				{
					back.AddItem(CreateCostsAdmin());
				}
				if (Project.Installation.RunningCosts.Misc > 0)
				{
					back.AddItem(CreateCostsMisc());
				}
			}
			// This null check guards only the annual increase row; the lines before and after read
			// Installation.RunningCosts without a check.
			if (Project.Installation != null && Project.Installation.RunningCosts != null)
			{
				if (Project.Installation.RunningCosts.AnnualIncrease > 0)
				{
					back.AddItem(CreateAnnualIncrease());
				}
			}
			if (Project.Installation.RunningCosts.RepairReserve > 0)
			{
				back.AddItem(CreateRepairReserve());
			}
			// Both notes depend only on the Project checks, not on which cost rows were added
			// above.
			if (Project.HasDetailedRunCosts())
			{
				back.AddItem(new OverviewInfo(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.I078")));
			}
			if (Project.HasDetailedRepairRes())
			{
				back.AddItem(new OverviewInfo(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.I080")));
			}
			return back;
		}

		/// <summary>
		/// Erstellt den Steuer-Block
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateTaxBlock()
		{
			OverviewBlock back;

			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbTaxes_Text"));

			// Without tax, only the no-tax row is added; with tax, depreciation and customer type
			// are always shown and income tax only when above zero.
			if (Project.Tax.HasTax)
			{
				back.AddItem(CreateDepreciation());
				back.AddItem(CreateCustomerType());
				if (Project.Tax.IncomeTax > 0)
				{
					back.AddItem(CreateIncomeTax());
				}
			}
			else
			{
				back.AddItem(CreateNoTax());
			}

			// This note is evaluated separately from HasTax and can appear with either branch.
			if (Project.HasDetailedTax())
			{
				back.AddItem(new OverviewInfo(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.IZero")));
			}
			return back;
		}

		/// <summary>
		/// Erstell den Klima-Block
		/// </summary>
		/// <returns>OverviewBlock</returns>
		public OverviewBlock CreateClimateBlock()
		{
			string energy;
			string climate;
			OverviewBlock back;
			string name;

			// Project.Duration is formatted with no decimals and becomes the first value in the
			// text.
			energy = Decimal2String(Project.Duration(), 0);
			// The production sum is scaled by 0.0008 and rounded for display, e.g. a sum of 50,000
			// gives 40.
			climate = Decimal2String(Project.ProductionSum() * 0.0008m, 0);
			back = new OverviewBlock(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbClimate_Text"), 3);
			name = string.Format(StringTable.GetString("Galnelio.Wirtschaftlichkeit.calcLorsatix.ts.lbEEAPR_Text"), energy, climate);
			back.AddItem(new OverviewInfo(name));
			return back;
		}

		/// <summary>
		/// Erstellt alle Blöcke
		/// </summary>
		protected override void Generate()
		{
			// The explanation block is passed as the head and the climate block as the foot; the
			// remaining blocks are added in the sequence of these calls.
			AddBlockHead(CreateExplBlock());
			AddBlock(CreateInvestmentBlock());
			AddBlock(CreateKeyDataBlock());
			AddBlock(CreateTechDataBlock());
			AddBlock(CreateRunningCostsBlock());
			AddBlock(CreateFinancingBlock());
			AddBlock(CreateTaxBlock());
			AddBlockFoot(CreateClimateBlock());
		}
	}
}
