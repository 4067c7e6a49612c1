/*
 * Supplies the chart series for the depreciation of the Project held by the base class. For each x
 * position it stacks two blocks, linear and special depreciation, and draws one line with the
 * residual book value. Each value is taken from Project for the year that GetYear derives from x.
 * With no Project all values are 0, and there is no second scale.
 */
using Galnelio.Wirtschaftlichkeit.Data;
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    public class DepreciationDiagram : ProjectDiagramData
    {
        #region Konstruktoren
        public DepreciationDiagram()
        {
        }
        #endregion
        #region Properties

        public override string Title
        {
            get { return StringTable.GetString("Stromertrag_pro_kWp_und_Jahr"); }
        }

        public override string TitleXAxis
        {
            get { return StringTable.GetString("Anzahlung_in_Prozent_von_Kreditsumme"); }
        }

        public override string TitleYAxis
        {
            get { return StringTable.GetString("Kredittilgung"); }
        }

        public override bool BloeckeNebeneinanderZeichnen { get { return false; } }

        public override int LineCount { get { return 1; } }

        public override int LineCountZweiteSkala { get { return 0; } }

        /// <summary>
        /// Two blocks are used: index 0 for linear and index 1 for special depreciation, in both
        /// GetBlockData and GetBlockTitle.
        /// </summary>
        public override int BlockCount { get { return 2; } }


        #endregion
        public override decimal GetBlockData(int block, int xValue)
        {
            int year = GetYear(xValue);
            // Unlike the credit diagram, x positions at or below 0 are not filtered here, so
            // Project is asked for whatever year GetYear returns.
            if (Project == null) return 0;
            switch (block)
            {
                case 0: return Project.Depreciation(year);
                case 1: return Project.SpecialDepreciation(year);
                default: return 0;
            }
        }

        public override string GetBlockTitle(int block)
        {
            switch (block)
            {
                case 0: return StringTable.GetString("lineare_Abschreibung");
                case 1: return StringTable.GetString("Sonderabschreibung");
                default: return "";
            }
        }

        public override decimal GetLineData(int line, int xValue)
        {
            int year = GetYear(xValue);
            if (line == 0 && Project != null) return Project.ResidualValue(year);
            return 0;
        }

        public override string GetLineTitle(int line)
        {
            if (line == 0) return StringTable.GetString("Restbuchwert");
            return "";
        }

        /// <summary>
        /// Returns 0 for every index, since LineCountZweiteSkala is 0.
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
