/*
 * Builds the rows of a yearly result table for a project. Each row is an array of cells: column 0
 * holds the caption and each following column holds one currency value per displayed year.
 * CalculatePlan first sizes the table through CalcRows, then fills the rows in a fixed order. Some
 * rows appear only when project flags are set or when the global setting for showing unfilled rows
 * is on. getToolTipCredit maps a row index back to a credit by recounting the optional rows that
 * come before the credit rows, so CalcRows, CalculatePlan and getToolTipCredit must stay in
 * agreement. Info and InfoWithEEGInfo build the explanatory text from the year step, direct
 * consumption and the installation date.
 */
using System;
using System.Text;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    public class ResultPlan : Plan
    {
        public ResultPlan() {
        }

        public override string Title
        {
            get { return StringTable.GetString(354); }
        }

        public override string Info
        {
            get
            {
                string sTemp;

                sTemp = string.Empty;
                // A year step of 1 appends fixed text 396. Any other step uses text 1576 as a
                // format string with the step inserted, so a step of 5 fills its placeholder with
                // 5.
                if (YearStep == 1)
                {
                    sTemp = sTemp + StringTable.GetString(394) + " " + StringTable.GetString(396);
                }
                else
                {
                    sTemp = sTemp + StringTable.GetString(394) + " " +
                            string.Format(StringTable.GetString(1576), this.YearStep);
                }

                if (Project.Eigenstromnutzung.Direktverbrauch == true)
                {
                    sTemp = sTemp + Environment.NewLine + StringTable.GetString(395);
                }

                // Applies from August 2014 onward: 2014 with month 8 qualifies, 2014 with month 7
                // does not, and any later year always does.
                if (Project.Installation.Year > 2014 ||
                    (Project.Installation.Year == 2014 && Project.Installation.Month > 7))
                {
                    sTemp = sTemp + Environment.NewLine + StringTable.GetString(393);
                }

                return sTemp;
            }
        }

        public override string InfoWithEEGInfo
        {
            get
            {
				string sTemp;

                sTemp = string.Empty;
                sTemp += Info;

                // Installations from April 2012 onward get text 527. Earlier ones, such as 2012
                // with month 3, get text 1298.
                if (Project.Installation.Year > 2012 ||
                    (Project.Installation.Year == 2012 && Project.Installation.Month >= 4))
                {
                    sTemp = sTemp + Environment.NewLine + StringTable.GetString(527);
                }
                else
                {
                    sTemp = sTemp + Environment.NewLine + StringTable.GetString(1298);
                }

                return sTemp;
            }
        }

        /// <summary>
        /// Set only by CalculatePlan from CalcRows, so it stays 0 until the plan has been
        /// calculated.
        /// </summary>
        int m_Rows;

        public override int Rows
        {
            get { return m_Rows; }
        }


        int CalcRows()
        {
            int rows = 0;
            
            if (Project == null)
            {
                return 0;
            }
                                    
            // The 16 fixed rows are six before the credits (year, period, income, income for tax,
            // empty row, running costs) and ten after them (depreciation, special depreciation,
            // expenses for tax, three empty rows, balance after tax, two tax income rows, tax
            // payment). With 2 credits and no optional rows the table has 18 rows.
            rows = Project.CreditCount + 16;

            if (Project.HasResidual()) rows++;
            if (Project.HasRepairReserve()) rows++;
            if (Project.HasDeconstruction()) rows++;
            if (Project.HasTaxBusiness()) rows++;
            // The own-consumption block adds three rows. Both this block and the direct marketing
            // row are also shown whenever unfilled rows are set to be visible.
            if (Project.Eigenstromnutzung.Direktverbrauch ||
                InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                rows = rows + 3;
            }
            if (DirektvermarktungEinblenden() ||
                InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                rows++; //Row for Direktvermarktung Income
            }
            return rows;
        }    

        public override Galnelio.Wirtschaftlichkeit.Data.Credit getToolTipCredit(int p_row)
        {
            // Row index of the first credit row when none of the optional rows is shown: year,
            // period, income, income for tax, empty row and running costs come before it. Each
            // optional row present moves the first credit row down by one.
            int offset = 6;
            int kreditNrDarstellung = 0;

            // Only optional rows placed before the credits shift the offset; the tax business row
            // comes after them and is therefore not counted.
            if (Project.HasResidual())
            {
                ++offset;
            }

            if (Project.HasRepairReserve())
            {
                ++offset;
            }

            if (Project.HasDeconstruction())
            {
                ++offset;
            }

            if (Project.Eigenstromnutzung.Direktverbrauch ||
                InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                offset = offset + 3;
            }

            if (DirektvermarktungEinblenden() ||
                InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                ++offset;
            }

            // If the table has no rows beyond the offset, which includes the case where
            // CalculatePlan has not run and m_Rows is 0, no credit is searched and the method
            // returns null.
            if (m_Rows <= offset)
            {
                kreditNrDarstellung = 0;
            }
            else
            {
                // Credit i sits at row offset + i. With offset 6, row 7 gives credit 1 and row 5
                // gives null.
                for (int rows = 0 ; rows < Project.CreditCount; rows++)
                {
                    if(kreditNrDarstellung + offset == p_row) 
                    {
                        return (Galnelio.Wirtschaftlichkeit.Data.Credit)Project.GetCredit(kreditNrDarstellung);
                    }
                    ++kreditNrDarstellung;
                }
            }

            return null;
        }

        protected override void CalculatePlan()
        {
            int k, j;
            k = 0;

            if (Project == null) return;

            // The row count is computed first so that the array holds exactly the rows appended
            // below. Each condition here must mirror one in CalcRows; otherwise k runs past the
            // end of the array or leaves null rows at the end.
            m_Rows = CalcRows();
                            
            data = new CellData[m_Rows][];

            data[k++] = CalcYear();
            data[k++] = CalcPeriod();
            data[k++] = CalcIncome();
            if (Project.Eigenstromnutzung.Direktverbrauch ||
                InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                data[k++] = CalcErloeseEigenstromnutzung();
                data[k++] = CalcEntnahmeStromBewertet();
                data[k++] = CalcEegUmlage();
            }
            if (DirektvermarktungEinblenden() ||
                InitKlasse.Init.NichtgefuellteTabellenzeilenSichtbar())
            {
                data[k++] = CalcErloeseDirektvermarktung();
            }
            if (Project.HasResidual())
            {
                data[k++] = CalcResidual();
            }
            data[k++] = CalcIncomeForTax();
            data[k++] = EmptyRow();
            data[k++] = CalcRunningCosts();
            if (Project.HasRepairReserve())
            {
                data[k++] = CalcRepairReserve();
            }
            if (Project.HasDeconstruction())
            {
                data[k++] = CalcDeconstruction();
            }

            // The credit rows follow the repair reserve and deconstruction rows directly, which is
            // the position getToolTipCredit computes as its offset.
            for (j = 0; j < Project.CreditCount; j++)
            {
                data[k++] = (CellData[])CalcCreditInterest(j);
            }
            data[k++] = CalcDepreciation();

            data[k++] = CalcSpecialDepreciation();
            data[k++] = CalcExpensesForTax();
            data[k++] = EmptyRow();
            if (Project.HasTaxBusiness())
            {
                data[k++] = CalcTaxBusiness();
            }
            data[k++] = CalcBalanceAfterTax();
            data[k++] = EmptyRow();
            data[k++] = CalcTaxIncomePer();
            data[k++] = CalcTaxIncome();
            data[k++] = EmptyRow();
            data[k++] = CalcTaxPayment();

            // Runs only after every row has been placed in data.
            removeIgnoredYears();
        }

        protected override CellData[] CalcExpensesForTax()
        {
            int calcYear;
            CellData[] result;

            // The array elements start at their defaults and are filled field by field in place.
            result = new CellData[Columns];

            result[0].str = StringTable.GetString(365);
            result[0].valueType = ValueType.String;
            result[0].caption = true;
            result[0].cellType = CellType.Sum;

            calcYear = 0;
            // Column j shows year GetYear(j - 1), so column 1 holds the first displayed year.
            for (int j = 1; j < Columns; j++)
            {
                calcYear = GetYear(j - 1);
                // The sign is flipped so the tax-relevant expenses appear as negative amounts in
                // this sum row.
                result[j].val = -Project.ExpensesForTax_ResultPlan(calcYear);
                result[j].valueType = ValueType.Currency;
                result[j].caption = false;
                result[j].cellType = CellType.Sum;
            }

            return result;
        }

        protected override CellData[] CalcCreditInterest(int credit)
        {
            String name;
            CellData[] result;

            name = Project.GetCreditName(credit);

            result = new CellData[Columns];

            // Credit indexes start at 0 but labels start at 1, so credit 0 without a name is
            // labelled with text 364 followed by " 1".
            var nrText = (credit + 1).ToString();           //get credit number for description

            if (name == "")
            {
                result[0].str = StringTable.GetString(364) + " " + nrText;
            }
            else
            {
                result[0].str = StringTable.GetString(364) + " " + name + "";
            }
           
            result[0].valueType = ValueType.String;
            result[0].caption = true;
            result[0].cellType = CellType.Negative;

           int calcYear = 0;
           for (int j = 1; j < Columns; j++)
           {
               calcYear = GetYear(j - 1);
               // The interest is negated in the same way as the expenses, so each credit row shows
               // its cost as a negative amount.
               result[j].val = -Project.CreditInterest_ResultPlan(credit, calcYear);
               result[j].valueType = ValueType.Currency;
               result[j].caption = false;
               result[j].cellType = CellType.Negative;
           }

           return result;
        }

        protected override CellData[] CalcBalanceAfterTax()
        {
            CellData[] result;

            result = new CellData[Columns];

            result[0].str = StringTable.GetString(678);
            result[0].valueType = ValueType.String;
            result[0].caption = true;
            result[0].cellType = CellType.Sum;

            int calcYear;
            calcYear = 0;
            for (int j = 1; j < Columns; j++)
            {
                calcYear = GetYear(j - 1);
                // Unlike the expense and interest rows, the balance keeps the sign that
                // Project.BalanceAfterTax returns.
                result[j].val = Project.BalanceAfterTax(calcYear);
                result[j].valueType = ValueType.Currency;
                result[j].caption = false;
                result[j].cellType = CellType.Sum;
            }

            return result;
        }
    }
}
