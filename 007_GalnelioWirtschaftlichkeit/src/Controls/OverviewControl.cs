/*
 * Shows one of five overview layouts for a project and sizes itself to fit it. Five data objects
 * and five layout objects are held as fixed pairs, and OverviewType picks which pair is used.
 * Setting Project moves this control's registration to the new project's document and hands the
 * project to all five data objects. DocDataChanged regenerates all of them, and Repaint then
 * measures the chosen layout, resizes the control and calls Refresh, which leads to OnPaint
 * drawing that layout at the same offset.
 */
namespace Galnelio.Wirtschaftlichkeit.Controls
{
	/// <summary>
	/// Summary description for OverviewControl.
	/// </summary>
	public class OverviewControl : Galnelio.Wirtschaftlichkeit.Controls.DocDataControl
	{
		private System.ComponentModel.Container components;
		/// <summary>
		/// Drawing origin for the layout, also added to the measured size in Repaint; a 400x300
		/// layout gives a 405x305 control, so the margin is only at the top and left.
		/// </summary>
		private System.Drawing.Point pos = new System.Drawing.Point( 5, 5 );
		private Galnelio.Wirtschaftlichkeit.Controls.OverviewType type = Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Short;
		/// <summary>
		/// Data objects for each layout; each one gets the same Project, and every one is
		/// regenerated on each change, not just the visible one.
		/// </summary>
		private Galnelio.Wirtschaftlichkeit.Overview.OverviewShort overviewShort = new Galnelio.Wirtschaftlichkeit.Overview.OverviewShort();
		private Galnelio.Wirtschaftlichkeit.Overview.OverviewLong overviewLong = new Galnelio.Wirtschaftlichkeit.Overview.OverviewLong();
		private Galnelio.Wirtschaftlichkeit.Overview.OverviewMedium overviewMedium = new Galnelio.Wirtschaftlichkeit.Overview.OverviewMedium();
		private Galnelio.Wirtschaftlichkeit.Overview.OverviewPVscout overviewPVscout = new Galnelio.Wirtschaftlichkeit.Overview.OverviewPVscout();
		private Galnelio.Wirtschaftlichkeit.Overview.OverviewLorsatix overviewLorsatix = new Galnelio.Wirtschaftlichkeit.Overview.OverviewLorsatix();
		/// <summary>
		/// Each layout object pairs a title with a grid from CreateStdOverview; the Long, Medium
		/// and Lorsatix grids share the arguments 22, 4, 3, while PVscout uses 30, 7, 4.
		/// </summary>
		private Galnelio.Wirtschaftlichkeit.Overview.Overview overviewS = new Galnelio.Wirtschaftlichkeit.Overview.Overview( StringTable.GetString( "OVERVIEWSHORT" ), Galnelio.Wirtschaftlichkeit.Overview.OverviewFactory.CreateStdOverview( 13, 4, 3 )  );
		private Galnelio.Wirtschaftlichkeit.Overview.Overview overviewL = new Galnelio.Wirtschaftlichkeit.Overview.Overview( StringTable.GetString( "OVERVIEWLONG" ), Galnelio.Wirtschaftlichkeit.Overview.OverviewFactory.CreateStdOverview( 22, 4, 3 ) );
		private Galnelio.Wirtschaftlichkeit.Overview.Overview overviewM = new Galnelio.Wirtschaftlichkeit.Overview.Overview( StringTable.GetString( "OVERVIEWMEDIUM" ), Galnelio.Wirtschaftlichkeit.Overview.OverviewFactory.CreateStdOverview( 22, 4, 3 ) );
		private Galnelio.Wirtschaftlichkeit.Overview.Overview m_overviewLorsatix = new Galnelio.Wirtschaftlichkeit.Overview.Overview( StringTable.GetString( "OVERVIEWMEDIUM" ), Galnelio.Wirtschaftlichkeit.Overview.OverviewFactory.CreateStdOverview( 22, 4, 3 ) );
		private Galnelio.Wirtschaftlichkeit.Overview.Overview m_overviewPVscout = new Galnelio.Wirtschaftlichkeit.Overview.Overview( StringTable.GetString( "OVERVIEWPVSCOUT" ), Galnelio.Wirtschaftlichkeit.Overview.OverviewFactory.CreateStdOverview(30, 7, 4 ) );
		private Galnelio.Wirtschaftlichkeit.Data.Project project;

		public override string Title
		{
			get
			{
				return StringTable.GetString( "OVERVIEW" );
			}
		}

		public Galnelio.Wirtschaftlichkeit.Controls.OverviewType OverviewType
		{
			get
			{
				return type;
			}
			set
			{
				type = value;
				// Repaint is needed here because each layout measures to a different size.
				Repaint();
			}
		}

