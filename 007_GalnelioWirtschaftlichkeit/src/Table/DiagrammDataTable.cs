/*
 * Presents an IDiagramData source through the ITableData grid interface so that diagram values can
 * be shown as a table. Block series fill the first rows and line series follow them. Each column
 * is used directly as the x index. Every cell is typed as currency, both info texts are empty, and
 * one fixed row and one fixed column are reported.
 */
using System;
using Table = Galnelio.Wirtschaftlichkeit.Table;
using Diagram = Galnelio.Wirtschaftlichkeit.Diagram;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    public class DiagrammDataTable : ITableData
    {
        #region Members

        private Diagram.IDiagramData data;

        #endregion

        public DiagrammDataTable(Diagram.IDiagramData data)
        {
            this.data = data;
        }

        public Diagram.IDiagramData DiagramData
        {
            get { return data; }
            set { data = value; }
        }

        /// <summary>
        /// Liefert den X-Wert für die angegebene Spaltennummer
        /// </summary>
        private int GetXValue(int column)
        {
            // Identity mapping, so column 3 reads x index 3.
            return column;
        }

        #region ITableData Member

        public string Title
        {
            get { return data.Title; }
        }

        public string Info
        {
            get { return ""; }
        }

        public string InfoWithEEGInfo
        {
            get { return ""; }
        }   

        public int Rows
        {
            // Block rows come first and line rows follow, so 2 blocks and 3 lines give 5 rows.
            get { return data.BlockCount + data.LineCount; }
        }

        public int Columns
        {
            get { return data.XCount; }
        }

        public int FixRows
        {
            get { return 1; }
        }

        public int FixColumns
        {
            get { return 1; }
        }

        public CellData GetCellData(int row, int column)
        {
            int x;
            CellData cellData = new CellData();

            cellData.valueType = ValueType.Currency;
            if (0 <= row && row < data.BlockCount)
            {
                x = GetXValue(column);
                cellData.val = data.GetBlockData(row, x);
            }
            else if (row >= data.BlockCount && row < data.BlockCount + data.LineCount)
            {
                x = GetXValue(column);
                cellData.val = data.GetLineData(row - data.BlockCount, x);
            }

            // A row outside both ranges returns a cell with only its currency type set.
            return cellData;
        }

        #endregion
    }
}
