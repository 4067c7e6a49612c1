/*
 * Supplies the chart series for a single credit of the Project held by the base class. For each x
 * position it stacks three blocks (savings-contract build-up, amortisation and interest) and draws
 * one line with the residual debt. Each value comes from Project, using creditNum and the year
 * that GetYear derives from x. CreditNum selects the credit and also feeds the title, so it must
 * be set before any data or title is read. With no Project, every value is 0 and the title is
 * empty.
 */
using Galnelio.Wirtschaftlichkeit.Data;
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    public class CreditDiagram : ProjectDiagramData
    {
        #region Eigenschaften
        /// <summary>
        /// Index of the credit passed to every Project call; it stays 0 until set.
        /// </summary>
        private int creditNum;
        public int CreditNum { get { return creditNum; } set { creditNum = value; } }
        #endregion
        #region Konstruktoren
        public CreditDiagram()
        {
        }
        #endregion
        #region Properties

        public override string Title
        {
            get { return Project == null ? "" : Project.GetCreditName(creditNum); }
        }

        public override string TitleXAxis
        {
            get { return StringTable.GetString("Anzahlung_in_Prozent_von_Kreditsumme"); }
        }

        public override string TitleYAxis
        {
            get { return StringTable.GetString("Kredittilgung"); }
        }

        /// <summary>
        /// false makes the three blocks stack on top of each other rather than stand side by side.
        /// </summary>
        public override bool BloeckeNebeneinanderZeichnen { get { return false; } }

        public override int LineCount { get { return 1; } }

        public override int LineCountZweiteSkala { get { return 0; } }

        public override int BlockCount { get { return 3; } }


        #endregion
        public override decimal GetBlockData(int block, int xValue)
        {
            int year = GetYear(xValue);
            if (Project == null) return 0;
            // Positions at or below 0 yield no blocks, while GetLineData still asks Project for
            // the residual debt there.
            if (xValue <= 0) return 0;
            switch (block)
            {
                case 0: return Project.BausparerAnsparung(creditNum, year);
                case 1: return Project.CreditAmortisation(creditNum, year);
                case 2: return Project.CreditInterest(creditNum, year);
                // Any block index beyond 2 contributes nothing, in line with BlockCount of 3.
                default: return 0;
            }

        }

        public override string GetBlockTitle(int block)
        {
            switch (block)
            {
                case 0: return StringTable.GetString("Anzahlung");
                case 1: return StringTable.GetString("Tilgung");
                case 2: return StringTable.GetString("Zinsen");
                default: return "";
            }
        }

        public override decimal GetLineData(int line, int xValue)
        {
            int year = GetYear(xValue);
            if (line == 0 && Project != null) return Project.CreditResidualDebt(creditNum, year);
            return 0;
        }

        public override string GetLineTitle(int line)
        {
            if (line == 0) return StringTable.GetString("Restschuld");
            return "";
        }

        /// <summary>
        /// No second-scale lines exist (LineCountZweiteSkala is 0), so this always returns 0.
        /// </summary>
        public override decimal GetLineDataZweiteSkala(int line, int xValue)
        {
            return 0;
        }

        public override string GetLineTitleZweiteSkala(int line)
        {
            return "";
        }
    }
}
