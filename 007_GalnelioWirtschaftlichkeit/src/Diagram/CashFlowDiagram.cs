/*
 * Supplies a project's yearly cash-flow figures to a diagram through the IDiagramData members.
 * ProjectDiagramData holds the project and a year range (begin, end, step) that callers set before
 * reading any data. It maps each x index to a project year and to a calendar-year label.
 * CashFlowDiagram adds four blocks per year: summed credit interest, summed amortisation, tax
 * payment, and what remains of the yearly balance after those three. It also adds one line
 * carrying the balance itself. Both the remainder block and the line use BalanceDirektverbrauch
 * instead of Balance when Eigenstromnutzung.Direktverbrauch is set.
 */
using System.Text;
using System.Windows.Forms;

using Galnelio.Wirtschaftlichkeit;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    /// <summary>
    /// Subclasses supply titles, series counts and values. The shared part turns x indices into
    /// years.
    /// </summary>
    public abstract class ProjectDiagramData : IDiagramData
    {
        public abstract string Title { get; }
        public abstract string TitleXAxis { get; }
        public abstract string TitleYAxis { get; }

        public abstract int LineCount { get; }
        public abstract int BlockCount { get; }
        public abstract int LineCountZweiteSkala { get; }

        public abstract bool BloeckeNebeneinanderZeichnen { get; }

        public abstract decimal GetBlockData(int block, int xValue);
        public abstract string GetBlockTitle(int block);

        public abstract decimal GetLineData(int line, int xValue);
        public abstract string GetLineTitle(int line);

        public abstract decimal GetLineDataZweiteSkala(int line, int xValue);
        public abstract string GetLineTitleZweiteSkala(int line);     

        Project project = null;

        public Project Project
        {
            get { return project; }
            set { project = value; }
        }

        int begin = 0;

        public int YearBegin
        {
            get { return begin; }
            set { begin = value; }
        }

        int end = 0;

        public int YearEnd
        {
            get { return end; }
            set { end = value; }
        }
        int step = 0;

        public int YearStep
        {
            get { return step; }
            set { step = value; }
        }

        virtual public string Info
        {
            get
            {
                string s = StringTable.GetString("diagramm_info");   //$NON-NLS-$
                // The extra text is added for installations after July 2014, meaning August 2014
                // or any later year. The check dereferences Project.Installation, so both must be
                // set before Info is read.
                if (Project.Installation.Year > 2014 || (Project.Installation.Year == 2014 && Project.Installation.Month > 07))
                    s = s + "\n" + StringTable.GetString("anlage_installiert_vor_2015");   //$NON-NLS-$
                return s;
            }
        }

        public int XCount
        {
            get
            {
                if( step == 0) return 0;
                // Counts every reachable year, e.g. begin 1, end 20, step 3 gives
                // 19 / 3 + 1 = 7 points; the zero check keeps an unset step from dividing by zero.
                return (end-begin) / step + 1;
            }
        }

        public ProjectDiagramData()
        {
        }

        /// <summary>
        /// Index 0 maps to begin. For example, begin 1, step 3 and xValue 2 give project year 7.
        /// </summary>
        protected int GetYear(int xValue)
        {
            return xValue * step + begin;
        }

        public string GetXTitle(int xValue)
        {
            int year = GetYear(xValue);
            // An empty label is returned for year 0 or when the project or its installation is
            // missing.
            if (year == 0 || project == null || project.Installation == null) return "";
            // Project years count from 1, so year 1 is the installation year. An installation in
            // 2010 with year 7 gives the label 2016.
            int year1 = project.Installation.Year + year - 1;
            return year1.ToString();
        }
    }

    public class CashFlowDiagram : ProjectDiagramData
    {
        public CashFlowDiagram()
        {
        }

        public override string Title { get { return StringTable.GetString("cashflow"); } }
        public override string TitleXAxis { get { return StringTable.GetString("jahre"); } }
        public override string TitleYAxis { get { return StringTable.GetString("kashfluss_y_achse"); } }

        #region IDiagramData Member

        public override int LineCount
        {
            get { return 1; }
        }

        public override int LineCountZweiteSkala
        {
            get { return 0; }
        }

        public override bool BloeckeNebeneinanderZeichnen
        {
            get
            {
                return false;
            }
        }

        public override int BlockCount
        {
            get { return 4; }
        }

        /// <summary>
        /// The block index selects the series for the year at xValue. A missing project or an
        /// unknown block gives 0.
        /// </summary>
        public override decimal GetBlockData(int block, int xValue)
        {
            int year = GetYear(xValue);
            decimal credits;

            if (Project == null)
                return 0;

            switch (block)
            {
                case 0: credits = 0;
                    // Each block sums over every credit for that one year. With no credits the sum
                    // stays 0.
                    for (int i = 0; i < Project.CreditCount; i++)
                    {
                        credits = credits + Project.CreditInterest(i, year);
                    }
                    return credits;

                case 1: credits = 0;
                    for (int i = 0; i < Project.CreditCount; i++)
                    {
                        credits = credits + Project.CreditAmortisation(i, year);
                    }
                    return credits;

                case 2:
                    return Project.TaxPayment(year);

                // Block 3 recomputes interest and amortisation instead of reading blocks 0 and 1.
                // For example, a balance of 5000 with interest 800, amortisation 1200 and tax 300
                // gives 2700.
                case 3: credits = 0;

                    for (int i = 0; i < Project.CreditCount; i++)
                    {
                        credits = credits + Project.CreditInterest(i, year);
                        credits = credits + Project.CreditAmortisation(i, year);
                    }

                    if (Project.Eigenstromnutzung.Direktverbrauch)
                        return Project.BalanceDirektverbrauch(year) - credits - Project.TaxPayment(year);
                    return Project.Balance(year) - credits - Project.TaxPayment(year);

                default:
                    return 0;
            }
        }

        public override string GetBlockTitle(int block)
        {
            switch (block)
            {
                case 0: return StringTable.GetString("kreditinteresse");
                case 1: return StringTable.GetString("kreditamortisierung");
                case 2: return StringTable.GetString("steuerzahlungen");
                case 3: return StringTable.GetString("kreditrestzahlung");
                default: return "";
            }
        }


        public override decimal GetLineData(int line, int xValue)
        {
            int year = GetYear(xValue);

            if (Project == null || xValue <= 0 || line != 0)
                return 0;

            if (Project.Eigenstromnutzung.Direktverbrauch)
                return Project.BalanceDirektverbrauch(year);
            return Project.Balance(year);
        }

        public override string GetLineTitle(int line)
        {
            if (line == 0) return StringTable.GetString("kkp_jahresergebnis"); else return "";
        }

        /// <summary>
        /// LineCountZweiteSkala is 0, so the second-scale members return only zero and empty text.
        /// </summary>
        public override decimal GetLineDataZweiteSkala(int line, int xValue)
        {
            return 0;
        }

        public override string GetLineTitleZweiteSkala(int line)
        {
            return "";
        }

        #endregion
    }
}
