/*
 * Builds a medium-detail project summary as a series of titled blocks, each filled with value rows
 * and info texts taken from the inherited Project. Generate creates the blocks one after another
 * and adds each with AddBlock. Most blocks add a row only when its amount is positive or a Project
 * flag is set, so absent or zero items are left out instead of being shown as zero. The row
 * builders, Decimal2String and AddBlock are called unqualified, so they come from OverviewProject
 * or its bases; this class only decides which rows go into which block and in what order.
 */
using System;
using System.Collections.Generic;
using System.Text;

using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Helper;
using Galnelio.Wirtschaftlichkeit.Controls;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
  /// <summary>
  /// Zusammenfassung für OverviewMedium.
  /// </summary>
  public class OverviewMedium : OverviewProject
  {
    // Title for a medium project overview
    public override string Title { get { return StringTable.GetString("SUMMARIZE_PROJECT_MEDIUM"); } }


    /// <summary>
    /// Create a medium summary based on project.
    /// </summary>
    public OverviewMedium()
      : base()
    {
    }


    // Summerize key technical / economical data
    public OverviewBlock CreateKeyDataBlock()
    {
      // The key data rows are always added, with no conditions, in the order capital value,
      // CapIkV, dynamic EKR, ROI and amortisation.
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_KEY_DATA"), false);
      b.AddItem(CreateCapValue());
      b.AddItem(CreateCapIkV());
      b.AddItem(CreateDynamicEKR());
      b.AddItem(CreateDynamicROI());
      b.AddItem(CreateDynamicAmort());
      return b;
    }


    /// <summary>
    /// Creates the explicit overview block.
    /// </summary>
    /// <returns>Block descriptor.</returns>
    OverviewBlock CreateExplBlock()
    {
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_DET_EXPLANATION"), false);
      // Subtracting the installation month from 13 counts the months from installation through
      // December inclusive, e.g. month 4 gives 9 and month 12 gives 1; the value fills the first
      // placeholder of the EXPL1 text, and the EEG payment sum fills the second.
      int rowYears = 13 - Project.Installation.Month;
      string years = rowYears.ToString();
      // The payment sum is formatted with zero decimals through DocDataControl, while the later
      // amounts use the inherited Decimal2String.
      string payment = DocDataControl.Decimal2String(Project.PaymentEegSum(), 0);
      string explanation = string.Format(StringTable.GetString("SUMM_CALCULATION_EXPL1"), years, payment);
      b.AddItem(new OverviewInfo(explanation));

      // The text is reset so that the residual and deconstruction parts build one shared
      // paragraph; when only deconstruction applies, the paragraph starts with a newline.
      explanation = "";
      if (Project.HasResidual()) {
        string residual = Decimal2String(Project.Installation.InvestmentCosts.Residual, 0);
        explanation = string.Format(StringTable.GetString("SUMM_CALCULATION_EXPL12"), residual);
      }
      // A deconstruction after exactly one year produces no text here.
      if (Project.HasDeconstruction() && 1 != Project.DeconstrYears()) {
        int afterYears = Project.DeconstrYears();
        string deconstruction = Decimal2String(Project.Deconstruction(), 0);
        explanation += "\n" + string.Format(StringTable.GetString("SUMM_CALCULATION_EXPL3"), afterYears.ToString(), deconstruction);
      }
      // This repeats the two conditions above, so the combined paragraph is added only when at
      // least one of its parts was written.
      if (Project.HasResidual() || (Project.HasDeconstruction() && 1 != Project.DeconstrYears())) {
        b.AddItem(new OverviewInfo(explanation));
      }

      // The EXPL2 text is always added; when credit interest applies, the credit rate is
      // multiplied by 100 to show it as a percent and appended without rounding.
      explanation = StringTable.GetString("SUMM_CALCULATION_EXPL2");
      if (Project.HasCreditInterest()) {
        explanation += "\n" + string.Format(StringTable.GetString("SUMM_CALCULATION_EXPL5"), (Project.Interest(InterestType.Credit) * 100).ToString());
      }
      b.AddItem(new OverviewInfo(explanation));

      decimal additionalOwnCap = Project.AdditionalOwnCap();
      // Only a negative additional own capital produces a note; zero or positive values add
      // nothing.
      if (additionalOwnCap < 0) {
        explanation = string.Format(StringTable.GetString("SUMM_CALCULATION_EXPL6"), Decimal2String(additionalOwnCap, 0));
        b.AddItem(new OverviewInfo(explanation));
      }
      if (Project.HasVatPayment()) {
        b.AddItem(new OverviewInfo(StringTable.GetString("SUMM_CALCULATION_EXPL4")));
      }
      return b;
    }


    /// <summary>
    /// Creates the installation data overview block.
    /// </summary>
    /// <returns>Block descriptor.</returns>
    public OverviewBlock CreateTechDataBlock()
    {
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_TECH_DATA"));
      b.AddItem(CreateInstType());
      b.AddItem(CreateInstSize());
      b.AddItem(CreateInstProfit());
      b.AddItem(CreateInstPowerLoss());
      b.AddItem(CreateInstDate());
      b.AddItem(CreateInstDuration());
      // The itemised EEG payment list is preferred; when it is null or empty, a single EEG payment
      // row and a payment-after-EEG row are added instead.
      List<OverviewValue> paymentEeg = CreateInstPaymentEegListe();
      if (null != paymentEeg && paymentEeg.Count > 0) {
        b.AddRange(paymentEeg);
      } else {
        b.AddItem(CreateInstPaymentEeg());
        b.AddItem(CreateInstPaymentAfterEeg());
      }
      // The detailed-profit note goes last, after all value rows.
      if (Project.HasDetailedProfit()) {
        b.AddItem(new OverviewInfo(StringTable.GetString("SUMMARIZE_DATA_EEG_INFO"), true));
      }
      return b;
    }


    /// <summary>
    /// Creates the financing block.
    /// </summary>
    /// <returns>Overview block including all financing information.</returns>
    public OverviewBlock CreateFinancingBlock()
    {
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_FINANCING"));
      // A subsidy row appears only when the investment costs are not entered as a single total.
      if (Project.Installation.InvestmentCosts.Type != InvestmentCostType.Total) {
        b.AddItem(CreateSubsidy());
      }
      int counter = 0;
      Credit credit = null;
      // Credits are read by index from 0 to CreditCount - 1, and a row is added only when both
      // Condition and Variant are set.
      while (counter < Project.CreditCount) {
        credit = Project.Financing.GetCredit(counter);
        if (credit.Condition != null) {
          if (credit.Variant != null) {
            // nur sofern Kredit enthalten
            b.AddItem(CreateCredit(credit));
          }
        }
        counter++;
      }
      // The own capital, interest and credit interest rows each appear only when their value is
      // positive or their flag is set.
      if (Project.OwnCapital() > 0) {
        b.AddItem(CreateOwnCapital());
      }
      if (Project.Financing.Interest > 0) {
        b.AddItem(CreateInterest());
      }
      if (Project.Financing.HasCreditInterest) {
        b.AddItem(CreateCreditInterest());
      }
      return b;
    }


    /// <summary>
    /// Creates the investment block.
    /// </summary>
    /// <returns>Overview block including all investment information.</returns>
    public OverviewBlock CreateInvestmentBlock()
    {
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_INVEST"), false);
      // With itemised costs, each cost part with a positive amount gets its own row; the
      // total-costs row is added in every case.
      if (Project.Installation.InvestmentCosts.Type != InvestmentCostType.Total) {
        if (Project.Installation.InvestmentCosts.Generator > 0) {
          b.AddItem(CreateInvestGenerator());
        }
        if (Project.Installation.InvestmentCosts.Inverter > 0) {
          b.AddItem(CreateInvestInverter());
        }
        if (Project.Installation.InvestmentCosts.Counter > 0) {
          b.AddItem(CreateInvestCounter());
        }
        if (Project.Installation.InvestmentCosts.Connection > 0) {
          b.AddItem(CreateInvestConnection());
        }
        if (Project.Installation.InvestmentCosts.Installation > 0) {
          b.AddItem(CreateInvestInstallation());
        }
        if (Project.Installation.InvestmentCosts.Misc > 0) {
          b.AddItem(CreateInvestMisc());
        }
      }
      b.AddItem(CreateInvestTotCosts());
      return b;
    }


    /// <summary>
    /// Creates the running costs block.
    /// </summary>
    /// <returns>Overview block including the running costs of the system.</returns>
    public OverviewBlock CreateRunningCostsBlock()
    {
      OverviewBlock b = new OverviewBlock(StringTable.GetString("CALC_RUNCOST_ARGS"), false);
      b.AddItem(CreateCostsTotal());
      // The total row is always added; a Total cost type then adds only a percentage row, while an
      // itemised type adds one row for each positive cost item.
      if (Project.Installation.RunningCosts.Type == RunningCostsType.Total) {
        b.AddItem(CreateCostsPercentage());
      } else {
        if (Project.Installation.RunningCosts.Repair > 0) {
          b.AddItem(CreateCostsRepair());
        }
        if (Project.Installation.RunningCosts.Service > 0) {
          b.AddItem(CreateCostsService());
        }
        if (Project.Installation.RunningCosts.Counter > 0) {
          b.AddItem(CreateCostsCounter());
        }
        if (Project.Installation.RunningCosts.Rent > 0) {
          b.AddItem(CreateCostsRent());
        }
        if (Project.Installation.RunningCosts.Insurance > 0) {
          b.AddItem(CreateCostsInsurance());
        }
        if (Project.Installation.RunningCosts.Administration > 0) {
          b.AddItem(CreateCostsAdmin());
        }
        if (Project.Installation.RunningCosts.Misc > 0) {
          b.AddItem(CreateCostsMisc());
        }
      }
      // The annual increase row is added only when the increase is above zero.
      if (null != Project.Installation && null != Project.Installation.RunningCosts) {
        if (Project.Installation.RunningCosts.AnnualIncrease > 0) {
          b.AddItem(CreateAnnualIncrease());
        }
      }
      if (Project.Installation.RunningCosts.RepairReserve > 0) {
        b.AddItem(CreateRepairReserve());
      }
      // The detail notes come after all running-cost values, so they close the block.
      if (Project.HasDetailedRunCosts()) {
        b.AddItem(new OverviewInfo(StringTable.GetString("SUMM_RUNCOST_DETAIL_INFO")));
      }
      if (Project.HasDetailedRepairRes()) {
        b.AddItem(new OverviewInfo(StringTable.GetString("SUMM_REPAIRRES_DETAIL_INFO")));
      }
      return b;
    }


    /// <summary>
    /// Creates the tax block.
    /// </summary>
    /// <returns>Overview block including any tax relevant content.</returns>
    public OverviewBlock CreateTaxBlock()
    {
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_TAX"));
      // With tax enabled, the depreciation and customer type rows are always added and the income
      // tax row only when it is positive; without tax, only the no-tax row is added.
      if (Project.Tax.HasTax) {
        b.AddItem(CreateDepreciation());
        b.AddItem(CreateCustomerType());
        if (Project.Tax.IncomeTax > 0) {
          b.AddItem(CreateIncomeTax());
        }
      } else {
        b.AddItem(CreateNoTax());
      }
      // The detailed-tax note is added whether or not tax is enabled.
      if (Project.HasDetailedTax()) {
        b.AddItem(new OverviewInfo(StringTable.GetString("OVERVIEW_TAXINFO")));
      }
      return b;
    }


    /// <summary>
    /// Creates the climate protection block.
    /// </summary>
    /// <returns>Overview block including information about savings of CO2.</returns>
    public OverviewBlock CreateClimateBlock()
    {
      string t = string.Empty;
      string dur = Decimal2String(Project.Duration(), 0);
      // The CO2 figure is the production sum times 0.0008, shown with no decimals; a production
      // sum of 100000 gives 80.
      string CO2Saving = Decimal2String(Project.ProductionSum() * 0.0008m, 0);
      OverviewBlock b = new OverviewBlock(StringTable.GetString("SUMM_CO2_SAVING"), false);
      t = string.Format(StringTable.GetString("SUMM_CO2_SAVING_TEXT"), dur, CO2Saving);
      b.AddItem(new OverviewInfo(t));
      return b;
    }


    // Create the summarize
    protected override void Generate()
    {
      // The blocks are added in this order, so the climate and explanation blocks come before the
      // investment, key data, technical, running cost, financing and tax blocks.
      AddBlock(CreateClimateBlock());
      AddBlock(CreateExplBlock());
      AddBlock(CreateInvestmentBlock());
      AddBlock(CreateKeyDataBlock());
      AddBlock(CreateTechDataBlock());
      AddBlock(CreateRunningCostsBlock());
      AddBlock(CreateFinancingBlock());
      AddBlock(CreateTaxBlock());
    }
  }
}
