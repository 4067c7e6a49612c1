/*
 * Builds the liquidity table of a plan. CalculatePlan sizes the row array with CalcRows, then
 * fills it from top to bottom: year, period, investment and income rows; optional self-consumption
 * and direct-marketing rows; running costs and one row per credit; optional VAT and tax rows; the
 * gross and net cash flow; optional reserve and residual rows; and finally liquidity and cumulated
 * liquidity. CalcRows and CalculatePlan test the same conditions, because the row count fixes the
 * array size. A mismatch would leave null rows or write past the end. getToolTipCredit relies on
 * the same layout to map a table row back to a credit.
 */
using System;
using System.Text;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    public class LiquidityPlan : Plan
    {
        /// <summary>
        /// Set only by CalculatePlan. It stays 0 until the plan is calculated, so getToolTipCredit
        /// returns null before then.
        /// </summary>
        private int rows;
        private bool runningCostsEx;

        public bool RunningCostsExpand
        {
            get => runningCostsEx;
            set => runningCostsEx = value;
        }

        #region properties
        override public string Title
        {
            get => StringTable.GetString(98750); //"Liquiditätsrechnung"
        }

        override public string Info
        {
            get => StringTable.GetString(106994) + "" + String.Format(StringTable.GetString(107652), YearStep);
        }

        override public string InfoWithEEGInfo
        {
            get
            {
                string info;
                info = string.Empty;
                info += this.Info;
                if (Project != null && Project.Installation != null)
                {
                    // Installations from April 2012 onward get text 109332. Earlier ones get
                    // 109176, so March 2012 falls into the else branch.
                    if (Project.Installation.Year > 2012 || (Project.Installation.Year == 2012 && Project.Installation.Month >= 4))
                    {
                        info += "" + StringTable.GetString(109332);
                    }
                    else
                    {
                        info += "" + StringTable.GetString(109176);
                    }
                }
                return info;
            }
        }

        override public int Rows => rows;

        override public Credit getToolTipCredit(int p_row)
        {
            // Row p_row maps to credit index p_row - firstCreditRow, so a row gets a credit only
            // when it lies within firstCreditRow to firstCreditRow + CreditCount - 1.
            int firstCreditRow = 5;
            // The three self-consumption rows and the direct-marketing row sit between income (row
            // 3) and running costs, pushing the credit rows down. With both shown, the first
            // credit is row 9 instead of 5.
            if (Project.Eigenstromnutzung.Direktverbrauch == true || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
                firstCreditRow += 3;
            if (DirektvermarktungEinblenden() || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
                firstCreditRow++;
            // The loop compares each credit index against p_row and returns the first match. A row
            // outside the credit block falls through to null.
            if (Project.CreditCount > 0 && rows > firstCreditRow)
            {
                int i = 0;
                while (i < Project.CreditCount)
                {
                    if (i + firstCreditRow == p_row)
                    {
                        /* Tilgung aus Zeile 7 ... */
                        return (Credit)Project.GetCredit(i);
                    }
                    i++;
                }
            }
            return null;
        }
        #endregion



        #region "protected/private methods"

        /// <summary>
        /// Berechnet die Anzahl der Zeilen die die Liquiditätsrechnung haben wird.
        /// </summary>
        /// <returns></returns>
        private int CalcRows()
        {
            // Without a project the table has no rows, matching the early return in CalculatePlan.
            if (Project == null)
                return 0;
            // The 10 fixed rows are year, period, investment, income, running costs, gross cash
            // flow, two empty rows, liquidity and cumulated liquidity.
            int j = 10 + Project.CreditCount; // Anzahl der Zeilen, die unabhängig sind, z.B. Überschriften,...
            if (Project.HasVatPayment())
            {
                j++;
            }
            // A single caption row serves both the repair reserve and the deconstruction row, so
            // it is counted once when either exists.
            if (Project.HasRepairReserve() || Project.HasDeconstrAndResidual())
            {
                j++; //Überschriftszeile
            }
            if (Project.HasRepairReserve())
            {
                j++;
            }
            if (Project.HasDeconstrAndResidual())
            {
                j++;
            }
            if (Project.HasTaxPayment())
            {
                // Tax adds an empty row, the tax payment and the net cash flow. For example, two
                // credits with VAT and tax give 10 + 2 + 1 + 3 = 16 rows.
                j += 3;
            }
            if (Project.Eigenstromnutzung.Direktverbrauch == true || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                j += 3;
            }

            if (DirektvermarktungEinblenden() || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar()) j++; //zusätzliche Direktvermarktungszeile

            return j;
        }

        /// <summary>
        /// Es werden die Rechnungt inkl der Überschriften aufgestellt
        /// </summary>
        protected override void CalculatePlan()
        {
            int i, k;
            k = 0;
            // Without a project, rows and data keep the values from the previous calculation.
            if (Project == null)
                return;
            // The count is recomputed on each call before the array is allocated, so changes to
            // credits or options take effect here.
            rows = CalcRows();
            data = new CellData[rows][];
            data[k++] = CalcYear();        //Jahr
            data[k++] = CalcPeriod();           //Rechnungsperiode
            data[k++] = CalcInvestmentCostsGross(); //Investitionskosten
            data[k++] = CalcIncome();
            if (Project.Eigenstromnutzung.Direktverbrauch == true || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                data[k++] = CalcErloeseEigenstromnutzung();
                data[k++] = CalcVermiedeneStrombezugskosten();  //vermiedene Strombezugskosten
                data[k++] = CalcEegUmlage();    //EEG-Umlage Eigenverbrauch
            }
            if (DirektvermarktungEinblenden() || InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
                data[k++] = CalcErloeseDirektvermarktung();

            data[k++] = CalcRunningCostsLiq();  // Betriebskosten
            // These rows must come right after running costs, at the offset that getToolTipCredit
            // computes.
            for (i = 0; i < Project.CreditCount; i++)
                data[k++] = CalcCreditPayment(i); //Kapitaldienst
            if (Project.HasVatPayment())
                data[k++] = CalcVatPayment(); //UmsatssteuerZahlung
            data[k++] = CalcGrossCashFlowLiq();
            if (Project.HasTaxPayment())
            {
                data[k++] = EmptyRow();
                data[k++] = CalcTaxPayment(); //Steuerzahlung
                data[k++] = CalcNetCashFlowLiq();   //Cashflow liqu
            }
            data[k++] = EmptyRow();
            if (Project.HasRepairReserve() || Project.HasDeconstrAndResidual())
                data[k++] = CaptionRow(StringTable.GetString(98592));
            if (Project.HasRepairReserve())
                data[k++] = CalcRepairReserve(); //Reparaturrücklage
            if (Project.HasDeconstrAndResidual())
                data[k++] = CalcDeconstrAndResidual(); //Abbruch & Entsorgung + Restwert
            data[k++] = CalcLiquidity();        //Liquidität  
            data[k++] = EmptyRow();
            data[k++] = CalcLiquidityAcc();   //Liquidität kumuliert
            // Called only once every row has been written.
            removeIgnoredYears();
        }
        #endregion
    }
}
