/*
 * Supplies the tax chart's data: one stepped block of tax payments and two cumulative tax curves,
 * all taken from the current Project with the sign reversed, plus axis, block and line titles
 * looked up in StringTable. The counts declare one block, two lines and no second-scale lines;
 * these bound the indexes that the data and title methods answer, and any other index yields 0 or
 * an empty title.
 */
using System;
using System.Text;
using System.Windows.Forms;
using Galnelio.Helper;          // for StringTable
using Galnelio.Wirtschaftlichkeit;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    public class TaxDiagram : ProjectDiagramData
    {
        public TaxDiagram() : base() { }

        public override string Title { get { return (string)StringTable.GetString("TXT_Einkommenssteuer"); } }
        public override string TitleXAxis { get { return (string)StringTable.GetString("TXT_Jahr"); } }
        public override string TitleYAxis { get { return (string)StringTable.GetString("TXT_SteuerFiskalisch"); } }
        public override bool BloeckeNebeneinanderZeichnen { get { return false; } }

        #region Zaehler + Titel

        public override int LineCount { get { return 2; } } // einer pro gewünschter Kurve
        public override int LineCountZweiteSkala { get { return 0; } } // noch eine gewünschte Kurve, bei anderer Skalierung (wie rechte Y-Achse bei Flächendiagramm)
        public override int BlockCount { get { return 1; } }

        #endregion


        #region Daten für die Zeichenkoordinaten

        /// <summary>
        /// Datenpunkte des Querbalken / Treppendiagramm
        /// </summary>
        /// <param name="block">Index des Blocks</param>
        /// <param name="xValue">Datenkoordinate der x-Achse (wird in Pixel umgerechnet in Methode DrawDiagram)</param>
        /// <returns>Gibt die Datenkoordinaten aus </returns>
        public override decimal GetBlockData(int block, int xValue)
        {
            switch (block)
            {
                case 0:

                    if (Project == null) { return 0; }

                    // The value passed to TaxPayment is xValue as given, without the GetYear
                    // conversion used for the lines. Negation flips the sign, so a payment of -500
                    // is drawn as a bar of height 500.
                    return -(Project.TaxPayment(xValue));

                default: return 0;
            }
        }

        public override string GetBlockTitle(int block)
        {

            switch (block)
            {
                case 0:
                    return (string)StringTable.GetString("TXT_Tax");
                default: return "";
            }

        }

        public override decimal GetLineData(int line, int xValue)
        {
            int year = GetYear(xValue);

            // Years outside 1..LastYear, or having no project, give 0, so the curves drop to zero
            // outside the project's span instead of querying the sums.
            if (Project == null || year <= 0 || year > Project.LastYear) { return 0; }

            switch (line)
            {
                case 0:
                    return -(Project.TaxPaymentSum(year));
                case 1:
                    return -(Project.TaxPaymentSumAccrued(year));
                default:
                    return 0;
            }
        }
        #endregion


        public override string GetLineTitle(int line)
        {
            switch (line)
            {
                case 0:
                    return (string)StringTable.GetString("LBL_TaxSum");
                case 1:
                    return (string)StringTable.GetString("LBL_TaxSumAccrued");
                default:
                    return "";
            }
        }

        /// <summary>
        /// No second-scale lines are declared, so this data and the matching title are constant.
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
