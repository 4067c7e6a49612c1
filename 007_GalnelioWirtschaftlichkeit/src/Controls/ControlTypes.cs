namespace Galnelio.Wirtschaftlichkeit.Controls
{
    /// <summary>Diagramme des DiagramControl</summary>
    public enum DiagramType
    {
        LiquidityDiagram,
        CashFlowDiagram,
        CreditDiagram,
        DepreciationDiagram,
        TaxDiagram,
        FixedCapitalDiagram,
        DirektverbrauchDiagram,
        EinsparungDiagram
    }

    /// <summary>Übersichten des OverviewControl</summary>
    public enum OverviewType
    {
        Short,
        Long,
        Medium,
        Lorsatix,
        PVscout
    }

    /// <summary>Pläne des TableControl</summary>
    public enum TableType
    {
        financePlan,
        ResultPlan,
        LiquidityPlan
    }
}
