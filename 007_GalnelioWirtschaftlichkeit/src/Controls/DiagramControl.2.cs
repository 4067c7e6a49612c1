/*
 * Constructor half of the diagram control: it creates one object for each of the eight diagram
 * kinds, plus a standard diagram from the factory, and fixes where the diagram is drawn. It then
 * finishes the setup and selects the liquidity diagram.
 */
using System.Drawing;
using Galnelio.Wirtschaftlichkeit.Diagram;

namespace Galnelio.Wirtschaftlichkeit.Controls
{
    public partial class DiagramControl
    {
        /// <summary>
        /// Legt die acht Diagramme und das Standarddiagramm an und zeigt zuerst die Liquidität.
        /// </summary>
        public DiagramControl()
        {
            InitializeComponent();
            liquidityDia = new LiquidityDiagram();
            cashFlowDia = new CashFlowDiagram();
            creditDia = new CreditDiagram();
            depreciationDia = new DepreciationDiagram();
            taxDia = new TaxDiagram();
            fixedCapDia = new FixedCapitalDiagram();
            direktVerbrDia = new DirektverbrauchDiagram();
            einsparungDia = new EinsparungDiagram();
            diagram = Galnelio.Wirtschaftlichkeit.Diagram.DiagramFactory.CreateStdDiagram();
            // Offset of the diagram from the control's top-left corner, 5 pixels each way.
            diaPos = new Point(5, 5);
            InitializeComponent2();
            // The start diagram is chosen only after every diagram field and the offset are
            // assigned.
            DiagramType = DiagramType.LiquidityDiagram;
        }
    }
}
