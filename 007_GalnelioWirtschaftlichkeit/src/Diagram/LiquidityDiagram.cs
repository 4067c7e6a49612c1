/*
 * Supplies a project's liquidity figures to a diagram through the ProjectDiagramData overrides:
 * per-year liquidity as side-by-side bars and accumulated liquidity as lines, with the second
 * scale left empty. The bar and line counts follow the same rule, based on installation date and
 * self-consumption. Index 0 of each series reads the Direktverbrauch figures and index 1 the plain
 * ones. The data getters return 0 when no project is set.
 */
using System.Text;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Helper;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    public class LiquidityDiagram : ProjectDiagramData
    {
        public override string Title
        {
            get { return StringTable.GetString("LiquidityDiagram1.Title"); }
        }

        public override string TitleXAxis
        {
            get { return StringTable.GetString("LiquidityDiagram1.TitleXAxis"); }
        }

        public override string TitleYAxis
        {
            get { return StringTable.GetString("LiquidityDiagram1.TitleYAxis"); }
        }

        public override int LineCount
        {
            // Installations from April 2012 onward (for example 2012 month 4, or any 2013 date)
            // get one line. Earlier ones get two lines only when Direktverbrauch is enabled. A
            // count of 1 covers only index 0.
            get 
            {
                if (Project != null)
                    if (Project.Installation.Year > 2012 || (Project.Installation.Year == 2012 && Project.Installation.Month >= 4))
                        return 1;
                    else if (Project.Eigenstromnutzung.Direktverbrauch)
                        return 2;
                    else
                        return 1;
                else
                    return 1;
            }
        }

        /// <summary>
        /// No lines on the second scale, which matches the getters at the end returning 0 and an
        /// empty title.
        /// </summary>
        public override int LineCountZweiteSkala
        {
            get { return 0; }
        }

        public override int BlockCount
        {
            // Uses the same rule as LineCount, so each bar series has a line series at the same
            // index.
            get
            {
                if (Project!=null)
                    if (Project.Installation.Year > 2012 || (Project.Installation.Year == 2012 && Project.Installation.Month >= 4))
                        return 1;
                    else if (Project.Eigenstromnutzung.Direktverbrauch)
                        return 2;
                    else
                        return 1;
                else
                    return 1;
            }
        }

        public override bool BloeckeNebeneinanderZeichnen
        {
            get
            {
                return true;
            }
        }

        public override decimal  GetBlockData(int block, int xValue)
        {
            int year=0;

            // The year is derived before the null check. A year of 0 from GetYear yields a 0 bar
            // for either block.
            year = GetYear(xValue);

            if (Project == null)
                return 0;

            switch (block)
            {
                case 0:
                    if (year == 0)
                        return 0;
                    return Project.LiquidityDirektverbrauch(year);

                case 1:
                    if (year == 0)
                        return 0;
                    return Project.Liquidity(year);

                default:
                    return 0;
            }
        }

        public override string GetBlockTitle(int block)
        {
            switch (block)
            {
                case 0:
                    // Blocks and lines share these keys, so a bar and a line at the same index
                    // show the same legend text.
                    return StringTable.GetString("LiquidityDiagram1.TitleGesparteStromkosten");

                case 1:
                    return StringTable.GetString("LiquidityDiagram1.TitleInvest");

                default:
                    return "";
            }
        }

        public override decimal  GetLineData(int line, int xValue)
        {           
            int year=0;

            year = GetYear(xValue);

            if (Project == null)
                return 0;

            // The range check uses the raw xValue rather than the derived year: positions below 0
            // or past Project.LastYear plot 0.
            if (0 > xValue)
                return 0;

            else if (xValue > Project.LastYear)
                return 0;

            else
            {
                switch (line)
                {
                    case 0:
                        // These are running totals, unlike the per-year bars, and there is no
                        // year-0 check here.
                        return Project.LiquidityAccDirektverbauch(year);
                    case 1:
                        return Project.LiquidityAcc(year);
                    default:
                        return 0;
                }           
            }
        }

        public override string GetLineTitle(int line)
        {
            switch (line)
            {
                case 0:
                    return StringTable.GetString("LiquidityDiagram1.TitleGesparteStromkosten");

                case 1:
                    return StringTable.GetString("LiquidityDiagram1.TitleInvest");

                default:
                    return "";
            }
        }

         /// <summary>
         /// The second scale is unused, so these return 0 and an empty title for any index.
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
