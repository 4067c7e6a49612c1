/*
 * Assembles the project report as four titled blocks, each filled with items from the inherited
 * Create helpers and read from the shared Project. Generate is the entry point: it builds the
 * blocks one after another and adds them to the report. The report title and every block heading
 * come from StringTable lookups, so their text depends on the string table contents.
 */
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
    public class OverviewSummary : OverviewProject
    {
        public override string Title
        {
            get { return StringTable.GetString("$Projektbericht$"); }
        }

        public OverviewSummary()
            : base()
        {
        }
               
        private OverviewBlock CreateTechDataBlock()
        {
            OverviewBlock block = null;

            block = new OverviewBlock(StringTable.GetString("$allgemeine_Projektdaten$"), true);

            block.AddItem(this.CreateInstType());
            block.AddItem(this.CreateInstSize());
            block.AddItem(this.CreateInstProfit());
            block.AddItem(this.CreateInstDate());
            block.AddItem(this.CreateInstDuration());
            block.AddItem(this.CreateInstPaymentEeg());
            block.AddItem(this.CreateCostsTotal());
            return block;
        }
        
        private OverviewBlock CreateFinancingBlock()
        {
            OverviewBlock block = new OverviewBlock(StringTable.GetString("$finanzierung$"), false);
            block.AddItem(this.CreateInvestTotCosts());
            block.AddItem(this.CreateInvestTotalPerSize());

            for (int i = 0; i < Project.CreditCount; i++)
            {
                Credit credit = (Credit)Project.Financing.GetCredit(i);
                // A credit with no condition or no variant is skipped. The financing block can
                // therefore list fewer credits than CreditCount, and the own-capital item is still
                // appended after whatever credits remain.
                if (credit.Condition == null || credit.Variant == null) continue;
                
                block.AddItem(this.CreateCredit(credit));
            }
            block.AddItem(this.CreateOwnCapital());
            return block;
        }

        private OverviewBlock CreateKeyDataBlock()
        {
            OverviewBlock block = new OverviewBlock(StringTable.GetString("$kennzahlen$"), true);
            block.AddItem(this.CreateCapValue());
            block.AddItem(this.CreateCapIkV());
            block.AddItem(this.CreateDynamicAmort());
            return block;
        }


        private OverviewBlock CreateTaxBlock()
        {
            OverviewBlock block = new OverviewBlock(StringTable.GetString("$steuern$"), true);

            block.AddItem(this.CreateWithTax());
            return block;
        }

        /// <summary>
        /// The report shows the blocks in the order they are added here: general project data, key
        /// figures, financing, then taxes. Swapping these calls reorders the report.
        /// </summary>
        protected override void Generate()
        {
            this.AddBlock(this.CreateTechDataBlock());
            this.AddBlock(this.CreateKeyDataBlock());
            this.AddBlock(this.CreateFinancingBlock());
            this.AddBlock(this.CreateTaxBlock());
        }
    }
}
