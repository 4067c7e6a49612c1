/*
 * Builds a project's financial table year by year. CalculatePlan sizes the row array with
 * CalcRows, then fills it from top to bottom: income rows, running costs and a balance; investment
 * costs and one payment row per credit with further balances; then an account section. It ends by
 * calling removeIgnoredYears. Optional rows appear under project conditions or when unfilled rows
 * are set to be visible. getToolTipCredit maps a row back to a credit by repeating the same row
 * order, so these three methods must stay in step.
 */
using Galnelio.Wirtschaftlichkeit.Data;
using System;
using System.Linq;
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    /// <summary>
    /// Kreditverlauf
    /// </summary>
    public partial class FinancePlan : Plan
    {
        public bool RunningCostsExpand { get; set; }

        public override string Title
        {
            get { return StringTable.GetString("plan.plantitle"); }
        }

        public override string Info
        {
            // Builds the hint from string-table entries. It uses one entry for single-year steps,
            // or a formatted entry naming YearStep otherwise, and adds one more entry for
            // installations after the year and month tested below.
            get
            {
                String txt = StringTable.GetString("info.10");
                if (YearStep == 1)
                {
                    txt += " " + StringTable.GetString("info.16");
                }
                else
                {
                    txt += " " + String.Format(StringTable.GetString("info.12"), YearStep);
                }
                if (Project.Installation.Year > 2014 || (Project.Installation.Year == 2014 && Project.Installation.Month > 7))
                {
                    txt += " " + StringTable.GetString("info.13");
                }
                return txt;
            }
        }

        public override string InfoWithEEGInfo
        {
            get
            {
                String txt = "";
                txt += Info;
                // Exactly one of two entries is appended on a new line. A month equal to the
                // cut-off month counts as later here, unlike the strict test in Info.
                if (Project.Installation.Year > 2012 || (Project.Installation.Year == 2012 && Project.Installation.Month >= 4))
                {
                    txt += "\n" + StringTable.GetString("info.17");
                }
                else
                {
                    txt += "\n" + StringTable.GetString("info.18");
                }
                return txt;
            }
        }

        /// <summary>
        /// Set by CalculatePlan from CalcRows and read through Rows; it stays 0 until a plan has
        /// been calculated.
        /// </summary>
        int rows = 0;

        #region IPlan Members

        public override int Rows { get { return rows; } }

        /// <summary>
        /// Returns the credit for which the tooltip has to be shown.
        /// Returns null if no tooltip should be shown.
        /// </summary>
        /// <param name="p_row">Row for which the tooltip should appear. Usually determined from the cell under the mouse cursor.</param>
        public override Credit getToolTipCredit(int p_row)
        {
            // h is the row index taken as the first credit row. The optional rows are added under
            // the same conditions as in CalculatePlan. This offset has to follow any change to the row order in
            // CalculatePlan.
            int h = 9;
            if (Project.Eigenstromnutzung.Direktverbrauch || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                h += 3;
            }
            if (DirektvermarktungEinblenden() || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                h += 1;
            }
            // The rows > h check skips the search when the table holds no credit rows, for example
            // before CalculatePlan has run and rows is still 0.
            if (Project.CreditCount > 0 && rows > h)
            {
                for (int c = 0; c < Project.CreditCount; c++)
                {
                    // Credit c is taken to sit at row h + c. For example, with h = 9 the second
                    // credit (c = 1) is matched at row 10.
                    if (h + c == p_row)
                    {
                        return Project.GetCredit(c);
                    }
                }
            }
            return null; //no tooltip
        }

        /// <summary>
        /// Must equal the number of rows CalculatePlan writes: 13 fixed rows, one per credit, and
        /// each optional row under the same condition used there. For example, two credits, own
        /// consumption and tax payment give 13 + 2 + 3 + 2 = 20.
        /// </summary>
        private int CalcRows() //The number of rows
        {
            int countRows = 0;
            if (Project != null)
            {
                countRows = Project.CreditCount;
                // Fixed rows: year, period, income, running costs, repair reserve, the two
                // CalcBalance rows, investment costs, CalcBalance2, two empty rows, the caption
                // and the account balance.
                countRows += 13;

                if (Project.Eigenstromnutzung.Direktverbrauch || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
                {
                    countRows += 3; //Erlöse aus Eigenstromnutzung, vermiedene Strombezugskosten, EEG Umlage
                }

                if (DirektvermarktungEinblenden() || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
                {
                    countRows += 1; //Erlöse aus Direktvermarktung
                }

                if (Project.HasDeconstrAndResidual())
                {
                    countRows += 1;
                }
                if (Project.HasAccountInterest())
                {
                    countRows += 1;
                }
                if (Project.HasTaxPayment())
                {
                    // Tax payment adds the tax row and the balance after interest and tax.
                    countRows += 2;
                }
            }
            else
            {
                countRows = 0;
            }

            return countRows;
        }

        protected override void CalculatePlan()
        {
            int ctr = 0;
            int stepCredit;
            if (Project == null)
            {
                return;
            }
            // The array is sized before filling. A row written here but not counted by CalcRows
            // would go past the end and throw IndexOutOfRangeException.
            rows = CalcRows();
            data = new CellData[rows][];

            // ctr is the next free row, so the order of these assignments is the display order
            // that getToolTipCredit relies on.
            data[ctr++] = CalcYear();
            data[ctr++] = CalcPeriod();
            //2. Erlöse
            data[ctr++] = CalcIncome();
            if (Project.Eigenstromnutzung.Direktverbrauch || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                data[ctr++] = CalcErloeseEigenstromnutzung();
                data[ctr++] = CalcVermiedeneStrombezugskosten();
                data[ctr++] = CalcEegUmlage();
            }
            if (DirektvermarktungEinblenden() || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                data[ctr++] = CalcErloeseDirektvermarktung();
            }
            //4. Laufende Kosten
            data[ctr++] = CalcRunningCosts();
            data[ctr++] = CalcRepairReserve();
            data[ctr++] = CalcBalance(true);
            data[ctr++] = EmptyRow();
            //1. Investitionskosten
            data[ctr++] = CalcInvestmentCosts();
            data[ctr++] = CalcBalance(false);
            //3. Kredittilgung
            for (stepCredit = 0; stepCredit < Project.CreditCount; stepCredit++)
            {
                data[ctr++] = CalcCreditPayment(stepCredit);
            }
            if (Project.HasDeconstrAndResidual())
            {
                data[ctr++] = CalcDeconstrAndResidual();
            }
            data[ctr++] = CalcBalance2();
            data[ctr++] = EmptyRow();
            data[ctr++] = CaptionRow(StringTable.GetString("calcPlan.title"));
            if (Project.HasAccountInterest())
            {
                data[ctr++] = CalcAccountInterest();
            }
            data[ctr++] = CalcAccountBalance();
            if (Project.HasTaxPayment())
            {
                data[ctr++] = CalcTax();
                data[ctr++] = CalcAccountBalanceAfterIntTax();
            }
            // Runs only after every row has been filled.
            removeIgnoredYears();
        }

        #endregion
    }
}
