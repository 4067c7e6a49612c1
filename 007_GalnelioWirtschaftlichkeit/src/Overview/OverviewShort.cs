/*
 * Builds the compact project overview as a sequence of titled blocks, each filled with value items
 * or info texts taken from the Project held by the base class. Generate drives the whole process:
 * it adds six body blocks in a fixed order (technical data, investment, running costs, financing,
 * tax, key figures), then an explanatory head block and a climate foot block. Each Create...Block
 * method starts a block with a heading looked up in StringTable and adds most rows only when the
 * matching project value is set or positive, so the rows shown change with the input. Most amounts
 * are rounded to whole units before they go into localized format strings.
 */
using System.Collections.Generic;
using System.Text;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Controls;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
    /// <summary>
    /// Compact variant of OverviewProject; its layout is fixed entirely by Generate.
    /// </summary>
    public class OverviewShort : OverviewProject
    {
        public override string Title
        {
            // The heading is looked up again on every read, not cached.
            get { return StringTable.GetString("Title_KOMPAKT"); }
        }

        public OverviewShort()
        {
        }

        /// <summary>
        /// Always adds exactly three items, in this order, under the income heading.
        /// </summary>
        public OverviewBlock CreateKeyDataBlock()
        {
            OverviewBlock block = new OverviewBlock(StringTable.GetString("Head_EINNAHMEN"));
            block.AddItem(CreateCapValue());
            block.AddItem(CreateCapIkV());
            block.AddItem(CreateDynamicAmort());
            return block;
        }

        /// <summary>
        /// The 2 passed to the block constructor is kept as given; the info texts built here are
        /// added one after another, and the residual/deconstruction text and the own-capital text
        /// may be left out.
        /// </summary>
        private OverviewBlock CreateExplBlock()
        {
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Title_TARIFZEITRAUM"), 2);

            // With Month in 1 to 12 this counts the months from the installation month through
            // December inclusive, e.g. installation in April (4) gives 13 - 4 = 9.
            int remainder = 13 - this.Project.Installation.Month;
            string value = remainder.ToString();
            // The EEG payment total is formatted without decimals and is the second argument of
            // the period text.
            string value2 = DocDataControl.Decimal2String(this.Project.PaymentEegSum(), 0);
            string d = string.Format(StringTable.GetString("Label_PERIODE"), value, value2);
            retVal.AddItem(new OverviewInfo(d));

            // d is reused: the residual text replaces it, and the deconstruction text is then
            // appended after an "<LF>" separator.
            d = "";
            if (this.Project.HasResidual())
            {
                value = Decimal2String(this.Project.Installation.InvestmentCosts.Residual, 0);
                d = string.Format(StringTable.GetString("Label_FOERDERSUMME_Gesamt"), value);
            }
            // Deconstruction is described only when its year count is not 1, so a one-year
            // deconstruction produces no text here.
            if (this.Project.HasDeconstruction() && this.Project.DeconstrYears() != 1)
            {
                int deconstrYears = this.Project.DeconstrYears();
                value = deconstrYears.ToString();
                value2 = Decimal2String(this.Project.Deconstruction(), 0);
                d = d + "<LF>" + string.Format(StringTable.GetString("LABEL_RUECKBAUKOSTEN"), value, value2);
            }
            // Added only when one of the two texts above was set, so no empty info item is added.
            if (this.Project.HasResidual() || (this.Project.HasDeconstruction() && this.Project.DeconstrYears() != 1))
            {
                retVal.AddItem(new OverviewInfo(d));
            }

            // The equity percentage label is always shown; the credit interest line is added under
            // it only when the project has credit interest.
            d = StringTable.GetString("LABEL_PROZENTE_EIGENKAPITAL");
            if (this.Project.HasCreditInterest())
            {
                // The rate is multiplied by 100 for display, and decimal multiplication keeps the
                // scale, so 0.045 is shown as "4.500".
                d = d + "<LF>" + string.Format(StringTable.GetString("CAPITALINTEREST"), (this.Project.Interest(InterestType.Credit) * 100M).ToString());
            }
            retVal.AddItem(new OverviewInfo(d));

            decimal additionalOwnCap = this.Project.AdditionalOwnCap();
            // Only a negative additional own capital is reported; zero or a positive value adds
            // nothing.
            if (additionalOwnCap < 0M)
            {
                value = Decimal2String(additionalOwnCap, 0);
                d = string.Format(StringTable.GetString("OWNCAPITAL"), value);
                retVal.AddItem(new OverviewInfo(d));
            }

            if (this.Project.HasVatPayment())
            {
                d = StringTable.GetString("Label_EINSPEISUNG");
                retVal.AddItem(new OverviewInfo(d));
            }
            return retVal;
        }

        /// <summary>
        /// Six installation items are always added first; the payment rows and the optional notes
        /// follow.
        /// </summary>
        public OverviewBlock CreateTechDataBlock()
        {
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Head_TECHDATA"));
            retVal.AddItem(CreateInstType());
            retVal.AddItem(CreateInstSize());
            retVal.AddItem(CreateInstProfit());
            retVal.AddItem(CreateInstPowerLoss());
            retVal.AddItem(CreateInstDate());
            retVal.AddItem(CreateInstDuration());

            // A non-empty list of EEG payment values takes the place of the two single payment
            // items below, and the two forms are never shown together.
            List<OverviewValue> capacityStream = CreateInstPaymentEegListe();
            if (capacityStream != null && capacityStream.Count > 0)
            {
                retVal.AddRange(capacityStream);
            }
            else
            {
                retVal.AddItem(CreateInstPaymentEeg());
                retVal.AddItem(CreateInstPaymentAfterEeg());
            }

            if (this.Project.HasDetailedProfit())
            {
                retVal.AddItem(new OverviewInfo(StringTable.GetString("Head_DETAILTECHDATEN"), true));
            }

            // Direct consumption adds two rows together: the consumption itself and the total of
            // saved purchase costs.
            if (this.Project.Eigenstromnutzung.Direktverbrauch)
            {
                retVal.AddItem(CreateDirektverbrauch());
                retVal.AddItem(CreateGesparteStrombezugsKostenTotal());
            }

            // Direct marketing is shown only for a share above zero.
            if (this.Project.Eigenstromnutzung.DirektvermarktungsQuote > 0M)
            {
                retVal.AddItem(CreateDirektvermarktung());
            }
            return retVal;
        }

        public OverviewBlock CreateFinancingBlock()
        {
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Head_FINANZIERUNG"));

            // The subsidy row belongs only to projects whose investment costs are entered as
            // partial costs.
            if (this.Project.Installation.InvestmentCosts.Type == InvestmentCostType.PartialInvestmentCosts)
            {
                retVal.AddItem(CreateSubsidy());
            }

            // Credits are read by index up to CreditCount, and any credit missing its condition or
            // its variant is skipped without a row.
            for (int num = 0; num < this.Project.CreditCount; num++)
            {
                Credit credit = (Credit) this.Project.Financing.GetCredit(num);
                if (credit.Condition != null && credit.Variant != null)
                {
                    retVal.AddItem(CreateCredit(credit));
                }
            }

            // Own capital, interest and credit interest each appear only when present or positive.
            if (this.Project.OwnCapital() > 0M)
            {
                retVal.AddItem(CreateOwnCapital());
            }

            if (this.Project.Financing.Interest > 0M)
            {
                retVal.AddItem(CreateInterest());
            }

            if (this.Project.Financing.HasCreditInterest)
            {
                retVal.AddItem(CreateCreditInterest());
            }
            return retVal;
        }

        public OverviewBlock CreateInvestmentBlock()
        {
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Head_INVESTITION"));
            InvestmentCosts investmentCosts = this.Project.Installation.InvestmentCosts;

            // Partial costs are listed one per category, skipping zero or negative amounts; for
            // any other cost type only the total row below is shown.
            if (investmentCosts.Type == InvestmentCostType.PartialInvestmentCosts)
            {
                if (investmentCosts.Generator > 0M)
                {
                    retVal.AddItem(CreateInvestGenerator());
                }
                if (investmentCosts.Inverter > 0M)
                {
                    retVal.AddItem(CreateInvestInverter());
                }
                if (investmentCosts.Counter > 0M)
                {
                    retVal.AddItem(CreateInvestCounter());
                }
                if (investmentCosts.Connection > 0M)
                {
                    retVal.AddItem(CreateInvestConnection());
                }
                if (investmentCosts.Installation > 0M)
                {
                    retVal.AddItem(CreateInvestInstallation());
                }
                if (investmentCosts.Misc > 0M)
                {
                    retVal.AddItem(CreateInvestMisc());
                }
            }

            // The total is added in every case, so the block always has at least one row.
            retVal.AddItem(CreateInvestTotCosts());
            return retVal;
        }

        public OverviewBlock CreateRunningCostsBlock()
        {
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Head_RUNNINGCOSTS"));
            // The total running costs row always comes first in the block.
            retVal.AddItem(CreateCostsTotal());

            RunningCosts runningCosts = this.Project.Installation.RunningCosts;
            // Any type other than partial costs is shown as one percentage row; partial costs are
            // split into their positive categories.
            if (runningCosts.Type != RunningCostsType.PartialRunningCosts)
            {
                retVal.AddItem(CreateCostsPercentage());
            }
            else
            {
                if (runningCosts.Repair > 0M)
                {
                    retVal.AddItem(CreateCostsRepair());
                }
                if (runningCosts.Service > 0M)
                {
                    retVal.AddItem(CreateCostsService());
                }
                if (runningCosts.Counter > 0M)
                {
                    retVal.AddItem(CreateCostsCounter());
                }
                if (runningCosts.Rent > 0M)
                {
                    retVal.AddItem(CreateCostsRent());
                }
                if (runningCosts.Insurance > 0M)
                {
                    retVal.AddItem(CreateCostsInsurance());
                }
                if (runningCosts.Administration > 0M)
                {
                    retVal.AddItem(CreateCostsAdmin());
                }
                if (runningCosts.Misc > 0M)
                {
                    retVal.AddItem(CreateCostsMisc());
                }
            }

            // The annual increase row appears only for a positive increase.
            if (this.Project.Installation != null && this.Project.Installation.RunningCosts != null
                && this.Project.Installation.RunningCosts.AnnualIncrease > 0M)
            {
                retVal.AddItem(CreateAnnualIncrease());
            }

            if (this.Project.Installation.RunningCosts.RepairReserve > 0M)
            {
                retVal.AddItem(CreateRepairReserve());
            }

            // The two notes are independent, so both can appear, in this order.
            if (this.Project.HasDetailedRunCosts())
            {
                retVal.AddItem(new OverviewInfo(StringTable.GetString("Msg_GeneralRunningCosts_W"), true));
            }

            if (this.Project.HasDetailedRepairRes())
            {
                retVal.AddItem(new OverviewInfo(StringTable.GetString("Msg_GeneralRunningCosts_RR"), true));
            }
            return retVal;
        }

        public OverviewBlock CreateTaxBlock()
        {
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Label_STEUERSTATUS"));

            // With tax, depreciation and customer type are always shown and income tax only when
            // positive; without tax a single no-tax row replaces them.
            if (this.Project.Tax.HasTax)
            {
                retVal.AddItem(CreateDepreciation());
                retVal.AddItem(CreateCustomerType());
                if (this.Project.Tax.IncomeTax > 0M)
                {
                    retVal.AddItem(CreateIncomeTax());
                }
            }
            else
            {
                retVal.AddItem(CreateNoTax());
            }

            // This note is added whether or not tax applies.
            if (this.Project.HasDetailedTax())
            {
                retVal.AddItem(new OverviewInfo(StringTable.GetString("Msg_Detailed"), true));
            }
            return retVal;
        }

        /// <summary>
        /// Produces one info text under a climate heading; the 3 passed to the block constructor is
        /// kept as given.
        /// </summary>
        private OverviewBlock CreateClimateBlock()
        {
            string v = Decimal2String(this.Project.Duration(), 0);
            // The production sum is multiplied by the fixed factor 0.0008 and rounded to whole
            // units, e.g. a sum of 50000 gives "40".
            string s = Decimal2String(this.Project.ProductionSum() * 0.0008M, 0);
            OverviewBlock retVal = new OverviewBlock(StringTable.GetString("Head_ClimatePositivEffects"), 3);
            string text = string.Format(StringTable.GetString("Msg_ClimatePositivEffect"), v, s);
            retVal.AddItem(new OverviewInfo(text));
            return retVal;
        }

        /// <summary>
        /// The six body blocks are added in this order, which sets the order in which they appear;
        /// the explanatory block goes in as the head and the climate block as the foot, through
        /// their own methods.
        /// </summary>
        protected override void Generate()
        {
            this.AddBlock(this.CreateTechDataBlock());
            this.AddBlock(this.CreateInvestmentBlock());
            this.AddBlock(this.CreateRunningCostsBlock());
            this.AddBlock(this.CreateFinancingBlock());
            this.AddBlock(this.CreateTaxBlock());
            this.AddBlock(this.CreateKeyDataBlock());
            this.AddBlockHead(this.CreateExplBlock());
            this.AddBlockFoot(this.CreateClimateBlock());
        }
    }
}
