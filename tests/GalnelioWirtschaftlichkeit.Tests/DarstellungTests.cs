/*
 * Builds the 10 kWp sample project and paints it onto white bitmaps through every diagram, plan
 * table, overview and control, checking that each leaves painted pixels. Each test sets the
 * project, and where needed YearEnd, on the data object before it paints, and reuses one data
 * object across several layouts. Leinwand and Bemalt work as a pair: Leinwand gives a white canvas
 * and Bemalt counts what is no longer white. The tooltip test instead finds the plan row whose
 * caption names the first credit and checks that only that row gives the credit.
 */
using System.Drawing;
using Galnelio.Wirtschaftlichkeit.Controls;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Diagram;
using Galnelio.Wirtschaftlichkeit.Overview;
using Galnelio.Wirtschaftlichkeit.Table;
using Xunit;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class DarstellungTests
    {
        /// <summary>
        /// Each call runs ProjektTests.ZehnKWpAnlage again and converts the result with
        /// GetDataProject(false).
        /// </summary>
        private static Project Projekt()
        {
            return ProjektTests.ZehnKWpAnlage().GetDataProject(false);
        }

        /// <summary>Counts the pixels that are not white, so a blank picture fails.</summary>
        private static int Bemalt(Bitmap bitmap)
        {
            int n = 0;
            // Only every second column and row is read, a quarter of the pixels, so a line one
            // pixel wide on odd rows or columns can go uncounted; a 1600 x 1400 canvas takes 800 x
            // 700 = 560,000 reads.
            for (int x = 0; x < bitmap.Width; x += 2)
            {
                for (int y = 0; y < bitmap.Height; y += 2)
                {
                    // Colors are compared by ToArgb because Color equality also compares names, so
                    // a pixel read back from the bitmap would never equal Color.White itself.
                    if (bitmap.GetPixel(x, y).ToArgb() != Color.White.ToArgb()) n++;
                }
            }
            return n;
        }

        private static Bitmap Leinwand()
        {
            var bitmap = new Bitmap(1600, 1400);
            // A new Bitmap starts fully transparent, ARGB 0, which Bemalt would count as painted;
            // clearing it to white makes an untouched canvas count zero.
            using (Graphics g = Graphics.FromImage(bitmap)) g.Clear(Color.White);
            return bitmap;
        }

        [Fact]
        public void JedesDiagrammZeichnetSich()
        {
            Project project = Projekt();
            // Each data object is painted by both layouts below, with its Project and YearEnd set
            // again before every paint.
            ProjectDiagramData[] diagramme =
            {
                new LiquidityDiagram(), new CashFlowDiagram(), new CreditDiagram(), new DepreciationDiagram(),
                new TaxDiagram(), new FixedCapitalDiagram(), new DirektverbrauchDiagram(), new EinsparungDiagram()
            };
            // One diagram for the screen and one for print.
            foreach (Galnelio.Wirtschaftlichkeit.Diagram.Diagram diagram in new[] { DiagramFactory.CreateStdDiagram(), DiagramFactory.CreatePrintDiagram() })
            {
                foreach (ProjectDiagramData daten in diagramme)
                {
                    daten.Project = project;
                    daten.YearEnd = project.LastYear;
                    using (Bitmap bitmap = Leinwand())
                    {
                        using (Graphics g = Graphics.FromImage(bitmap))
                        {
                            diagram.PaintDiagram(g, new Point(5, 5), daten);
                        }
                        // The type name is the failure message, so a failing run names the diagram
                        // that drew nothing.
                        Assert.True(Bemalt(bitmap) > 0, daten.GetType().Name);
                    }
                }
            }
        }

        [Fact]
        public void JederPlanZeichnetSich()
        {
            Project project = Projekt();
            Plan[] plaene = { new FinancePlan(), new ResultPlan(), new LiquidityPlan() };
            // The blue standard table, the gray print table and the print table with its default
            // color.
            foreach (Galnelio.Wirtschaftlichkeit.Table.Table table in new[] { TableFactory.CreateStandardTable(TableColor.Blue), TableFactory.CreatePrintTable(TableColor.Gray), TableFactory.CreatePrintTable() })
            {
                foreach (Plan plan in plaene)
                {
                    plan.Project = project;
                    plan.YearEnd = project.LastYear;
                    // Columns: the caption plus years 0 to 20.
                    Assert.Equal(22, plan.Columns);
                    using (Bitmap bitmap = Leinwand())
                    {
                        using (Graphics g = Graphics.FromImage(bitmap))
                        {
                            table.PaintTable(g, new Point(5, 5), plan);
                        }
                        Assert.True(Bemalt(bitmap) > 0, plan.GetType().Name);
                    }
                }
            }
        }

        /// <summary>
        /// Each plan gives the credit for the row its own calculation writes the credit to, and
        /// none for the row above it.
        /// </summary>
        [Fact]
        public void TooltipGibtDenKreditSeinerZeile()
        {
            Project project = Projekt();
            string name = project.GetCreditName(0);
            // The name must not be empty: string.Contains("") is true for every caption, so every
            // row would match.
            Assert.NotEqual("", name);
            foreach (Plan plan in new Plan[] { new FinancePlan(), new ResultPlan(), new LiquidityPlan() })
            {
                plan.Project = project;
                plan.YearEnd = project.LastYear;
                // Stays -1 when no caption matches; when several match, the loop keeps the last
                // one.
                int zeile = -1;
                for (int r = 0; r < plan.Rows; r++)
                {
                    string caption = plan.GetCellData(r, 0).str;
                    if (caption != null && caption.Contains(name)) zeile = r;
                }
                // Requiring a row above 0 also makes sure the row zeile - 1 exists for the check
                // below.
                Assert.True(zeile > 0, plan.GetType().Name);
                // Assert.Same demands the very credit object of the project, not an equal copy.
                Assert.Same(project.GetCredit(0), plan.getToolTipCredit(zeile));
                Assert.Null(plan.getToolTipCredit(zeile - 1));
            }
        }

        [Fact]
        public void JedeUebersichtZeichnetSich()
        {
            Project project = Projekt();
            OverviewProject[] uebersichten =
            {
                new OverviewShort(), new OverviewMedium(), new OverviewLong(), new OverviewSummary(), new OverviewPVscout(), new OverviewLorsatix()
            };
            foreach (OverviewProject daten in uebersichten)
            {
                daten.Project = project;
                // GenerateOverview runs before the block count, so an overview that produced no
                // Main blocks fails here with its type name rather than in the paint check.
                daten.GenerateOverview();
                Assert.True(daten.BlockCount(OverviewSection.Main) > 0, daten.GetType().Name);
                // Three templates, the standard one built with 22, 4 and 3, the print one and the
                // summary; each is wrapped in a new Overview under the data's Title.
                foreach (Galnelio.Wirtschaftlichkeit.Overview.Overview vorlage in new[] { OverviewFactory.CreateStdOverview(22, 4, 3), OverviewFactory.CreatePrintOverview(), OverviewFactory.CreateSummary() })
                {
                    var overview = new Galnelio.Wirtschaftlichkeit.Overview.Overview(daten.Title, vorlage);
                    overview.Data = daten;
                    using (Bitmap bitmap = Leinwand())
                    {
                        using (Graphics g = Graphics.FromImage(bitmap))
                        {
                            overview.Paint(g, new Point(5, 5));
                        }
                        Assert.True(Bemalt(bitmap) > 0, daten.GetType().Name);
                    }
                }
            }
        }

        [Fact]
        public void SteuerelementeZeigenDasProjekt()
        {
            Project project = Projekt();
            using (var diagramm = new DiagramControl())
            using (var tabelle = new TableControl())
            using (var uebersicht = new OverviewControl())
            {
                diagramm.Project = project;
                diagramm.DiagramType = DiagramType.CashFlowDiagram;
                tabelle.Project = project;
                tabelle.TableType = TableType.LiquidityPlan;
                uebersicht.Project = project;
                uebersicht.OverviewType = OverviewType.Long;
                // The controls are never shown, so their size is whatever they set themselves; it
                // is checked first because a Bitmap with width or height 0 throws.
                foreach (System.Windows.Forms.Control control in new System.Windows.Forms.Control[] { diagramm, tabelle, uebersicht })
                {
                    Assert.True(control.Width > 0 && control.Height > 0, control.GetType().Name);
                    using (var bitmap = new Bitmap(control.Width, control.Height))
                    {
                        control.DrawToBitmap(bitmap, new Rectangle(0, 0, control.Width, control.Height));
                        Assert.True(Bemalt(bitmap) > 0, control.GetType().Name);
                    }
                }
            }
        }
    }
}
