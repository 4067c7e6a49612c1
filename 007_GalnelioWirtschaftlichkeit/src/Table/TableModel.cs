/*
 * Enums, structs and an interface that describe a table for drawing. ITableData supplies the title
 * texts, the grid size, the number of fixed leading rows and columns, and one CellData per cell.
 * CellData holds both a decimal and a string, tagged with a ValueType and a CellType. CellStyle
 * carries the System.Drawing brush, font and string format used to paint a cell.
 */
using System.Drawing;

namespace Galnelio.Wirtschaftlichkeit.Table
{
    /// <summary>Art des Zellwertes</summary>
    public enum ValueType
    {
        String,
        Currency,
        Value
    }

    /// <summary>Darstellungsart einer Zelle</summary>
    public enum CellType
    {
        Empty,
        Heading,
        Info,
        Sum,
        Positive,
        Negative,
        PosNeg
    }

    /// <summary>Farbschema einer Tabelle</summary>
    public enum TableColor
    {
        Blue,
        Orange,
        Purple,
        Gray,
        BlueGray
    }

    /// <summary>Inhalt einer Tabellenzelle</summary>
    public struct CellData
    {
        public bool caption;
        public CellType cellType;
        public ValueType valueType;
        public decimal val;
        public string str;
    }

    /// <summary>Zeichenstil einer Zelle</summary>
    public struct CellStyle
    {
        public Brush dataBrush;
        public Brush backBrush;
        public Font font;
        public StringFormat format;
    }

    /// <summary>Daten einer Tabelle</summary>
    public interface ITableData
    {
        string Title { get; }
        string Info { get; }
        string InfoWithEEGInfo { get; }
        int Rows { get; }
        int Columns { get; }
        int FixRows { get; }
        int FixColumns { get; }
        /// <summary>
        /// CellData is a struct, so each call returns a copy; changing that copy leaves the table
        /// unchanged.
        /// </summary>
        CellData GetCellData(int row, int column);
    }
}
