/*
 * Builds a long project overview as a fixed sequence of titled blocks of labelled values, read
 * from the project's installation, investment, financing, running-cost and tax data. Generate adds
 * five blocks in a fixed order, and each block builder reads Project and appends items. Those
 * items come from inherited Create* helpers or are OverviewValue and OverviewInfo objects built
 * from StringTable texts. Many rows appear only when an amount is above zero or a flag is set.
 * Per-year detail Hashtables are keyed by an int year index; AddDetailValues sorts their entries
 * with this class's own Compare and turns each index into a calendar year counted from the
 * installation year.
 */
using System;
using System.Collections;

using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Overview
{

    /// <summary>
    /// The class is its own IComparer so that AddDetailValues can pass this to ArrayList.Sort. The
    /// comparison orders DictionaryEntry items by their int keys.
    /// </summary>
    public class OverviewLong : OverviewProject, IComparer
    {
        /// <summary>
        /// The heading text is looked up in the string table on every read, not cached.
        /// </summary>
        public override string Title
        {
            get
            {
                return (string)StringTable.GetString(StringTable.OverviewTitle);
            }
        }

        /// <summary>
        /// Builds no content itself; the blocks are added when Generate runs.
        /// </summary>
        public OverviewLong()
        {

        }


        /// <summary>
        /// Lists a per-year detail table in ascending key order and skips entries whose value is
        /// zero. Each row is labelled title + year word + calendar year + colon, and the value is
        /// formatted with two decimals. The key is a 1-based year index: with installation year Y,
        /// key 1 shows as Y and key 3 as Y+2. Keys must be boxed ints and values boxed decimals, or
        /// the casts below throw InvalidCastException.
        /// </summary>
        private void AddDetailValues(Hashtable table, string title, string unit, OverviewBlock block)
        {
            // Constructing an ArrayList from the Hashtable copies its DictionaryEntry items in
            // hash order, which is unspecified, so the sort below is what fixes the output order.
            ArrayList keyList = new ArrayList(table);
            // Hashtable keys are unique, so with int keys no two entries compare equal and the
            // order is fully determined.
            keyList.Sort(this);

            foreach (DictionaryEntry entry in keyList)
            {
                // A year whose value is exactly zero produces no row.
                if (decimal.Equals((decimal)entry.Value, 0))
                    continue;

                string value = Decimal2String((decimal)entry.Value, 2);
                // Converts the index to a calendar year: index 1 maps to the installation year
                // itself, hence the minus 1.
                string text = title + StringTable.GetString(StringTable.Year) + (((int)entry.Key) + Project.Installation.Year - 1).ToString() + ":";

                block.AddItem(new OverviewValue(text, value, unit));
            }
        }

        /// <summary>
        /// Collects six key figures in a fixed order into one block. Generate does not add this
        /// block; some of its items, the dynamic EKR and ROI, are also added to the technical
        /// block.
        /// </summary>
        public OverviewBlock CreateKeyDataBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewKeyData));

            block.AddItem(this.CreateCapValue());
            block.AddItem(this.CreateCapIkV());
            block.AddItem(this.CreateDynamicEKR());
            block.AddItem(this.CreateDynamicROI());
            block.AddItem(this.CreateDynamicAmort());
            block.AddItem(this.CreateOwnConsumption());

            return block;
        }

        /// <summary>
        /// Describes the installation (type, size, profit, dates, duration, payments) followed by
        /// the dynamic EKR and ROI figures.
        /// </summary>
        private OverviewBlock CreateTechDataBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewTechnicPart));

            block.AddItem(this.CreateInstType());
            block.AddItem(this.CreateInstSize());
            block.AddItem(this.CreateInstProfit());
            // The power-loss row is shown only when an installation exists and its loss is
            // positive; a zero loss is hidden.
            if (this.Project.Installation != null && this.Project.Installation.PowerLoss > 0)
            {
                block.AddItem(this.CreateInstPowerLoss());
            }
            block.AddItem(this.CreateInstDate());
            block.AddItem(this.CreateInstDuration());

            block.AddItem(this.CreateInstPaymentEeg());
            block.AddItem(this.CreateInstPaymentAfterEeg());
            block.AddItem(this.CreateInstPaymentEegSum());

            block.AddItem(this.CreateDynamicEKR());
            block.AddItem(this.CreateDynamicROI());

            // When the project has detailed profit data, an info line is appended after the
            // figures.
            if (this.Project.HasDetailedProfit())
            {
                block.AddItem(new OverviewInfo((string)StringTable.GetString(StringTable.CreditListAll), true));
            }

            return block;
        }

        /// <summary>
        /// Builds one sub-block for the credit at index creditNum, covering interest, end year,
        /// payout, amount, method, frequency, optional rate change, term, amortisation-free years
        /// and description. It returns null when the project is null or the credit, its variant or
        /// its condition is missing, so callers receive null rather than an empty block.
        /// </summary>
        private OverviewBlock CreateCreditBlock(Project project, int creditNum)
        {
            Credit credit;
            int creditYear;
            string value, text;

            if (project == null)
            {
                return null;
            }

            credit = project.Financing.GetCredit(creditNum);

            if (credit == null || credit.Variant == null || credit.Condition == null)
            {
                return null;
            }

            // The block heading is the credit's own name, taken from the project.
            OverviewBlock block = new OverviewBlock((string)project.GetCreditName(creditNum));

            value = credit.Variant.Interest.ToString();
            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewInterest), value, (string)StringTable.GetString(StringTable.UnitPercent)));

            // The end year is the credit's year offset added to the installation year of
            // this.Project, for example offset 10 with installation year Y gives Y+10.
            creditYear = credit.Year + this.Project.Installation.Year;
            value = creditYear.ToString();
            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewEndYear), value));

            // The payout percentage is shown with one decimal, while the loan sum below has none.
            value = Decimal2String(credit.Condition.Payout, 1);
            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewPaidExceptional), value, (string)StringTable.GetString(StringTable.UnitPercent)));

            value = Decimal2String(credit.Amount, 0);
            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewLoanSum), value, (string)StringTable.GetString(StringTable.UnitCurrency)));

            // Methods other than Annuity and Retainage produce an empty type text, but the row is
            // still added.
            switch (credit.Condition.AmortisationMethod)
            {
                case AmortisationMethod.Annuity:
                    value = (string)StringTable.GetString(StringTable.OverviewAnnuity);
                    break;

                case AmortisationMethod.Retainage:
                    value = (string)StringTable.GetString(StringTable.OverviewConstant);
                    break;

                default:
                    value = "";
                    break;
            }

            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewType), value));

            // The frequency is the payment interval as a fraction of a year, and each branch
            // compares it for exact decimal equality.
            decimal frequency = credit.Condition.AmortisationFreq;

            // 1M / 12M is the truncated decimal 0.0833…; a stored frequency counts as monthly only
            // if it equals that exact quotient, and an unmatched value gives an empty text.
            if (frequency == 1M / 12M)
            {
                value = (string)StringTable.GetString(StringTable.OverviewMonthly);
            }
            else if (frequency == 0.25M)
            {
                value = (string)StringTable.GetString(StringTable.OverviewQuarterly);
            }
            else if (frequency == 0.5M)
            {
                value = (string)StringTable.GetString(StringTable.OverviewHalfYearly);
            }
            else if (frequency == 1M)
            {
                value = (string)StringTable.GetString(StringTable.OverviewYearly);
            }
            else
            {
                value = "";
            }

            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewAmortisationFrequency), value));

            // The rate-change row appears only when the condition has an interest increase. Its
            // label is formatted with the year the interest binding ends, for example binding 5
            // years with installation year Y gives Y+5.
            if (credit.Condition.HasInterestInc)
            {
                creditYear = credit.Variant.InterestBinding + this.Project.Installation.Year;
                text = string.Format((string)StringTable.GetString(StringTable.OverviewCreditRateTransition), creditYear);
                value = credit.Condition.InterestInc.ToString();
                block.AddItem(new OverviewValue(text, value, (string)StringTable.GetString(StringTable.UnitPercent)));
            }

            // The credit term and amortisation-free years are always listed in whole years, even
            // when zero.
            int num = credit.Variant.Period;

            value = num.ToString();
            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewDuration), value, (string)StringTable.GetString(StringTable.UnitYear)));

            int amortFree = credit.Variant.PeriodAmortisationFree;
            value = amortFree.ToString();
            block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewAmortisationFree), value, (string)StringTable.GetString(StringTable.UnitYear)));

            // The description is added as an info line only when it is neither null nor empty.
            string descr = credit.Condition.Description;
            if (descr != null)
            {
                if (descr != "")
                {
                    block.AddItem(new OverviewInfo(descr));
                }
            }

            return block;
        }

        /// <summary>
        /// Lists investment costs according to the cost type. Total gives one total row, Detailed
        /// gives one row per positive component, and any other type gives neither. The residual
        /// value and the deconstruction rows follow for every type.
        /// </summary>
        private OverviewBlock CreateInvestmentBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewInvestment));
            string value;

            if (this.Project.Installation.InvestmentCosts.Type == InvestmentCostType.Total)
            {
                value = Decimal2String(this.Project.Installation.InvestmentCosts.Total, 2);
                block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostTotal), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
            }
            else if (this.Project.Installation.InvestmentCosts.Type == InvestmentCostType.Detailed)
            {
                value = Decimal2String(this.Project.Installation.InvestmentCosts.Generator, 2);

                // A component row needs both a non-empty formatted text and a positive amount, so
                // zero or negative components are left out. The same rule applies to every
                // component below.
                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Generator > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostGenerator), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                value = Decimal2String(this.Project.Installation.InvestmentCosts.Inverter, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Inverter > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostInverter), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                value = Decimal2String(this.Project.Installation.InvestmentCosts.Counter, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Counter > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostCounter), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                value = Decimal2String(this.Project.Installation.InvestmentCosts.Connection, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Connection > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostConnection), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                value = Decimal2String(this.Project.Installation.InvestmentCosts.Installation, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Installation > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostConstruction), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                value = Decimal2String(this.Project.Installation.InvestmentCosts.Misc, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Misc > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostRest), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                value = Decimal2String(this.Project.Installation.InvestmentCosts.Subsidy, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Subsidy > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostSubsidy), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }
            }
            // The residual value is checked for every cost type, not only for Detailed.
            value = Decimal2String(this.Project.Installation.InvestmentCosts.Residual, 2);

            if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Residual > 0)
            {
                block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostResidual), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
            }

            // With a reserve, the reserve amount and its funding duration are shown; the duration
            // row is added even when it is zero. Without a reserve, only the plain deconstruction
            // cost is shown, if positive.
            if (this.Project.Installation.InvestmentCosts.WithReserve)
            {
                value = Decimal2String(this.Project.Installation.InvestmentCosts.DeconstrReserve, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.DeconstrReserve > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostDeconstructionReserve), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }

                int num = this.Project.Installation.InvestmentCosts.Years;

                value = num.ToString();
                block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewReserveDurationFunding), value, (string)StringTable.GetString(StringTable.UnitYear)));
            }
            else
            {
                value = Decimal2String(this.Project.Installation.InvestmentCosts.Deconstruction, 2);

                if (!string.IsNullOrEmpty(value) && this.Project.Installation.InvestmentCosts.Deconstruction > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCostDeconstruction), value, (string)StringTable.GetString(StringTable.UnitCurrency)));
                }
            }

            return block;
        }

        /// <summary>
        /// Sub-block for own capital covering the VAT on investment, additional own capital,
        /// interest and credit interest, each with its per-year overrides.
        /// </summary>
        private OverviewBlock CreateOwnCapitalBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewOwnCredit));

            block.AddItem(this.CreateOwnCapital());

            // The VAT share of investment costs is shown only when the project's tax settings
            // include VAT.
            if (Project.Tax.HasVAT)
            {
                block.AddItem(this.CreateInvestCostsVat());
            }
            block.AddItem(CreateAddOwnCapital());

            // Financing may be null. This guard covers the interest row and its per-year table,
            // and a second guard below covers the credit-interest table.
            if (Project.Financing != null)
            {
                if (Project.Financing.Interest > 0)
                {
                    block.AddItem(this.CreateInterest());
                }
                // Per-year interest values are listed after the base interest, and the detail rows
                // appear even when the base rate is not positive.
                AddDetailValues(Project.Financing.InterestDetail, (string)StringTable.GetString(StringTable.OverviewInterest), (string)StringTable.GetString(StringTable.UnitPercent), block);
            }

            if (Project.HasCreditInterest())
            {
                block.AddItem(CreateCreditInterest());
            }

            if (Project.Financing != null)
            {
                // Per-year credit-interest rows are labelled with the generic sum text, not the
                // interest text.
                AddDetailValues(Project.Financing.CreditInterestDetail, (string)StringTable.GetString(StringTable.Sum), (string)StringTable.GetString(StringTable.UnitPercent), block);
            }

            return block;
        }

        /// <summary>
        /// Builds the financing plan by nesting blocks. The subsidy comes first for detailed costs,
        /// then one credit block per credit, then the own-capital block, then the residual and
        /// deconstruction items.
        /// </summary>
        private OverviewBlock CreateFinancingBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewFinancingPlan));
            int num = 0;

            // The subsidy row exists only for detailed investment costs, because a total-cost
            // entry carries no separate subsidy.
            if (Project.Installation.InvestmentCosts.Type == InvestmentCostType.Detailed)
            {
                block.AddItem(CreateSubsidy());
            }

            // Walks credit indexes 0 to CreditCount-1, so a project with no credits adds none; a
            // null from CreateCreditBlock is passed to AddItem as is.
            while (num < Project.CreditCount)
            {
                block.AddItem(CreateCreditBlock(Project, num));
                num++;
            }

            block.AddItem(this.CreateOwnCapitalBlock());

            if (Project.HasResidual())
            {
                block.AddItem(CreateResidual());
            }

            // Mirrors the investment block: the reserve plus its years when WithReserve is set,
            // otherwise the plain deconstruction cost.
            if (Project.HasDeconstruction())
            {
                if (Project.Installation.InvestmentCosts.WithReserve)
                {
                    block.AddItem(CreateDeconstrRes());
                    block.AddItem(CreateDeconstrResYears());
                }
                else
                {
                    block.AddItem(CreateDeconstr());
                }
            }

            return block;
        }

        /// <summary>
        /// Lists running costs either as positive per-item amounts per annum or as a single
        /// percentage of investment. After that come the total, per-year cost overrides, annual
        /// increase and repair reserve, each with its per-year detail rows.
        /// </summary>
        private OverviewBlock CreateRunningCostsBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewRunningCosts));
            string value;

            if (Project.Installation.RunningCosts.Type == RunningCostsType.Detailed)
            {
                value = Decimal2String(Project.Installation.RunningCosts.Repair, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Repair > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewRepairGeneratorCounter), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }
                value = Decimal2String(Project.Installation.RunningCosts.Service, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Service > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewService), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }

                value = Decimal2String(Project.Installation.RunningCosts.Insurance, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Insurance > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewInsurance), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }
                value = Decimal2String(Project.Installation.RunningCosts.Counter, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Counter > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewCounter), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }
                value = Decimal2String(Project.Installation.RunningCosts.Rent, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Rent > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewRent), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }
                value = Decimal2String(Project.Installation.RunningCosts.Administration, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Administration > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewManagement), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }
                value = Decimal2String(Project.Installation.RunningCosts.Misc, 2);

                if (!string.IsNullOrEmpty(value) && Project.Installation.RunningCosts.Misc > 0)
                {
                    block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewRest), value, StringTable.GetString(StringTable.UnitCurrencyPerAnnum)));
                }
            }
            else if (Project.Installation.RunningCosts.Type == RunningCostsType.Percentage)
            {
                // Percentage mode shows one value with one decimal, in percent per annum.
                value = Decimal2String(Project.Installation.RunningCosts.Percentage, 1);
                block.AddItem(new OverviewValue((string)StringTable.GetString(StringTable.OverviewRunningCostsPercentageOfInvestment), value, StringTable.GetString(StringTable.UnitPercentPerAnnum)));
            }

            block.AddItem(CreateCostsTotal());

            // Per-year total-cost overrides follow the total row in ascending year order.
            AddDetailValues(Project.Installation.RunningCosts.TotalCostsDetail, (string)StringTable.GetString(StringTable.OverviewCosts), StringTable.GetString(StringTable.UnitCurrencyPerAnnum), block);

            // The annual-increase row is shown only when the increase is positive, but its
            // per-year table below is listed regardless.
            if (Project.Installation != null && Project.Installation.RunningCosts != null && Project.Installation.RunningCosts.AnnualIncrease > 0)
            {
                block.AddItem(CreateAnnualIncrease());
            }

            AddDetailValues(Project.Installation.RunningCosts.AnnualIncreaseDetail, (string)StringTable.GetString(StringTable.OverviewAnnualIncrease), StringTable.GetString(StringTable.UnitPercentPerAnnum), block);

            if (Project.Installation != null && Project.Installation.RunningCosts != null && Project.Installation.RunningCosts.RepairReserve > 0)
            {
                block.AddItem(CreateRepairReserve());
            }

            // Repair-reserve detail rows use the plain currency unit, unlike the per-annum units
            // used above.
            AddDetailValues(Project.Installation.RunningCosts.RepairReserveDetail, (string)StringTable.GetString(StringTable.OverviewRepairReserve), StringTable.GetString(StringTable.UnitCurrency), block);

            return block;
        }

        /// <summary>
        /// Lists VAT and tax rows first. It stops there when tax does not apply; otherwise it
        /// continues with depreciation, special depreciation, customer type, income tax and, for
        /// companies, the business tax items.
        /// </summary>
        private OverviewBlock CreateTaxBlock()
        {
            OverviewBlock block = new OverviewBlock((string)StringTable.GetString(StringTable.OverviewTax));

            block.AddItem(CreateVat());
            block.AddItem(CreateTax());

            // Without tax, the block holds only the VAT and tax rows.
            if (!Project.Tax.HasTax)
            {
                return block;
            }

            block.AddItem(CreateDeprType());
            // Only declining-balance depreciation adds its extra parameter row.
            if (Project.Tax != null && Project.Tax.DepreciationType == DepreciationType.Declining)
            {
                block.AddItem(CreateDeprTypeDeclining());
            }
            block.AddItem(CreateDeprDur());

            if (Project.Tax.SpecialDepreciation)
            {
                block.AddItem(CreateSpecialDepr());

                // One row per special-depreciation division whose share is positive; zero
                // divisions are skipped but the loop still runs over every index.
                int num = 0;
                while (num < Project.Tax.SpecDeprDivisionCount)
                {
                    if (Project.Tax.GetSpecDeprDivision(num) > 0)
                    {
                        block.AddItem(CreateSpecialDeprVal(num));
                    }
                    num++;
                }
            }

            block.AddItem(CreateCustomerType());

            if (Project.Tax.IncomeTax > 0)
            {
                block.AddItem(CreateIncomeTax());
            }

            // Per-year income tax overrides are listed whether or not the base rate is positive.
            AddDetailValues(Project.Tax.IncomeTaxDetail, StringTable.GetString(StringTable.OverviewIncomeTax), StringTable.GetString(StringTable.UnitPercent), block);

            // Company customers get an info note and the two business-tax rows plus the tax
            // allowance.
            if (Project.Tax.CustomerType == CustomerType.Company)
            {
                block.AddItem(new OverviewInfo((string)StringTable.GetString(StringTable.OverviewNoIncomeTaxUsed)));
                block.AddItem(CreateBusinessTax());
                block.AddItem(CreateBusiness2Tax());
                block.AddItem(CreateTaxAllowance());
            }

            return block;
        }

        /// <summary>
        /// The call order here sets the block order of the report: technical, investment,
        /// financing, running costs, tax.
        /// </summary>
        protected override void Generate()
        {
            AddBlock(CreateTechDataBlock());
            AddBlock(CreateInvestmentBlock());
            AddBlock(CreateFinancingBlock());
            AddBlock(CreateRunningCostsBlock());
            AddBlock(CreateTaxBlock());
        }

        /// <summary>
        /// Orders DictionaryEntry items by int key, ascending. Anything that is not a
        /// DictionaryEntry or has a non-int key compares equal (0), so such items keep no defined
        /// relative order. Example: keys 3 and 1 return 1, so key 1 sorts first.
        /// </summary>
        public int Compare(object x, object y)
        {
            if (!(x is DictionaryEntry))
            {
                return 0;
            }
            if (!(y is DictionaryEntry))
            {
                return 0;
            }
            DictionaryEntry entry = (DictionaryEntry)x;
            DictionaryEntry entry2 = (DictionaryEntry)y;

            if (!(entry.Key is int) || !(entry2.Key is int))
            {
                return 0;
            }
            int num = (int)entry.Key;
            int num2 = (int)entry2.Key;

            if (num < num2)
            {
                return -1;
            }
            if (num == num2)
            {
                return 0;
            }
            return 1;
        }
    }
}
