namespace Galnelio.Wirtschaftlichkeit.Diagram
{
    /// <summary>Achse eines Diagramms</summary>
    public enum Axis
    {
        XAxis,
        YAxis,
        YAxisRight
    }

    /// <summary>
    /// Daten eines Diagramms: Blöcke (Balken) und Linien je x-Wert, Linien der zweiten Skala
    /// rechts.
    /// </summary>
    public interface IDiagramData
    {
        string Title { get; }
        string TitleXAxis { get; }
        string TitleYAxis { get; }
        string Info { get; }
        int XCount { get; }
        int LineCount { get; }
        int BlockCount { get; }
        int LineCountZweiteSkala { get; }
        bool BloeckeNebeneinanderZeichnen { get; }
        decimal GetBlockData(int block, int xValue);
        string GetBlockTitle(int block);
        decimal GetLineData(int line, int xValue);
        string GetLineTitle(int line);
        decimal GetLineDataZweiteSkala(int line, int xValue);
        string GetLineTitleZweiteSkala(int line);
        string GetXTitle(int xValue);
    }
}
