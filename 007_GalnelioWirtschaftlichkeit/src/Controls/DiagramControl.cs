/*
 * Draws one of eight financial charts for a project and shows a tooltip with the value under the
 * mouse. It keeps one data source per chart kind, and DiagramType picks which one is handed to the
 * shared diagram renderer when the control paints. Setting Project passes the project to all eight
 * sources and moves this control's registration from the old project's document to the new one. It
 * also resets the year range to 0..LastYear. Year range and step are always written to all sources
 * together, so switching the chart kind keeps them. Each change ends in Repaint, which resizes the
 * control to fit the diagram and then redraws it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Galnelio.Helper;

using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Diagram;

namespace Galnelio.Wirtschaftlichkeit.Controls
{
	public partial class DiagramControl : DocDataControl
	{
		#region » fields «
		private Container components;
		private ToolTip toolTip;
		private Project project;
		private LiquidityDiagram liquidityDia;
		private CashFlowDiagram cashFlowDia;
		private CreditDiagram creditDia;
		private DepreciationDiagram depreciationDia;
		private TaxDiagram taxDia;
		private FixedCapitalDiagram fixedCapDia;
		private DirektverbrauchDiagram direktVerbrDia;
		private EinsparungDiagram einsparungDia;
		private IDiagramData diagramData;
		private Diagram.Diagram diagram;
		private DiagramType diagramType;
		/// <summary>
		/// Offset of the diagram inside the control: it is added to the control size and subtracted
		/// from mouse coordinates.
		/// </summary>
		private Point	diaPos;

		bool	istDemoversion;
		#endregion
		#region » properties «
		public bool Demoversion
		{
			get
			{
				return istDemoversion;
			}
			set
			{
				istDemoversion=value;

				diagram.DemoVersion=value;
			}
		}
		public Diagram.Diagram Diagram
		{
			get
			{
				return diagram;
			}
		}
		public IDiagramData DiagramData
		{
			get
			{
				return diagramData;
			}
		}
		public Project Project
		{
			get
			{
				return project;
			}
			set
			{
				depreciationDia.Project=value;
				liquidityDia.Project=value;
				creditDia.Project=value;
				taxDia.Project=value;
				cashFlowDia.Project=value;
				fixedCapDia.Project=value;
				direktVerbrDia.Project=value;
				einsparungDia.Project=value;
				// Unregisters from the previous project's document before switching, so the
				// control stays registered with the current project's document only.
				if(project!=null) project.Doc.RemoveControl(this);
				project=value;
				// A null project leaves the year range and registration untouched, and the control
				// then paints nothing.
				if(project!=null) SetYears(0, project.LastYear);
				if(project!=null) project.Doc.AddControl(this);
				Repaint();
			}
		}
		public int CreditNum
		{
			get
			{
				return creditDia.CreditNum;
			}
			set
			{
				creditDia.CreditNum=value;
			}
		}
		public DiagramType DiagramType
		{
			get
			{
				return diagramType;
			}
			set
			{
				diagramType=value;
				// A type value not listed here leaves diagramData pointing at the previously
				// selected source.
				switch(diagramType)
				{
					case DiagramType.LiquidityDiagram:
						diagramData=liquidityDia;
						break;
					case DiagramType.CashFlowDiagram:
						diagramData=cashFlowDia;
						break;
					case DiagramType.CreditDiagram:
						diagramData=creditDia;
						break;
					case DiagramType.DepreciationDiagram:
						diagramData=depreciationDia;
						break;
					case DiagramType.TaxDiagram:
						diagramData=taxDia;
						break;
					case DiagramType.FixedCapitalDiagram:
						diagramData=fixedCapDia;
						break;
					case DiagramType.DirektverbrauchDiagram:
						diagramData=direktVerbrDia;
						break;
					case DiagramType.EinsparungDiagram:
						diagramData=einsparungDia;
						break;
				}
				Repaint();
			}
		}
		public int Step
		{
			get
			{
				// All sources share one step through SetStep, so the liquidity source's value
				// stands for all of them.
				return liquidityDia.YearStep;
			}
			set
			{
				// Values outside 1..5 are ignored without a repaint.
				if(value>0 && value<=5)
				{
					SetStep(value);
					Repaint();
				}
			}
		}
		/// <summary>
		/// Hides Control.Size and gives the diagram size plus offset plus a 50 px margin; for
		/// example, a 400x300 diagram at (10,20) yields 460x370.
		/// </summary>
		public Size Size
		{
			get
			{
				Size size=diagram.DiagramSize;
				size.Width+=diaPos.X+50;
				size.Height+=diaPos.Y+50;
				return size;
			}
		}
		public override bool HasCheck
		{
			get
			{
				return false;
			}
		}
		#endregion
		#region » methods «
		private void InitializeComponent2()
		{
			toolTip=new ToolTip();
			// User painting with double buffering lets OnPaint draw the whole diagram without
			// flicker.
			SetStyle(ControlStyles.UserPaint|ControlStyles.AllPaintingInWmPaint|ControlStyles.DoubleBuffer, true);
			UpdateStyles();
			base.Size=Size;
			BackColor=Color.White; // ehrlich, ich hab's ausprobiert, wer mir sagen kann, warum's nur mit Handarbeit geht, und nicht automatisch passiert beim Aendern der Controldesignansicht, krieg ein Bier aus.
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.DiagramControl_MouseMove);
		}
		private void InitializeComponent()
		{
			components=new System.ComponentModel.Container();
		}
		private void SetStep(int step)
		{
			liquidityDia.YearStep   =step;
			cashFlowDia.YearStep    =step;
			depreciationDia.YearStep=step;
			creditDia.YearStep      =step;
			fixedCapDia.YearStep    =step;
			taxDia.YearStep         =step;
			direktVerbrDia.YearStep =step;
			einsparungDia.YearStep  =step;
		}
		private void SetYears(int begin, int end)
		{
			liquidityDia.YearBegin   =begin;
			cashFlowDia.YearBegin    =begin;
			depreciationDia.YearBegin=begin;
			creditDia.YearBegin      =begin;
			fixedCapDia.YearBegin    =begin;
			taxDia.YearBegin         =begin;
			direktVerbrDia.YearBegin =begin;
			einsparungDia.YearBegin  =begin;

			liquidityDia.YearEnd   =end;
			cashFlowDia.YearEnd    =end;
			depreciationDia.YearEnd=end;
			creditDia.YearEnd      =end;
			fixedCapDia.YearEnd    =end;
			taxDia.YearEnd         =end;
			direktVerbrDia.YearEnd =end;
			einsparungDia.YearEnd  =end;
		}
		#endregion
		#region » IWirkDocDataControl Member «
		public override string Title
		{
			get
			{
				return StringTable.GetString(Strings.DIAGRAM);
			}
		}
		public override DocData DocData
		{
			get
			{
				return project;
			}
		}

		public override bool DocDataChanged(Document doc, DocData data)
		{
			// Requires a project to be set; the year range is recomputed because LastYear may have
			// changed with the data.
			SetYears(0, project.LastYear);
			Repaint();
			
			return true;
		}

		public override bool CommitData()
		{
			// The control only displays data, so there is never anything to commit.
			return false;
		}
		#endregion
		#region » event handling «
		private void Repaint()
		{
			// The resize comes first so that Refresh paints at the new diagram size.
			base.Size=Size;
			Refresh();
		}
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			base.OnPaint (e);
			
			// Ohne Projekt gibt es nichts zu zeichnen (Mono zeichnet schon beim Refresh aus InitializeComponent).
			if (project != null) diagram.PaintDiagram(e.Graphics, diaPos, diagramData);
		}
		protected override void Dispose(bool disposing)
		{
			// Managed resources are released only on explicit disposal, not from the finalizer
			// path.
			if(disposing && components!=null)
			{
				components.Dispose ();
			}
			if(disposing && toolTip!=null)
			{
				toolTip.Dispose ();
			}
			base.Dispose (disposing);
		}
		#endregion
		#region » event handling «
		private void DiagramControl_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Converts the mouse position into diagram coordinates, and the cast expects
			// GetValueAtPos to return DiagramData or null.
			DiagramData	data=(DiagramData) diagram.GetValueAtPos(new Point(e.X-diaPos.X, e.Y-diaPos.Y));
			string	text;
			if(data==null)
			{
				text=null;
			}
			else
			{
				// For XValue 0 the label comes from a fixed string-table lookup rather than from
				// the selected source's GetXTitle.
				if(data.XValue==0) text=StringTable.GetString("");
				else text=(string) diagramData.GetXTitle(data.XValue);
				// Builds a three-line tooltip of series title, x label and the value formatted
				// with two decimals.
				string[]	sa=new string[5];
				sa[0]=data.Title;
				sa[1]="\r\n";
				sa[2]=text;
				sa[3]="\r\n";
				sa[4]=Decimal2String(data.Value, 2);
				text=String.Concat(sa);
			}
			// Runs on every mouse move; when nothing is under the cursor, text is null.
			toolTip.SetToolTip(this, text);
		}
		#endregion
	}
}
