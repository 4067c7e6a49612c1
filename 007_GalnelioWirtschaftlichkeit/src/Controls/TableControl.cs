/*
 * Displays one of three plans of a project as a table. The TableType setter picks the plan object
 * and builds a table in the colour InitKlasse gives for that plan. The Project setter hands the
 * project to all three plans and registers the control with the project's document, so later
 * change notices arrive at DocDataChanged. Repaint sizes the panel and the control from the table.
 * OnPaint fills the panel's rectangle with its colour and draws the table on top. The plans are
 * created once and kept; a type change rebuilds only the table.
 */
using System.Drawing;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Table;

namespace Galnelio.Wirtschaftlichkeit.Controls
{
    /// <summary>
    /// Zeigt einen der Pläne (Finanzplan, Erfolgsrechnung, Liquiditätsplan) des Projekts, in den
    /// Farben, die das Hauptprogramm über InitKlasse vorgibt.
    /// </summary>
    public class TableControl : DocDataControl
    {
        /// <summary>
        /// Offset used both to draw the table and to enlarge the control: a 400×300 table gives a
        /// 405×305 control.
        /// </summary>
        private readonly Point tablePos = new Point(5, 5);
        /// <summary>
        /// Project, Step and DocDataChanged update the three plans together, so switching TableType
        /// shows current data without assigning the project again.
        /// </summary>
        private readonly FinancePlan financePlan = new FinancePlan();
        private readonly ResultPlan resultPlan = new ResultPlan();
        private readonly LiquidityPlan liquidityPlan = new LiquidityPlan();
        private Table.Table table;
        private Plan plan;
        private TableType tableType;
        private Project project;

        /// <summary>
        /// die Fläche unter dem Plan: Lage, Größe und Hintergrundfarbe, mit der das Control den Plan
        /// zeichnet (das Hauptprogramm färbt sie ein)
        /// </summary>
        public readonly Panel tablePanel = new Panel();

        public TableControl()
        {
            // User paint with double buffering: OnPaint draws the whole surface itself.
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
            UpdateStyles();
            BackColor = Color.White;
            tablePanel.Location = tablePos;
            tablePanel.BackColor = Color.White;
            // OnPaint fills the panel's bounds in its BackColor, so a recolour by the main program
            // must trigger a repaint.
            tablePanel.BackColorChanged += (sender, e) => Invalidate();
            // Setting the property, not the field, builds the first table; with no project yet,
            // Repaint only refreshes.
            TableType = TableType.financePlan;
        }

        /// <summary>der Finanzplan des Projekts</summary>
        public FinancePlan Financeplan
        {
            get { return financePlan; }
        }

        /// <summary>die Erfolgsrechnung des Projekts</summary>
        public ResultPlan ResultPlan
        {
            get { return resultPlan; }
        }

        /// <summary>der Liquiditätsplan des Projekts</summary>
        public LiquidityPlan LiquidityPlan
        {
            get { return liquidityPlan; }
        }

        public TableType TableType
        {
            get { return tableType; }
            set
            {
                tableType = value;
                // Any value other than ResultPlan or LiquidityPlan, including an undefined number,
                // shows the finance plan.
                switch (tableType)
                {
                    case TableType.ResultPlan:
                        plan = resultPlan;
                        table = TableFactory.CreateStandardTable(InitKlasse.Init.FarbeErfolgsrechnung());
                        break;
                    case TableType.LiquidityPlan:
                        plan = liquidityPlan;
                        table = TableFactory.CreateStandardTable(InitKlasse.Init.FarbeLiquiditaetsplan());
                        break;
                    default:
                        plan = financePlan;
                        table = TableFactory.CreateStandardTable(InitKlasse.Init.FarbeFinanzplan());
                        break;
                }
                table.DemoVersion = Demoversion;
                Repaint();
            }
        }

        public Project Project
        {
            get { return project; }
            set
            {
                // Detaches from the old document first, so it stops notifying this control;
                // assigning null only detaches.
                if (project != null) project.Doc.RemoveControl(this);
                project = value;
                // The plans get the value even when it is null.
                financePlan.Project = value;
                resultPlan.Project = value;
                liquidityPlan.Project = value;
                if (project != null)
                {
                    // Like the diagrams, the plans show year 0 through the project's last year.
                    financePlan.YearEnd = project.LastYear;
                    resultPlan.YearEnd = project.LastYear;
                    liquidityPlan.YearEnd = project.LastYear;
                    // Registration comes after the plans have their year end.
                    project.Doc.AddControl(this);
                }
                Repaint();
            }
        }

        /// <summary>Jahresschritt der Spalten (1 bis 5)</summary>
        public int Step
        {
            // Reads only the finance plan, since this setter gives all three plans the same step.
            get { return financePlan.YearStep; }
            set
            {
                // Values outside 1 to 5, such as 0 or 6, are ignored without a repaint.
                if (value > 0 && value <= 5)
                {
                    financePlan.YearStep = value;
                    resultPlan.YearStep = value;
                    liquidityPlan.YearStep = value;
                    Repaint();
                }
            }
        }

        public bool Demoversion { get; set; }

        /// <summary>der angezeigte Plan</summary>
        public ITableData TableData
        {
            get { return plan; }
        }

        public override string Title
        {
            // Empty text when no plan is selected.
            get { return plan == null ? string.Empty : plan.Title; }
        }

        public override DocData DocData
        {
            get { return project; }
        }

        public override bool HasCheck
        {
            get { return false; }
        }

        /// <summary>
        /// There is no input in this control to hand back, so it reports false.
        /// </summary>
        public override bool CommitData()
        {
            return false;
        }

        /// <summary>
        /// Every notice is handled alike, whatever document or data module it names, and reports
        /// true.
        /// </summary>
        public override bool DocDataChanged(Document doc, DocData data)
        {
            // The plans recalculate when they get the project again.
            financePlan.Project = project;
            resultPlan.Project = project;
            liquidityPlan.Project = project;
            Repaint();
            return true;
        }

        private void Repaint()
        {
            if (project != null && table != null)
            {
                using (Graphics graphics = CreateGraphics())
                {
                    // Panel and control take their size from the table for the current plan; the
                    // control adds the drawing offset.
                    Size size = table.GetSize(plan);
                    tablePanel.Size = size;
                    base.Size = new Size(size.Width + tablePos.X, size.Height + tablePos.Y);
                }
            }
            // Runs even without a project, so clearing the project also clears the drawing.
            Refresh();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (project != null && table != null)
            {
                // The panel serves only as the rectangle and colour of the background behind the
                // table.
                using (Brush brush = new SolidBrush(tablePanel.BackColor))
                    e.Graphics.FillRectangle(brush, tablePanel.Bounds);
                // Set again on each paint, so a later change of Demoversion reaches the table
                // without a type change.
                table.DemoVersion = Demoversion;
                table.PaintTable(e.Graphics, tablePos, plan);
            }
        }
    }
}
