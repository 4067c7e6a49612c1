/*
 * Supplies chart data showing how the PV system contributes to the electricity bill over the
 * analysis period. Each x position has four value blocks, and a second scale has two lines; the
 * first scale has no lines. Each xValue is turned into a year through GetYear, and the matching
 * figure is read from Project. Without a Project every value is 0. Titles come from StringTable by
 * fixed keys, and unknown block or line indexes yield 0 or an empty string.
 */
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Diagram
{
	/// <summary>
	/// Baut aus den Daten des Projectes ein Diagram. In diesem wird die Einsparung durch die PV-Anlage im Vergleich zur
	/// gesamt Stromrechnung dargestellt.
	/// </summary>
	public class EinsparungDiagram : ProjectDiagramData
	{
		#region Titel/Achsenbeschriftung

		public override string Title
		{
			get { return (string)StringTable.GetString("Die PV-Anlage"); }
		}

		public override string TitleXAxis
		{
			get { return (string)StringTable.GetString("Betrachtungszeitraum"); }
		}

		public override string TitleYAxis
		{
			get { return (string)StringTable.GetString("Beitrag zu Ihrer Stromrechnung"); }
		}

		#endregion

		#region Linien

		public override int LineCount
		{
			get { return 0; }
		}
		#endregion

		#region Blöcke

		/// <summary>
		/// False, so the four blocks are not drawn side by side.
		/// </summary>
		public override bool BloeckeNebeneinanderZeichnen
		{
			get { return false; }
		}

		#endregion

		#region zweite Skala

		public override int LineCountZweiteSkala
		{
			get { return 2; }
		}

		public override int BlockCount
		{
			get { return 4; }
		}


		/// <summary>
		/// Block indexes 0 to 3 match BlockCount and the titles in GetBlockTitle; each case maps
		/// xValue to a year with GetYear and asks Project for that year's figure.
		/// </summary>
		public override decimal GetBlockData(int block, int xValue)
		{
			switch (block)
			{
				case 0:
				if (this.Project != null)
					{
						int year = this.GetYear(xValue);
						return this.Project.IncomeFuerEinspeisungBeiEigennutzung(year);
					}
					return 0;
				case 1:
				if (this.Project != null)
					{
						int year = this.GetYear(xValue);
						// Subtracts get_EEGUmLAgeAbzuege for the same year from the avoided
						// purchase costs, e.g. 1200 - 200 gives 1000.
						return this.Project.VermiedeneStrombezugskosten(year) 
							- this.Project.get_EEGUmLAgeAbzuege(year);
					}
					return 0;
				case 2:
					if (this.Project != null)
					{
						int year = this.GetYear(xValue);
						return this.Project.Direktverbauch(year);
					}
					return 0;
				case 3:
				if (this.Project != null)
					{
						int year = this.GetYear(xValue);
						return this.Project.ErloeseDirektvermarktung(year);
					}
					return 0;
				default:
					return 0;
			}
		}

		public override string GetBlockTitle(int block)
		{
			switch (block)
			{
				case 0:
					return (string)StringTable.GetString("Einnahmen aus Einspeisung");
				case 1:
					return (string)StringTable.GetString("Vermiedene Stromkosten");
				case 2:
					return (string)StringTable.GetString("Einnahmen aus Direktverbrauch");
				case 3:
					return (string)StringTable.GetString("Einnahmen aus Direktvermarktung");

				default:
					return "";
			}
		}

		/// <summary>
		/// LineCount is 0, so the first scale has no lines and this returns 0 for any index.
		/// </summary>
		public override decimal GetLineData(int line, int xValue)
		{
			return 0;
		}

		public override string GetLineTitle(int line)
		{
			return "";
		}

		public override decimal GetLineDataZweiteSkala(int line, int xValue)
		{
			int year = GetYear(xValue);
			if (this.Project == null)
				return 0;
			// An xValue below 0 or above Project.LastYear yields 0 on both lines before any quota
			// is read.
			if (xValue < 0 || xValue > this.Project.LastYear)
				return 0;
			switch (line)
			{
				case 0:
					return this.Project.DirektverbauchsQuote(year) / 100;
				case 1:
					return this.Project.DirektvermarktungsQuote(year);
				default:
					return 0;
			}
		}

		public override string GetLineTitleZweiteSkala(int line)
		{
			switch (line)
			{
				case 0:
					return (string)StringTable.GetString("Direktverbrauchsquote in Prozent");
				case 1:
					return (string)StringTable.GetString("Im Direktvertrieb verkaufte Strommenge in kWh");
				default:
					return "";
			}
		}

		#endregion
	}
}
