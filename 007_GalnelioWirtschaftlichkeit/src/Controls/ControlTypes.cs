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
        EinsparungDiagram,

        // Die Namen, unter denen das Hauptprogramm die Diagramme wählt
        Liquidity = LiquidityDiagram,
        CashFlow = CashFlowDiagram,
        Credit = CreditDiagram,
        Depreciation = DepreciationDiagram,
        Tax = TaxDiagram,
        Investitioskosten = FixedCapitalDiagram,
        Direktverbrauchsquote = DirektverbrauchDiagram,
        ErloeseUndEinsparung = EinsparungDiagram
    }

    /// <summary>Übersichten des OverviewControl</summary>
    public enum OverviewType
    {
        Short,
        Long,
        Medium,
        Lorsatix,
        PVscout,

        // Die Namen, unter denen das Hauptprogramm die lange Übersicht wählt: ohne und mit
        // Direktverbrauch (die PVscout-Übersicht zeigt Direktverbrauch und Direktvermarktung)
        Long_PV = Long,
        Long_Direktverbrauch = PVscout
    }

    /// <summary>Pläne des TableControl</summary>
    public enum TableType
    {
        financePlan,
        ResultPlan,
        LiquidityPlan
    }
}
