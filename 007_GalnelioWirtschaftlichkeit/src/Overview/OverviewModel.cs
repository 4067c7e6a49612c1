using System.Collections;
using System.Collections.Generic;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
    /// <summary>Abschnitt einer Übersichtsseite</summary>
    public enum OverviewSection
    {
        Head,
        Main,
        Foot
    }

    /// <summary>Eintrag einer Übersicht</summary>
    public abstract class OverviewItem
    {
    }

    /// <summary>Wert mit Beschriftung und Einheit; ohne Einheit wird der Wert zentriert</summary>
    public class OverviewValue : OverviewItem
    {
        public OverviewValue(string caption, string val)
            : this(caption, val, null)
        {
        }

        public OverviewValue(string caption, string val, string unit)
        {
            Caption = caption;
            Val = val;
            Unit = unit;
        }

        public string Caption { get; private set; }
        public string Val { get; private set; }
        public string Unit { get; private set; }
    }

    /// <summary>erläuternder Text</summary>
    public class OverviewInfo : OverviewItem
    {
        public OverviewInfo(string info)
            : this(info, false)
        {
        }

        public OverviewInfo(string info, bool small)
        {
            Info = info;
            Small = small;
        }

        public string Info { get; private set; }

        /// <summary>in kleiner Schrift</summary>
        public bool Small { get; private set; }
    }

    /// <summary>Block mit Titel und Einträgen</summary>
    public class OverviewBlock : OverviewItem
    {
        private readonly ArrayList items = new ArrayList();

        public OverviewBlock(string title)
            : this(title, false)
        {
        }

        /// <param name="newColumn">der Block beginnt eine neue Spalte</param>
        public OverviewBlock(string title, bool newColumn)
        {
            Title = title;
            NewColumn = newColumn;
            Columns = 1;
        }

        /// <param name="columns">Anzahl der Spalten der Einträge</param>
        public OverviewBlock(string title, int columns)
            : this(title, false)
        {
            Columns = columns;
        }

        public string Title { get; private set; }
        public bool NewColumn { get; private set; }
        public int Columns { get; private set; }

        public int ItemCount
        {
            get { return items.Count; }
        }

        public void AddItem(OverviewItem item)
        {
            items.Add(item);
        }

        public void AddRange(IEnumerable<OverviewItem> newItems)
        {
            foreach (OverviewItem item in newItems)
            {
                items.Add(item);
            }
        }

        /// <summary>The item at index; null past the last one (a block without items, as Overview.GetPosBlock reads it).</summary>
        public object GetItem(int index)
        {
            return index < items.Count ? items[index] : null;
        }
    }

    /// <summary>Daten einer Übersichtsseite</summary>
    public interface IOverviewData
    {
        string Title { get; }
        int BlockCount(OverviewSection section);
        OverviewBlock GetBlock(OverviewSection section, int index);
    }
}
