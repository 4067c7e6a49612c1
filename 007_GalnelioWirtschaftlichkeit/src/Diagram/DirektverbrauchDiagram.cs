/*
 * Supplies the values and labels for a year-based diagram of the project's direct
 * self-consumption. For each x value it gives one block: the payment plus the surcharge from
 * get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch. It also gives two lines: grid electricity
 * cost and the gain or loss from self-use. Each of these is a per-kWh figure multiplied by 100 to
 * match the Ct/kWh axis title. Every value is 0 when Project is null, when the x value lies
 * outside 0 to Project.LastYear, or when Direktverbrauch is off. The second scale is unused.
 */
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    public class DirektverbrauchDiagram : ProjectDiagramData
    {
        #region "Konstruktor ..."

        public DirektverbrauchDiagram()
            : base()
        {
        }

        #endregion

        #region "Werte die mit dem Datengenerator nichts zu tun haben"
        public override string Title
        {
            get { return (string)StringTable.GetString("Direktverbrauch - Diagramm"); }
        }

        public override string TitleXAxis
        {
            get { return (string)StringTable.GetString("Zeit [J]"); }
        }

        public override string TitleYAxis
        {
            get { return (string)StringTable.GetString("Veränderung [Ct/kWh]"); }
        }

        /// <summary>
        /// Two lines, matching the two titled cases in GetLineTitle.
        /// </summary>
        public override int LineCount
        {
            get { return 2; }
        }

        public override bool BloeckeNebeneinanderZeichnen
        {
            get { return false; }
        }

        /// <summary>
        /// No lines on the second scale, which fits the ZweiteSkala methods below returning 0 and
        /// an empty title.
        /// </summary>
        public override int LineCountZweiteSkala
        {
            get { return 0; }
        }

        /// <summary>
        /// One block series, so GetBlockData and GetBlockTitle give content only for index 0.
        /// </summary>
        public override int BlockCount
        {
            get { return 1; }
        }

        #endregion

        #region "Daten ..."

        public override decimal GetBlockData(int block, int xValue)
        {
            int iYear;
            decimal vZone;
            int iBlock;

            // The year is computed before the Project and range checks, so GetYear runs even for
            // inputs that then return 0.
            iYear = this.GetYear(xValue);

            // xValue is valid from 0 to Project.LastYear inclusive, and anything outside that
            // range plots as 0.
            if (Project == null ||
                0 > xValue ||
                xValue > Project.LastYear)
                return 0;

            vZone = 0;

            iBlock = block;
            if (iBlock != 0)
                return 0;

            if (Project.Eigenstromnutzung.Direktverbrauch)
            {
                vZone = Project.get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(iYear);

                // For example, a payment of 0.09 and a surcharge of 0.03 give (0.09 + 0.03) * 100
                // = 12 on the Ct/kWh axis.
                return ((Project.Payment(iYear) + vZone) * 100);
            }
            else
            {
                return 0;
            }
        }

        public override string GetBlockTitle(int block)
        {
            int iBlock;

            iBlock = block;
            if (iBlock == 0)
                return (string)StringTable.GetString("Zuschlag für");
            else
                return "";
        }

        public override decimal GetLineData(int line, int xValue)
        {
            int iYear;

            iYear = this.GetYear(xValue);
            // Unlike GetBlockData, this method replaces a year of 0 with 1, so an x value that
            // maps to year 0 shows the grid cost and savings of year 1.
            if (iYear == 0)
                iYear = 1;

            if (Project == null ||
                0 > xValue ||
                xValue > Project.LastYear)
                return 0;

            // Each line has a value only while Direktverbrauch is on, and any line index other
            // than 0 or 1 falls through to 0.
            if (line == 0 &&
                Project.Eigenstromnutzung.Direktverbrauch)
                return Project.KostenNetzbezugsStromProKWH(iYear) * 100;

            if (line == 1 &&
                Project.Eigenstromnutzung.Direktverbrauch)
                return Project.GewinnVerlustEigennutzungProKWH(iYear) * 100;

            return 0;
        }

        public override string GetLineTitle(int line)
        {
            int iLine;

            iLine = line;
            switch (iLine)
            {
                case 0:
                    return (string)StringTable.GetString("Kosten Netzbezugsstrom (ct/kwh)");
                case 1:
                    return (string)StringTable.GetString("Einsparungen Eigenstromnutzung (ct/kwh)");
                default: return "";
            }
        }

        /// <summary>
        /// Second-scale data is always 0, consistent with LineCountZweiteSkala being 0.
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