		public Galnelio.Wirtschaftlichkeit.Data.Project Project
		{
			get
			{
				return project;
			}
			set
			{
				// The old document is unregistered before the field is replaced, so it no longer
				// holds this control; a null value simply drops the registration and passes null
				// to the data objects.
				if ( project != null )
					project.Doc.RemoveControl( this );
				project = value;
				if ( project != null )
					project.Doc.AddControl( this );
				// All five data objects are updated, even those not shown, so switching
				// OverviewType later needs no new assignment.
				overviewShort.Project = value;
				overviewLong.Project = value;
				overviewMedium.Project = value;
				overviewLorsatix.Project = value;
				overviewPVscout.Project = value;
				Repaint();
			}
		}

		public override Galnelio.Wirtschaftlichkeit.Data.DocData DocData
		{
			get
			{
				return project;
			}
		}

		/// <summary>
		/// Hides the base Size with a read-only internal property; the size is changed only through
		/// base.Size in Repaint.
		/// </summary>
		internal System.Drawing.Size Size
		{
			get
			{
				return base.Size;
			}
		}

		public override bool HasCheck
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Nothing is written back to the project; the control only reads and draws.
		/// </summary>
		public override bool CommitData()
		{
			return false; 
		}

		/// <summary>
		/// The doc and data arguments are ignored; every data object is rebuilt and the current
		/// layout is remeasured, and true is returned in all cases.
		/// </summary>
		public override bool DocDataChanged( Galnelio.Wirtschaftlichkeit.Data.Document doc, Galnelio.Wirtschaftlichkeit.Data.DocData data )
		{
			overviewShort.GenerateOverview();
			overviewLong.GenerateOverview();
			overviewMedium.GenerateOverview();
			overviewLorsatix.GenerateOverview();
			overviewPVscout.GenerateOverview();
			Repaint();
			return true;
		}

		private void Repaint()
		{
			// paint_done makes the chain of checks act like if/else, so only the first matching
			// type is measured.
			bool paint_done = false;
			System.Drawing.Size size = System.Drawing.Size.Empty;
			if ( type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Short )
			{
				overviewS.Data = overviewShort;
				// The data object is attached before GetSize so the measurement reflects its
				// content; the temporary Graphics is disposed by using.
				using ( System.Drawing.Graphics g = this.CreateGraphics() ) size = overviewS.GetSize( g );
				paint_done = true;
			}
			if ( !paint_done && type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Long )
			{
				overviewL.Data = overviewLong;
				using ( System.Drawing.Graphics g = this.CreateGraphics() ) size = overviewL.GetSize( g );
				paint_done = true;
			}
			if ( !paint_done && type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Medium )
			{
				overviewM.Data = overviewMedium;
				using ( System.Drawing.Graphics g = this.CreateGraphics() ) size = overviewM.GetSize( g );
				paint_done = true;
			}
			if ( !paint_done && type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Lorsatix )
			{
				m_overviewLorsatix.Data = overviewLorsatix;
				using ( System.Drawing.Graphics g = this.CreateGraphics() ) size = m_overviewLorsatix.GetSize( g );
				paint_done = true;
			}
			if ( !paint_done && type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.PVscout )
			{
				m_overviewPVscout.Data = overviewPVscout;
				using ( System.Drawing.Graphics g = this.CreateGraphics() ) size = m_overviewPVscout.GetSize( g );
				paint_done = true;
			}
			// A type matching none of the five gives a zero size, so the control shrinks to 5x5
			// from pos alone.
			if ( !paint_done )
				size = new System.Drawing.Size( 0, 0 );
			size.Width += pos.X;
			size.Height += pos.Y;
			// base.Size is set because this class's own Size property has no setter.
			base.Size = size;
			// Refresh invalidates and redraws at once, so OnPaint draws at the new size.
			this.Refresh();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}


		/// <summary>
		/// Uses the same type-to-layout pairs as Repaint, so the drawn layout matches the measured
		/// one; an unmatched type draws nothing beyond base.OnPaint.
		/// </summary>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			base.OnPaint( e );
			if (type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Short)
			{
				// Data is assigned again before painting, so each layout draws with its own data
				// object even if it was never measured.
				overviewS.Data = overviewShort;
				overviewS.Paint( e.Graphics, pos );
				return;
			}
			if (type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Long)
			{
				overviewL.Data = overviewLong;
				overviewL.Paint( e.Graphics, pos );
				return;
			}
			if (type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Medium)
			{
				overviewM.Data = overviewMedium;
				overviewM.Paint( e.Graphics, pos );
				return;
			}
			if (type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Lorsatix)
			{
				m_overviewLorsatix.Data = overviewLorsatix;
				m_overviewLorsatix.Paint( e.Graphics, pos );
				return;
			}
			if (type == Galnelio.Wirtschaftlichkeit.Controls.OverviewType.PVscout)
			{
				m_overviewPVscout.Data = overviewPVscout;
				m_overviewPVscout.Paint( e.Graphics, pos );
			}
		}
	}
}
