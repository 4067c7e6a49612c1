/*
 * Computes a feed-in rate from a list of thresholds for a generator's rated power and
 * commissioning date. BerechneWertAusSchwellenListe returns the rate of the first non-proportional
 * threshold whose bounds contain the power, or else a power-weighted sum over the proportional
 * thresholds. Each threshold's Value string is parsed by GetWertAusSchwelle. It can be a single
 * number or '#'-separated date/value pairs, and the rate is reduced by half a percent per month
 * from 2014 on.
 */
using System;
using System.Xml;
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.datacontracts
{
	public class SchwelleList : List<ISchwelle>, ISchwelleList
	{
		/// <summary>
		/// Backing field for DatumDesInkrafttretens, set to 1 January 1990 by the constructor.
		/// </summary>
		DateTime bg;

		#region Properties
		public DateTime DatumDesInkrafttretens
		{
			get { return bg; }
			set { bg = value; }
		}
		#endregion

		#region Constructor
		public SchwelleList()
		{
			DatumDesInkrafttretens = new DateTime(1990, 1, 1);
		}
		#endregion

		#region private static methods
		/// <summary>
		/// Gets the DatumAusValue.
		/// Takes the first '|'-separated part with one or two dots (TT.MM or TT.MM.JJJJ);
		/// the year is taken from the commissioning date.
		/// </summary>
		static DateTime GetDatumAusValue(object p_WertePaar, DateTime p_Inbetriebnahme)
		{
			// Day comes from characters 0–1 and month from 3–4, so "01.04|12.5" with commissioning
			// in 2015 gives 1 April 2015. A part that fails to parse throws.
			foreach (var word in ((string)p_WertePaar).Split('|'))
			{
				int punkte = 0;
				for (int i = 0; i < word.Length; i++)
				{
					char c = word[i];
					if (c == '.')
					{
						punkte++;
					}
				}
				if (punkte == 2 || punkte == 1)
				{
					DateTime DatumAusValue = new DateTime(p_Inbetriebnahme.Year, int.Parse(word.Substring(3, 2)), int.Parse(word.Substring(0, 2)));
					return DatumAusValue;
				}
			}
			return new DateTime(p_Inbetriebnahme.Year, 1, 1);
		}

		/// <summary>
		/// Gets the WertAusValue.
		/// Takes the first '|'-separated part with exactly one dot that is not the start of the value pair.
		/// </summary>
		static float GetWertAusValue(object p_WertePaar)
		{
			// Parts are parsed with XmlConvert, so a dot is the decimal separator. For
			// "01.04|12.5", the part "01.04" is skipped because the pair starts with it, and 12.5
			// is returned. Without a match the result is 0.
			foreach (var word in ((string)p_WertePaar).Split('|'))
			{
				int punkte = 0;
				for (int i = 0; i < word.Length; i++)
				{
					char c = word[i];
					if (c == '.')
					{
						punkte++;
					}
				}
				if (punkte == 1 && !((string)p_WertePaar).StartsWith(word))
				{
					float WertAusValue = XmlConvert.ToSingle(word);
					return WertAusValue;
				}
			}
			return default(float);
		}

		/// <summary>
		/// Gets the WertAusSchwelle.
		/// </summary>
		static double GetWertAusSchwelle(object p_Schwelle, double p_NennleistungSolargenerator_kWp, DateTime p_Inbetriebnahme, bool zusaetzlichesJahr)
		{
			// The bounds are checked again here, so a threshold outside them always yields 0, even
			// on the proportional path.
			if (!LiegtNennleistungInnerhalbDerGrenzen(p_Schwelle, p_NennleistungSolargenerator_kWp))
				return 0;

			string value = (string)((ISchwelle)p_Schwelle).Value;

			// The dated form needs both '#' and '|'. A repeated date makes Dictionary.Add throw,
			// and this branch sits outside the try block.
			if (value.Split('#').Length > 1 && value.Split('|').Length > 1)
			{
				Dictionary<DateTime, double> Liste2014 = new Dictionary<DateTime, double>();
				string[] werte = value.Split('#');
				foreach (var wert in werte)
				{
					DateTime Datum = GetDatumAusValue(wert, p_Inbetriebnahme);
					Liste2014.Add(Datum, GetWertAusValue(wert));
				}

				DateTime Jahresende = new DateTime(p_Inbetriebnahme.Year, 12, 31);
				if (!Liste2014.ContainsKey(Jahresende))
				{
					// A zero entry at year end means a date on or after 31 December that has no
					// own entry yields 0.
					Liste2014.Add(Jahresende, 0);
				}

				double WertAusSchwelle = 0;
				int minMonth = 0;

				//degradieren ins Folgejahr
				if (zusaetzlichesJahr)
				{
					// Keeps the last positive entry in enumeration order. For value 12 from July
					// and commissioning in March, (3+12-7)·0.5 = 4 %, which gives 11.52.
					foreach (var item in Liste2014)
					{
						if (item.Value > 0)
						{
							WertAusSchwelle = item.Value;
							minMonth = item.Key.Month;
						}
					}
					WertAusSchwelle -= WertAusSchwelle / 100 * ((p_Inbetriebnahme.Month + 12 - minMonth) * 0.5f);
					return WertAusSchwelle;
				}

				// Takes the value of the last key not after the commissioning date and stops at
				// the first key on or after it.
				foreach (var item in Liste2014)
				{
					if (p_Inbetriebnahme >= item.Key)
					{
						WertAusSchwelle = item.Value;
						minMonth = item.Key.Month;
					}
					if (item.Key >= p_Inbetriebnahme)
					{
						break;
					}
				}

				//degradieren
				if (p_Inbetriebnahme.Year >= 2014 && p_Inbetriebnahme.Month > minMonth)
				{
					// For an entry starting in April and commissioning in June, the cut is
					// (6-4)·0.5 = 1 %.
					WertAusSchwelle -= WertAusSchwelle / 100 * ((p_Inbetriebnahme.Month - minMonth) * 0.5f);
				}

				return WertAusSchwelle;
			}

			try
			{
				float Wert = 0;
				if (value.Split('|').Length > 1)
				{
					Wert = GetWertAusValue(value);
				}
				else
				{
					Wert = XmlConvert.ToSingle(value);
				}
				if (p_Inbetriebnahme.Year >= 2014)
				{
					// ab 2014
					int month = p_Inbetriebnahme.Month;
					// Only values up to 20 are reduced. For 10 and commissioning in April, 10 −
					// 0.1·1.5 = 9.85.
					if (Wert <= 20f)
					{
						Wert -= (Wert / 100f) * ((month - 1) * 0.5f);
					}
				}
				return Wert;
			}
			catch
			{
			}
			// Parse failures are swallowed and give 0.
			return 0;
		}

		/// <summary>
		/// Gets the BerechneWertAusSchwellenListe.
		/// </summary>
		public static double BerechneWertAusSchwellenListe(IAnlagentyp p_Anlagentyp, List<ISchwelle> p_ListeSchwellen, double p_NennleistungSolargenerator_kWp, DateTime p_Inbetriebnahme)
		{
			// A power of zero returns 0 before any division by it further down.
			if (Math.Abs(p_NennleistungSolargenerator_kWp - default(double)) < float.Epsilon)
				return default(double);
			bool zusaetzlichesJahr = false;
			if (p_Anlagentyp != null && p_Anlagentyp.zusatzlichesJahr)
			{
				zusaetzlichesJahr = true;
			}
			// List order decides which matching non-proportional threshold wins.
			foreach (ISchwelle schwelle in p_ListeSchwellen)
			{
				if (schwelle.Anteilig == false)
				{
					if (LiegtNennleistungInnerhalbDerGrenzen(schwelle, p_NennleistungSolargenerator_kWp))
					{
						var WertSchwelle = GetWertAusSchwelle(schwelle, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme, zusaetzlichesJahr);
						return WertSchwelle;
					}
				}
			}
			double Vergütung = default(double);
			foreach (ISchwelle schwelle in p_ListeSchwellen)
			{
				if (schwelle.Anteilig)
				{
					// A Max of zero counts as open, up to the full power. For 30 kWp, a threshold
					// 0–10 at rate 12 adds 10/30·12 = 4.
					double Max = (Math.Abs(schwelle.Max - default(double)) < double.Epsilon) ? p_NennleistungSolargenerator_kWp : schwelle.Max;
					Vergütung += (Math.Min(Max, p_NennleistungSolargenerator_kWp) - schwelle.Min) / p_NennleistungSolargenerator_kWp * GetWertAusSchwelle(schwelle, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme, zusaetzlichesJahr);
				}
			}
			return Math.Round(Vergütung, 2);
		}

		static bool LiegtNennleistungInnerhalbDerGrenzen(object p_Schwelle, double p_NennleistungSolargenerator_kWp)
		{
			ISchwelle schwelle = (ISchwelle)p_Schwelle;
			// True for proportional or open-ended thresholds (Max zero) once the power reaches
			// Min. Then every "Bis" style case accepts regardless of Max.
			bool anteiligOderOffen = (schwelle.Anteilig || Math.Abs(schwelle.Max - default(double)) < float.Epsilon) && p_NennleistungSolargenerator_kWp >= schwelle.Min;

			switch (schwelle.Grenze)
			{
				case "BisGroesserAls":
					if (anteiligOderOffen)
					{
						return true;
					}
					return schwelle.Min <= p_NennleistungSolargenerator_kWp && schwelle.Max > p_NennleistungSolargenerator_kWp;
				case "BisGroesserGleich":
					if (anteiligOderOffen)
					{
						return true;
					}
					return schwelle.Min < p_NennleistungSolargenerator_kWp && schwelle.Max >= p_NennleistungSolargenerator_kWp;
				case "VonBis":
					if (anteiligOderOffen)
					{
						return true;
					}
					return schwelle.Min <= p_NennleistungSolargenerator_kWp && schwelle.Max >= p_NennleistungSolargenerator_kWp;
				case "VonGroesserAlsBisKleinerAls":
					if (anteiligOderOffen)
					{
						return true;
					}
					return schwelle.Min < p_NennleistungSolargenerator_kWp && schwelle.Max > p_NennleistungSolargenerator_kWp;
				case "VonGroesserAls":
					// Both "Von" cases ignore Max. An unknown Grenze matches nothing.
					return p_NennleistungSolargenerator_kWp > schwelle.Min;
				case "VonGroesserGleich":
					return p_NennleistungSolargenerator_kWp >= schwelle.Min;
				case "BisKleinerAls":
					if (anteiligOderOffen)
					{
						return true;
					}
					return schwelle.Max > p_NennleistungSolargenerator_kWp;
				default:
					return false;
			}
		}
		#endregion
	}
}
