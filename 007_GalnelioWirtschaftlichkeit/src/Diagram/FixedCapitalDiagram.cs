/*
 * Supplies yearly chart data on project capital. Block 0 is FixedOwnCapital, and each further
 * block is the residual debt of one credit; there are no lines on either scale. The block count
 * and credit titles follow Project.CreditCount, so without a Project there are no blocks.
 */
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
	public class FixedCapitalDiagram : ProjectDiagramData
	{
		#region Titel/Achsenbeschriftung

		public override string Title
		{
			get { return (string)StringTable.GetString("Fremdkapital"); }
		}

		public override string TitleXAxis
		{
			get { return (string)StringTable.GetString("Jahr"); }
		}

		public override string TitleYAxis
		{
			get { return (string)StringTable.GetString("in Euro"); }
		}

		#endregion

		#region Blöcke

		public override bool BloeckeNebeneinanderZeichnen
		{
			get { return false; }
		}

		#endregion

		#region Linien

		public override int LineCount
		{
			get { return 0; }
		}

		#endregion

		#region zweite Skala

		public override int LineCountZweiteSkala
		{
			get { return 0; }
		}

		#endregion

		#region Blöcke

		public override int BlockCount
		{
			// One block for own capital plus one per credit, e.g. CreditCount 2 gives 3 blocks.
			get { return ((this.Project == null) ? 0 : 1 + this.Project.CreditCount); }
		}


		public override decimal GetBlockData(int block, int xValue)
		{
			int year = GetYear(xValue);
			if (this.Project == null)
				return 0;
			// A year of 0 shows neither capital nor debt.
			if (0 == year) return 0;
			if (block == 0)
				return this.Project.FixedOwnCapital(year);
			if (block < 0 || block > this.Project.CreditCount)
				return 0;
			// Shifted by one because block 0 is own capital: block 2 reads credit index 1.
			return this.Project.CreditResidualDebt(block - 1, year);

		}

		public override string GetBlockTitle(int block)
		{
			// Block 0 gets its title before the Project check, so it is named even without a
			// Project.
			if (block == 0)
				return (string)StringTable.GetString("Eigenkapital");
			if (this.Project == null)
				return "";
			if (block < 0 || block > this.Project.CreditCount)
				return "";
			return (string)this.Project.GetCreditName(block - 1);
		}

		public override decimal GetLineData(int line, int xValue)
		{
			return 0;
		}

		public override string GetLineTitle(int line)
		{
			return "";
		}

		#endregion

		#region zweite Skala

		public override decimal GetLineDataZweiteSkala(int line, int xValue)
		{
			return 0;
		}

		public override string GetLineTitleZweiteSkala(int line)
		{
			return "";
		}

		#endregion
	}
}
