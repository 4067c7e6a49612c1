using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    /// <summary>
    /// Business tables
    /// </summary>
    public abstract class Plan : ITableData
    {
        /// <summary>
        /// Assigning a project clamps the year range to its last year and recalculates the plan.
        /// </summary>
        private Project project;
        private int yearBegin;
        private int yearEnd;
        private int yearStep;
        private List<int> ignoredYears;
        private bool checkIgnoredYears;

        public abstract string Title { get; }
        public abstract string Info { get; }
        public abstract string InfoWithEEGInfo { get; }

        /// <summary>
        /// Rows of cells, each row Columns wide. Cell 0 holds the row caption and cells 1.. hold
        /// the year values in GetYear order.
        /// </summary>
        protected CellData[][] data;

        /// <summary>
        /// Returns the number of rows
        /// </summary>
        public abstract int Rows { get;}

        /// <summary>
        /// Calculates the plan
        /// </summary>
        protected abstract void CalculatePlan();

        /// <summary>
        /// Creates a new instance of a plan
        /// No calculation is done here because all variables haven't been initialized yet on a derived class.
        /// Initializes all zero value things
        /// </summary>
        public Plan()
        {
            ignoredYears = new List<int>();
            yearBegin = 0;
            yearStep = 1;
            yearEnd = 0;
            checkIgnoredYears = true;
        }

        /// <summary>
        /// Removes all year sum columns that are in ignoredYears
        /// </summary>
        protected void removeIgnoredYears()
        {
            // With nothing to drop, or with checking switched off, data keeps its full width.
            if (IgnoredYears == null || IgnoredYears.Count == 0)
                return;
            if (!CheckIgnoredYears)
                return;
            // The entries in IgnoredYears are column indexes into each row, where column 0 is the
            // caption, not calendar years. Each entry shrinks the row by one, so entries are
            // expected to be distinct indexes that exist in the row.
            CellData[][] newData = new CellData[Rows][];

            for (int row = 0; row < data.Length; row++)
            {
                // The width is taken per row, so rows of different lengths each lose
                // IgnoredYears.Count cells.
                newData[row] = new CellData[data[row].Length - IgnoredYears.Count];

                // col walks the source row and i the target row. i advances only for kept columns,
                // so kept cells stay in their order.
                for (int col = 0, i = 0; col < data[row].Length; col++ )
                {
                    if (IgnoredYears.Contains(col))
                        continue;
                    
                    newData[row][i] = data[row][col];
                    i++;
                }
            }
            data = newData;
        }


        /// <summary>
        /// Returns the tooltip progressbar <see cref="Credit"/> part for a specific row
        /// </summary>
        /// <param name="p_row">Row</param>
        /// <returns>Credit to paint the progressbar tooltip</returns>
        public abstract Credit getToolTipCredit(int p_row);

        /// <summary>
        /// Gets or sets a project
        /// Lowers yearEnd and yearBegin to the project's last year if they exceed it
        /// and recalculates the plan.
        /// </summary>
        /// <seealso cref="Galnelio.Wirtschaftlichkeit.Data.Installation.Year"/>
        public Project Project
        {
            get { return project; }
            set
            {
                project = value;
                if (project == null)
                    return;
                // Clamping happens before CalculatePlan, so the plan is never built for years past
                // the project's end.
                if (yearEnd > project.LastYear)
                {
                    yearEnd = project.LastYear;
                }
                if (yearBegin > project.LastYear)
                {
                    yearBegin = project.LastYear;
                }
                // This runs on every non-null assignment, including a reassignment of the same
                // project.
                CalculatePlan();
            }
        }

        /// <summary>
        /// Gets or sets the year display beginning.
        /// Values are ignored without a project, if they aren't positive or if they are bigger than the project's LastYear.
        /// If it's bigger than YearEnd then YearEnd is set to it.
        /// And recalculates the plan.
        /// </summary>
        public int YearBegin
        {
            get { return yearBegin; }
            set
            {
                // Without a project there is no last year to check against, so the value is
                // dropped.
                if (project == null)
                    return;
                // Zero is rejected here and can only be restored through resetYearBegin. Negative
                // values are rejected as well.
                if (value <= 0 || value > project.LastYear)
                    return;
                yearBegin = value;
                // End >= Begin, else we have an empty table with just a 0 year column
                if (yearBegin > yearEnd) yearEnd = yearBegin;

                CalculatePlan();
            }
        }

        /// <summary>
        /// resetYearBegin sets the field only. It does not recalculate, so data reflects the old
        /// begin until the next recalculation.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void resetYearBegin()
        {
            this.yearBegin = 0;
        }
        /// <summary>
        /// Gets or sets the year display ending.
        /// Values are ignored without a project or if they are bigger than the project's LastYear.
        /// If YearBegin is bigger than the new value it's set to it.
        /// It also recalculates the plan.
        /// </summary>
        public int YearEnd
        {
            get { return yearEnd; }
            set
            {
                // Values above the project's last year are dropped, not clamped. This differs from
                // the Project setter.
                if (project == null)
                    return;
                if (value > project.LastYear)
                    return;

                yearEnd = value;
                // A lower end pulls YearBegin down, so Begin <= End holds after each assignment.
                if (yearBegin > yearEnd)
                    yearBegin = yearEnd;
                // The catch rethrows unchanged, so any exception from CalculatePlan reaches the
                // caller with its stack intact.
                try
                {
                    CalculatePlan();
                }
                catch (Exception)
                {
                    throw;
                }
            }
        }

        /// <summary>
        /// Lets you set the yearEnd without recalculating the table.
        /// Won't allow values bigger than the lastYear.
        /// </summary>
        public int setYearEndWithoutCalculation
        {
            get { return yearEnd; }
            set {
                if (project == null)
                    return;
                if (value > project.LastYear)
                    return;

                yearEnd = value;
                if (yearBegin > yearEnd)
                    yearBegin = yearEnd;
            }    
        }

        /// <summary>
        /// Gets or sets the year display step and recalculates the table.
        /// </summary>
        public int YearStep
        {
            get { return yearStep; }
            set
            {
                // A step of 0 would divide by zero in Columns, so it is ignored. Setting the
                // current step again skips the recalculation. Negative steps are not rejected.
                if (yearStep == value || value == 0)
                    return;

                yearStep = value;
                CalculatePlan();
            }
        }

        /// <summary>
        /// Returns the number of columns
        /// </summary>
        public int Columns
        {
            // Counts the caption column plus one column per shown year. The last shown year is
            // always YearEnd, even when it is not on the step grid.
            get
            {
                int years;
                // With no project or step, only the caption column exists.
                if (Project == null)
                    return 1;

                if (YearStep == 0)
                    return 1;

                // Begin 0: year 0 and year 1 are fixed columns, then steps from year 1. Example:
                // End 20, step 5 gives years = 19, 19/5 = 3, remainder 4, so 3+4 = 7 columns.
                // These are the caption and years 0, 1, 6, 11, 16, 20. With step 1, End 20 gives
                // 19+3 = 22 columns, the caption plus years 0..20.
                if (YearBegin == 0)
                {
                    years = (YearEnd - YearBegin -1);
                    return ((years) / YearStep + ((years) % YearStep == 0 ? 3 : 4));
                }

                // Begin > 0: steps from Begin. Example: Begin 3, End 20, step 5 gives years = 17,
                // 17/5 = 3, remainder 2, so 3+3 = 6 columns. These are the caption and years 3, 8,
                // 13, 18, 20. With a zero remainder, the last step lands on End itself, so one
                // fewer column is added.
                years = (YearEnd - YearBegin);
                return ((years) / YearStep + ((years) % YearStep == 0 ? 2 : 3));
            }
        }

        /// <summary>
        /// Returns the number of fixed columns
        /// </summary>
        public int FixColumns
        {
            get { return 1; }
        }

        /// <summary>
        /// Returns the number of fixed rows
        /// </summary>
        public int FixRows
        {
            get { return 2; }
        }

        /// <summary>
        /// Returns if neccessary the year for the specific column for relocate the column in the plan
        /// </summary>
        /// <param name="column">Column number</param>
        /// <returns>Year</returns>
        protected int GetYear(int column)
        {
            // Columns-2 is the last data column, since Columns includes the caption. It is forced
            // to YearEnd so the final year is shown even off the step grid.
            if (column == Columns - 2)
                return YearEnd;
            // Example: Begin 3, step 5 maps column 2 to year 13.
            if (YearBegin != 0)
                return column * YearStep + YearBegin;

            switch (column)
            {
                // With Begin 0, columns 0 and 1 are years 0 and 1, and later columns step from
                // year 1. Example: step 5 maps column 3 to year 11.
                case 0: return 0;
                case 1: return 1;
                default:
                    return ((column - 1) * YearStep + 1);
            }
        }

        /// <summary>
        /// Lets you ignore columns while pdf exporting
        /// </summary>
        public List<int> IgnoredYears
        {
            get { return ignoredYears; }
            // Assigning the list recalculates, but changing the existing list in place does not. A
            // null list disables dropping in removeIgnoredYears.
            set { ignoredYears = value; CalculatePlan(); }
        }

        /// <summary>
        /// Lets you check if there are ignored years
        /// Usefull for the and/year plans
        /// </summary>
        public bool CheckIgnoredYears
        {
            get { return checkIgnoredYears; }
            set { checkIgnoredYears = value; }
        }

        /// <summary>
        /// Returns a specific cell with its attributes
        /// </summary>
        /// <param name="row">Row</param>
        /// <param name="column">Column</param>
        /// <returns>Cell data</returns>
        public CellData GetCellData(int row, int column)
        {
            // No bounds check. Indexes past the current width throw, including after
            // removeIgnoredYears has narrowed the rows.
            return data[row][column];
        }

        /// <summary>
        /// Returns the complete table
        /// </summary>
        /// <returns>Table including all values</returns>
        public CellData[][] GetCellData()
        {
            return data;
        }

        /// <summary>
        /// Converts a decimal value to a string with an optional digit
        /// </summary>
        /// <param name="val">Value</param>
        /// <param name="digits">Digits</param>
        /// <returns>String</returns>
        private string Decimal2String(decimal val, int digits)
        {
            return Helper.Helper.Decimal2String(val, digits);
        }

        /// <summary>
        /// Creates an empty row including their columns
        /// </summary>
        /// <returns>CellData[] beeing an empty row</returns>
        protected CellData[] EmptyRow()
        {
            CellData[] v;
            // Columns is a computed property and is evaluated again on every loop test, so it must
            // not change while a row is built.
            v = new CellData[Columns];
            for (int c = 0; c < Columns; c++)
            {
                v[c].cellType = CellType.Empty;
            }
            return v;
        }
        
        /// <summary>
        /// Builds the first column with a specific caption for a whole row.
        /// The caption is a string.
        /// </summary>
        /// <param name="caption">Caption as a string to mark the table</param>
        /// <returns>CellData[] that has a caption to be built right</returns>
        protected CellData[] CaptionRow(String caption)
        {
            CellData[] v;
            v = new CellData[Columns];

            // Every row builder follows the same layout: cell 0 is the caption with its label
            // string, and cells 1..Columns-1 are per-year values from GetYear(c - 1).
            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Info;
            v[0].str = caption;

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Empty;
            }


            return v;
        }

        /// <summary>
        /// Creates a row to display step YearStep years
        /// The years are YearOffset + n * YearStep, the zero year gets a label
        /// </summary>
        /// <returns>CellData[] to display years</returns>
        protected CellData[] CalcYear()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Heading;
            v[0].str = StringTable.GetString("PLAN_YEARS");


            for (int c = 1; c < Columns; c++)
            {
                // c-1 because cell 0 is the caption, so cell 1 shows data column 0.
                year = GetYear(c-1);
                v[c].caption = false;
                v[c].cellType = CellType.Heading;
                // Year 0 is the investment year, which has no calendar year, so it gets a text
                // label.
                if (year == 0)
                {
                    v[c].valueType = ValueType.String;
                    v[c].str = StringTable.GetString("PLAN_YEAR");
                }
                else
                {
                    v[c].valueType = ValueType.Value;
                    // Project year 1 is the installation year itself. Example: installation year
                    // 2010 and year 5 show 2009+5 = 2014.
                    v[c].val = Project.Installation.Year + year - 1;
                }
            }

            return v;
        }

        /// <summary>
        /// Fills a row with consecutive numbers in the order 0, 1, 2, ...
        /// Makes it more comfortable for a human reader to identify the year difference.
        /// </summary>
        /// <returns>CellData[] with 0, 1, 2, ... for years</returns>
        protected CellData[] CalcPeriod()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Heading;
            v[0].str = StringTable.GetString("PLAN_CONSECUTIVE_NUMBERS");


            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Heading;
                v[c].valueType = ValueType.Value;
                year = GetYear(c - 1);
                // Shows the project year numbers (0, 1, 6, …) rather than calendar years, so steps
                // and the forced last year are visible.
                v[c].val = Convert.ToDecimal(year);
            }

            return v;
        }

        /// <summary>
        /// Builds income
        /// Income = project.Income, or the feed-in income with own use if there is DirektVerbrauch
        /// </summary>
        /// <returns>CellData[] beeing a row with income</returns>
        protected CellData[] CalcIncome()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Positive;
            v[0].str = StringTable.GetString("PLAN_INCOME");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Positive;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // With own direct use, the feed-in income with own use replaces the plain income.
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.IncomeFuerEinspeisungBeiEigennutzung(year), 0);
                else
                    v[c].val = Math.Round(Project.Income(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Builds running costs
        /// Running costs = project.RunningCosts + etc. + solvency contributions
        /// </summary>
        /// <returns>CellData[] beeing a row with running costs</returns>
        protected CellData[] CalcRunningCosts()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_RUNNING_COSTS");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                
                // Each part is rounded on its own before adding, so the cell can differ by one
                // from the rounded total. Both are negated so costs show as negative values.
                v[c].val = Math.Round(-Project.BetriebskostenEigenverbrauch(year), 0);
                
                v[c].val += Math.Round(-Project.RunningCosts(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Builds repair reserve
        /// Repair reserve = project.RepairReserve + etc. 
        /// </summary>
        /// <returns>CellData[] beeing a row with repair reserve</returns>
        protected CellData[] CalcRepairReserve()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_REPAIR_RESERVE");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Negated, so a positive reserve appears as an outflow.
                v[c].val = Math.Round(-Project.RepairReserve(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a balance row based on the data in the class and the sum boolean
        /// </summary>
        /// <param name="sum"></param>
        /// <returns>CellData[] being a row with balances</returns>
        protected CellData[] CalcBalance(Boolean sum)
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            // sum only switches the cell styling. The values are the same either way.
            v[0].cellType = (sum == true)?CellType.Sum:CellType.Positive;
            v[0].str = StringTable.GetString("PLAN_BALANCE");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = (sum == true) ? CellType.Sum : CellType.Positive;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.BalanceDirektverbrauch(year),0);
                else
                    v[c].val = Math.Round(Project.Balance(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Creates a row with investment costs
        /// Investment Costs = project.InvestmentCosts for year 0; 0 for the rest
        /// </summary>
        /// <returns>CellData[] beeing a row with investment costs</returns>
        protected CellData[] CalcInvestmentCosts()
        {
            int e;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_INVESTMENT_COSTS");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                e = GetYear(c - 1);
                // Investment appears only in year 0, as a negative amount. All other years show 0.
                if (Project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round((e == 0) ? -Project.InvestmentCostsDirektverbrauch() : 0, 0);
                else
                    v[c].val = Math.Round((e == 0)?-Project.InvestmentCosts():0,0);
            }

            return v;
            
        }

        /// <summary>
        /// Creates a row to be used by fund/credit active programs
        /// Deconstruction and Residual costs
        /// </summary>
        /// <returns>CellData[] beeing a row with deconstruction row</returns>
        protected CellData[] CalcDeconstrAndResidual()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_DECONSTRUCTION_RESIDUAL");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.DeconstrAndResidual(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Creates a row with credit payments for a specific fund (credit)
        /// </summary>
        /// <param name="credit">Credit</param>
        /// <returns>CellData[] beeing a row with credit payments</returns>
        protected CellData[] CalcCreditPayment(Int32 credit)
        {
            int e;
            String name;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            // Credits are numbered from 1 in the label while the index passed to Project starts at
            // 0.
            v[0].str = StringTable.GetString("PLAN_CREDIT_REPAYMENT") + " " + (credit + 1).ToString();

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                e = GetYear(c - 1);
                v[c].val = Math.Round(-Project.CreditPayment(credit, e), 0);
            }

            name = Project.GetCreditName(credit);
            // A non-empty credit name replaces the number in the label.
            if (name != "")
            {
                v[0].str = StringTable.GetString("PLAN_CREDIT_REPAYMENT") + " " + name + ")";
            }

            return v;
        }

        /// <summary>
        /// Creates a row with balance2
        /// With DirektVerbrauch the DirektVerbrauch values are used
        /// </summary>
        /// <returns>CellData[] beeing a row containing balance 2</returns>
        protected CellData[] CalcBalance2()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_DEBT");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.Balance2Direktverbrauch(year), 0);
                else
                    v[c].val = Math.Round(Project.Balance2(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Creates an accound interest row
        /// </summary>
        /// <returns>CellData[] containing the row with account interests</returns>
        protected CellData[] CalcAccountInterest()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_ACCOUNT_INTEREST");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.AccountInterestDirektverbrauch(year), 0);
                else
                    v[c].val = Math.Round(Project.AccountInterest(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Creates an account balance row
        /// </summary>
        /// <returns>CellData[] containing account balances</returns>
        protected CellData[] CalcAccountBalance()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].cellType = CellType.Sum;
            v[0].valueType = ValueType.String;
            if (Project.HasAccountInterest())
                v[0].str = StringTable.GetString("PLAN_ACCOUNT_BALANCE");
            else
                v[0].str = StringTable.GetString("PLAN_ACCOUNT_BALANCE_WIHOUT_EIGENSTROMNUTZUNG");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.AccountBalanceDirektverbrauch(year), 0);
                else
                    v[c].val = Math.Round(Project.AccountBalance(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a tax row
        /// </summary>
        /// <returns>CellData[] containing tax</returns>
        protected CellData[] CalcTax()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_TAX");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Negated so taxes show as outflows. CalcTaxPayment below uses the same sign rule
                // for the payment row.
                v[c].val = Math.Round(-Project.TaxSum(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a tax payment row
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcTaxPayment()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_TAX_PAYMENT");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.TaxPayment(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates the account balance including account intrests and tax
        /// Somehow highly redundant, but this way it's easier to understand and change for a reader
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcAccountBalanceAfterIntTax()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].cellType = CellType.Sum;
            v[0].valueType = ValueType.String;
            // The label depends on HasAccountInterest, while the values do not.
            if (project.HasAccountInterest())
                v[0].str = StringTable.GetString("PLAN_ACCOUNT_BALANCE_AFTER_INT_TAX");
            else
                v[0].str = StringTable.GetString("PLAN_ACCOUNT_BALANCE_AFTER_INT_TAX_WIHOUT_EIGENSTROMNUTZUNG");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Unlike the other balance rows, this uses no direct-use variant.
                v[c].val = Math.Round(Project.AccountBalanceAfterIntTax(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row for the residual value
        /// </summary>
        /// <returns>CellData[] containing residual values</returns>
        protected CellData[] CalcResidual()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_RESIDUAL");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.Residual(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a sum which costs can be written off against income tax
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcIncomeForTax()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_INCOME_FOR_TAX");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.IncomeForTax(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row for deconstruction costs
        /// </summary>
        /// <returns>CellData[] containing deconstruction costs</returns>
        protected CellData[] CalcDeconstruction()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_DECONSTRUCTION");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Not negated here, unlike the other cost rows, so the sign shown is the one
                // returned by Project.
                v[c].val = Math.Round(Project.Deconstruction(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row for credit interests
        /// </summary>
        /// <param name="credit">Number of credit</param>
        /// <returns>CellData[] containing credit interests for a specific credit</returns>
        protected virtual CellData[] CalcCreditInterest(Int32 credit)
        {
            int year;
            String name;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_CREDIT_INTEREST") + " " + (credit + 1).ToString();

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.CreditInterest(credit, year), 0);
            }

            name = Project.GetCreditName(credit);
            if (name != "")
            {
                v[0].str = StringTable.GetString("PLAN_CREDIT_INTEREST") + " " + name + ")";
            }

            return v;
        }

        /// <summary>
        /// Calculates depreciation
        /// </summary>
        /// <returns>CellData[] containing depreciation</returns>
        protected CellData[] CalcDepreciation()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_DEPRECIATION");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.Depreciation(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates depreciations on special items
        /// </summary>
        /// <returns>CellData[] containing special depreciation</returns>
        protected CellData[] CalcSpecialDepreciation()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_SPECIAL_DEPRECIATION");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.SpecialDepreciation(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row for expenses which are relevant for income tax
        /// </summary>
        /// <returns></returns>
        protected virtual CellData[] CalcExpensesForTax()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_EXPENSES_FOR_TAX");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Negated so deductible expenses show as negative values.
                v[c].val = Math.Round(-Project.ExpensesForTax(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row for the balance before tax
        /// Profit or loss before tax (before write off etc.)
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcBalanceBeforeTax()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_BALANCE_BEFORE_TAX");


            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.BalanceBeforeTax(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row for income tax beeing paid on company tax/goods
        /// </summary>
        /// <returns>CellData[] containing income tax on company</returns>
        protected CellData[] CalcTaxBusiness()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_TAX_BUSINESS");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.TaxBusiness(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row containing the balance after tax
        /// </summary>
        /// <returns>CellData[] containing the balance after tax</returns>
        protected virtual CellData[] CalcBalanceAfterTax()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_BALANCE_AFTER_TAX");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.BalanceAfterTax(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row containing the income tax based on the rate one one project has paid for each income
        /// </summary>
        /// <returns>CellData[] containing tax based on the rate</returns>
        protected CellData[] CalcTaxIncomePer()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_TAX_INCOME_PER") + " " + project.GetIncomeTaxName();

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                // This row holds text cells (a rate with its suffix), not currency values, so it
                // cannot be summed with other rows.
                v[c].valueType = ValueType.String;
                year = GetYear(c - 1);
                // Formatted with two digits, followed by the PLAN_TAX_INCOME_END text.
                v[c].str = Decimal2String(project.TaxIncomePer(year),2) + " "+StringTable.GetString("PLAN_TAX_INCOME_END");
            }

            return v;
        }

        /// <summary>
        /// Calculates a row containing income tax over all year
        /// </summary>
        /// <returns>CellData[] containing income tax on income</returns>
        protected CellData[] CalcTaxIncome()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = project.GetIncomeTaxName();

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.TaxIncome(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Creates a row with the gross investment costs for year 0; 0 for the rest
        /// </summary>
        /// <returns>CellData[] containing the gross investment costs</returns>
        protected CellData[] CalcInvestmentCostsGross()
        {
            int e;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_INVESTMENT_COSTS");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                e = GetYear(c - 1);
                if (Project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round((e == 0) ? -Project.InvestmentCostsGrossDirektverbrauch() : 0, 0);
                else
                    v[c].val = Math.Round((e == 0) ? -Project.InvestmentCostsGross() : 0, 0);
            }

            return v;
        }

        /// <summary>
        /// Builds a row containing VAT payment
        /// </summary>
        /// <returns>CellData[] beeing a row with VAT</returns>
        protected CellData[] CalcVatPayment()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.PosNeg;
            v[0].str = StringTable.GetString("PLAN_VAT");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.PosNeg;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(-Project.VatPayment(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates income minus running costs minus investition costs minus VAT (gross cash flow)
        /// Cash flow means, return on installation with EEG-income and minus all costs.
        /// The goal is: return on investment should be smaller than income.
        /// </summary>
        /// <returns>CellData[] containing gross cash flow</returns>
        protected CellData[] CalcGrossCashFlow()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_GROSS_CASH_FLOW");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.GrossCashFlow(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a net cash flow (gross cash flow minus tax)
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcNetCashFlow()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_NET_CASH_FLOW");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.NetCashFlow(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row containing running costs calculated liquid
        /// (running costs showing only costs which are calculated with liquidity)
        /// </summary>
        /// <returns>CellData[] containing running costs liquid</returns>
        protected CellData[] CalcRunningCostsLiq()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_RUNNING_COSTS");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Rounded separately and then added, like CalcRunningCosts, but with the
                // liquidity-relevant running costs.
                v[c].val = Math.Round(-Project.BetriebskostenEigenverbrauch(year), 0);
                v[c].val += Math.Round(-Project.RunningCostsLiq(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates gross cash flow minus running costs (excluding depreciation, write off...)
        /// </summary>
        /// <returns>CellData[] containing gross cash flow liquid</returns>
        protected CellData[] CalcGrossCashFlowLiq()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_GROSS_CASH_FLOW");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.GrossCashFlowLiqDirektverbrauch(year), 0);
                else
                    v[c].val = Math.Round(Project.GrossCashFlowLiq(year), 0);
            }

            return v;
        }
        /// <summary>
        /// Calculates the net cash flow minus tax liquid (net cash flow minus tax relevant income and expenses)
        /// </summary>
        /// <returns>CellData[] containing calculation of net cash flow liquid</returns>
        protected CellData[] CalcNetCashFlowLiq()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_NET_CASH_FLOW");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.NetCashFlowLiqDirektverbrauch(year), 0);
                else
                    v[c].val = Math.Round(Project.NetCashFlowLiq(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates liquidity (netto cash flow plus write off etc.)
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcLiquidity()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_LIQUIDITY");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.LiquidityDirektverbrauch(year), 0);
                else
                    v[c].val = Math.Round(Project.Liquidity(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates liquidity plus account balances (netto cash flow plus account balances, which summarize on a virtual account)
        /// </summary>
        /// <returns></returns>
        protected CellData[] CalcLiquidityAcc()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Sum;
            v[0].str = StringTable.GetString("PLAN_LIQUIDITY_ACC");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Sum;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Uses the direct-use variant when direct use is on, like the other liquidity
                // rows.
                if (project.Eigenstromnutzung.Direktverbrauch == true)
                    v[c].val = Math.Round(Project.LiquidityAccDirektverbauch(year), 0);
                else
                    v[c].val = Math.Round(Project.LiquidityAcc(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates the value of electricity based on energy btu price.
        /// This is the same as the DirektVerbrach revenues.
        /// </summary>
        /// <returns>The row</returns>
        protected CellData[] CalcEntnahmeStromBewertet()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_ENTNAHMESTROM_BEWERTET");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.EntnahmeStromBewertet(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row containing the energy btu prie based on energy btu
        /// DirektVerbrauch is the base for the calculation here. 
        /// </summary>
        /// <returns>Cellcontent of energy btu price based on energy btu</returns>
        protected CellData[] CalcErloeseEigenstromnutzung()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_ERLOESE_EIGENSTROMNUTZUNG");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // The value is passed through unsigned despite the Negative cell style.
                v[c].val = Math.Round(Project.Direktverbauch(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row containing the avoided electricity costs which are a result of the month based
        /// electrit based on own electricity
        /// </summary>
        /// <returns>CellData[] containing the avoided costs including box heading</returns>
        protected CellData[] CalcVermiedeneStrombezugskosten()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_VERMIEDENE_STROMBEZUGSKOSTEN");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.VermiedeneStrombezugskosten(year), 0);
            }

            return v;
        }


        /// <summary>
        /// The EEGUmlage costs which can be avoided because you need less energy due to your own
        /// energy creation
        /// </summary>
        /// <returns>CellData[] containing the EEGUmlage Saves (also with caption box for label)</returns>
        protected CellData[] CalcEegUmlage()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_EEG_UMLAGE_ABZUEGE");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                // Negated so the deductions show as negative values.
                v[c].val = Math.Round(-Project.get_EEGUmLAgeAbzuege(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Calculates a row which stands for the income based from direct sales or
        /// active marketing.
        /// <seealso cref="Galnelio.Wirtschaftlichkeit.Data.Project.ErloeseDirektvermarktung">Project.ErloeseDirektvermarktung</seealso>
        /// </summary>
        /// <returns>CellData[] containing a row with direct sales revenues.</returns>
        protected CellData[] CalcErloeseDirektvermarktung()
        {
            int year;
            CellData[] v;
            v = new CellData[Columns];

            v[0].caption = true;
            v[0].valueType = ValueType.String;
            v[0].cellType = CellType.Negative;
            v[0].str = StringTable.GetString("PLAN_ERLOESE_DIREKTVERMARKTUNG_EIGENSTROMNUTZUNG");

            for (int c = 1; c < Columns; c++)
            {
                v[c].caption = false;
                v[c].cellType = CellType.Negative;
                v[c].valueType = ValueType.Currency;
                year = GetYear(c - 1);
                v[c].val = Math.Round(Project.ErloeseDirektvermarktung(year), 0);
            }

            return v;
        }

        /// <summary>
        /// Check if the direct sales plan should be visible.
        /// </summary>
        /// <returns>TRUE if the plan should be shown. FALSE otherwise.</returns>
        protected Boolean DirektvermarktungEinblenden()
        {
            // Scans years 0 to LastYear-1 and stops at the first year with positive direct-sales
            // revenue. A project with LastYear 0 scans nothing and returns false.
            Int32 year = 0;

            for (year=0;year<project.LastYear;year++)
            {
                if (this.Project.ErloeseDirektvermarktung(year) > 0)
                {
                    return true;
                }
            }

            return false;
        }

    }
}
