/*
 * Holds one credit condition (name, payout rate, repayment type and frequency, interest-increase
 * flag and rate, description and a list of variants) and moves it to and from XML. ReadXMLSelect
 * handles one element at a time by its local name and reports whether it consumed it. WriteXml
 * emits the fields in a fixed order under names that ReadXMLSelect reads back. Equality compares
 * values through the static Equals, which the == and != operators and both instance Equals
 * overloads route to. GetHashCode hashes only fields that Equals also compares.
 */
using System;
using System.Xml;
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.Helper;
using Galnelio.Wirtschaftlichkeit.Konverter;
using Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
	public partial class Kreditkondition : BasisKlasse
	{
		private string m_Bezeichnung;
		private decimal m_Auszahlungskurs;
		private Tilgungsart m_Tilgungsart;
		private Tilgungsfrequenz m_Tilgungsfrequenz;
		private bool m_Zinssteigerung;
		private decimal m_ZinssteigerungsRate;
		private string m_Beschreibung;
		/// <summary>
		/// May stay null: it is created on the first variant read from XML, and Equals treats a
		/// null list on either side as matching any list.
		/// </summary>
		private List<Variante> m_VariantenListe;

		/// <summary>
		/// Assigns every value through its property; the variant list is kept as the same
		/// reference, so later changes to the caller's list show up here.
		/// </summary>
		public Kreditkondition(string p_Kreditbezeichnung
		                       , decimal p_Auszahlungskurs
		                       , Tilgungsart p_Tilgungsart
		                       , Tilgungsfrequenz p_Tilgungsfrequenz
		                       , bool p_Zinssteigerung
		                       , decimal p_ZinssteigerungsRate
		                       , string p_Beschreibung
		                       , List<Variante> p_VariantenListe
		                      )
		{
			Bezeichnung = p_Kreditbezeichnung;
			Auszahlungskurs = p_Auszahlungskurs;
			Tilgungsart = p_Tilgungsart;
			Tilgungsfrequenz = p_Tilgungsfrequenz;
			Zinssteigerung = p_Zinssteigerung;
			ZinssteigerungsRate = p_ZinssteigerungsRate;
			Beschreibung = p_Beschreibung;
			VariantenListe = p_VariantenListe;
		}

		/// <summary>
		/// Handles the single element the reader is positioned on. A known local name is read,
		/// which moves the reader past that element, and true is returned; any other name returns
		/// false without moving the reader. Some values are accepted under more than one name, e.g.
		/// both "Zinssteigerungsrate" and "ZinssteigerungsRate" fill ZinssteigerungsRate, since XML
		/// names are case-sensitive.
		/// </summary>
		public override bool ReadXMLSelect(XmlReader p_reader)
		{
			switch (p_reader.LocalName)
			{
				case "Bezeichung":
					Bezeichnung = (string)p_reader.ReadElementString();
					break;

				case "Index":
					Auszahlungskurs = XML.ToDecimal((string)p_reader.ReadElementString());
					break;

				case "CL":
					Beschreibung = (string)p_reader.ReadElementString();
					break;

				case "Konverter":
					Zinssteigerung = XML.ToBoolean((string)p_reader.ReadElementString());
					break;

				case "Zinssteigerungsrate":
					ZinssteigerungsRate = XML.ToDecimal((string)p_reader.ReadElementString());
					break;

				case "VariantenListe":
					if (this.VariantenListe == null)
					{
						this.VariantenListe = new List<Variante>();
					}
					Variante r_Variante = new Variante();
					r_Variante.ReadXml(p_reader);
					VariantenListe.Add(r_Variante);
					break;

				case "Tilgungsrate":
					Tilgungsart.ReadXMLSelect(p_reader);
					break;

				case "Kreditkondition":
					Tilgungsfrequenz = new Tilgungsfrequenz();
					Tilgungsfrequenz.ReadXMLSelect(p_reader);
					break;

				case "Bezeichnung":
					Bezeichnung = (string)p_reader.ReadElementString();
					break;

				case "Auszahlungskurs":
					Auszahlungskurs = XML.ToDecimal((string)p_reader.ReadElementString());
					break;

				// A fresh instance is created before reading, so the nested element replaces any
				// earlier value instead of merging into it.
				case "Tilgungsart":
					Tilgungsart = new Tilgungsart();
					Tilgungsart.ReadXml(p_reader);
					break;

				case "Tilgungsfrequenz":
					Tilgungsfrequenz = new Tilgungsfrequenz();
					Tilgungsfrequenz.ReadXml(p_reader);
					break;

				case "Zinssteigerung":
					Zinssteigerung = XML.ToBoolean((string)p_reader.ReadElementString());
					break;

				case "ZinssteigerungsRate":
					ZinssteigerungsRate = XML.ToDecimal((string)p_reader.ReadElementString());
					break;

				case "Beschreibung":
					Beschreibung = (string)p_reader.ReadElementString();
					break;

				case "Bindungsdauer":
					Bindungsdauer = XML.ToInt32((string)p_reader.ReadElementString());
					break;

				case "TilgungstabelleAnzeigen":
					TilgungstabelleAnzeigen = XML.ToBoolean((string)p_reader.ReadElementString());
					break;

				case "TilgungsfreieMonate":
					TilgungsfreieMonate = XML.ToInt32((string)p_reader.ReadElementString());
					break;

				case "TilgungsfreiePeriode":
					TilgungsfreiePeriode = XML.ToBoolean((string)p_reader.ReadElementString());
					break;

				// Each Variante element adds one entry, matching WriteXml, which writes one such
				// element per list entry; reading into an object that already has variants appends
				// to them rather than replacing them.
				case "Variante":
					if (this.VariantenListe == null)
					{
						this.VariantenListe = new List<Variante>();
					}
					Variante r_Variante2 = new Variante();
					r_Variante2.ReadXml(p_reader);
					VariantenListe.Add(r_Variante2);
					break;

				default:
					return false;
			}
			return true;
		}

		/// <summary>
		/// Writes child elements only, with no enclosing element for the condition itself. The two
		/// nested objects are skipped when null, so on reading they keep whatever value the object
		/// already had.
		/// </summary>
		public override void WriteXml(System.Xml.XmlWriter writer)
		{
			writer.WriteElementString("Bezeichnung", Bezeichnung);
			writer.WriteElementString("Auszahlungskurs", System.Xml.XmlConvert.ToString(Auszahlungskurs));
			if (this.Tilgungsart != null)
			{
				writer.WriteStartElement("Tilgungsart");
				Tilgungsart.WriteXml(writer);
				writer.WriteEndElement();
			}
			if (this.Tilgungsfrequenz != null)
			{
				writer.WriteStartElement("Tilgungsfrequenz");
				Tilgungsfrequenz.WriteXml(writer);
				writer.WriteEndElement();
			}
			writer.WriteElementString("Zinssteigerung", System.Xml.XmlConvert.ToString(Zinssteigerung));
			writer.WriteElementString("ZinssteigerungsRate", System.Xml.XmlConvert.ToString(ZinssteigerungsRate));
			// A null description is written as an empty element, so a round trip turns null into
			// an empty string.
			writer.WriteElementString("Beschreibung", ((string.IsNullOrEmpty(Beschreibung)) ? string.Empty : Beschreibung));
			writer.WriteElementString("Bindungsdauer", System.Xml.XmlConvert.ToString(Bindungsdauer));
			writer.WriteElementString("TilgungstabelleAnzeigen", System.Xml.XmlConvert.ToString(TilgungstabelleAnzeigen));
			writer.WriteElementString("TilgungsfreieMonate", System.Xml.XmlConvert.ToString(TilgungsfreieMonate));
			writer.WriteElementString("TilgungsfreiePeriode", System.Xml.XmlConvert.ToString(TilgungsfreiePeriode));
			if (this.VariantenListe != null)
			{
				foreach (Variante Variante in this.VariantenListe)
				{
					writer.WriteStartElement("Variante");
					Variante.WriteXml(writer);
					writer.WriteEndElement();
				}
			}
		}

		public bool Equals(Kreditkondition p_obj)
		{
			return Equals(this, p_obj);
		}

		/// <summary>
		/// Both null counts as equal, exactly one null as unequal. The null checks cast to object
		/// so they do not invoke the overloaded == operator, which calls back into this method and
		/// would recurse without end.
		/// </summary>
		public static bool Equals(Kreditkondition p_objA, Kreditkondition p_objB)
		{
			if ((object)p_objA == null && (object)p_objB == null)
			{
				return true;
			}
			if ((object)p_objA == null || (object)p_objB == null)
			{
				return false;
			}
			// Tilgungsart and Tilgungsfrequenz are compared with their own != operators.
			if (p_objA.Bezeichnung != p_objB.Bezeichnung || p_objA.Auszahlungskurs != p_objB.Auszahlungskurs || p_objA.Tilgungsart != p_objB.Tilgungsart || p_objA.Tilgungsfrequenz != p_objB.Tilgungsfrequenz || p_objA.Zinssteigerung != p_objB.Zinssteigerung || p_objA.ZinssteigerungsRate != p_objB.ZinssteigerungsRate || p_objA.Beschreibung != p_objB.Beschreibung)
			{
				return false;
			}
			// A missing list on either side ends the comparison as equal; e.g. a condition with no
			// list and one with three variants, alike in every other field, count as equal.
			if (p_objA.VariantenListe == null || p_objB.VariantenListe == null)
			{
				return true;
			}
			if (p_objA.VariantenListe.Count != p_objB.VariantenListe.Count)
			{
				return false;
			}
			// Variants are compared pairwise by position, so the same variants in another order
			// make the conditions unequal.
			for (int i = 0; i <= p_objA.VariantenListe.Count - 1; i++)
			{
				if (p_objA.VariantenListe[i] != p_objB.VariantenListe[i])
				{
					return false;
				}
			}
			return true;
		}

		public object Copy()
		{
			// Returned as object, so callers must cast back to Kreditkondition.
			return new Kreditkondition(this);
		}

		/// <summary>
		/// Both operators go through the static Equals, so two null references compare equal.
		/// </summary>
		public static bool operator ==(Kreditkondition p_objA, Kreditkondition p_objB)
		{
			return Equals(p_objA, p_objB);
		}

		public static bool operator !=(Kreditkondition p_objA, Kreditkondition p_objB)
		{
			return !Equals(p_objA, p_objB);
		}

		/// <summary>
		/// Gives the name for display, with an empty string in place of null.
		/// </summary>
		public override string ToString()
		{
			if (Bezeichnung == null)
			{
				return string.Empty;
			}
			return Bezeichnung;
		}

		public override bool Equals(object obj)
		{
			// Returns false for null. For an object of another type, the as cast yields null, and
			// the static Equals then returns false because this instance is not null.
			if (obj == null && !(obj is Kreditkondition))
			{
				return false;
			}
			return this.Equals(obj as Kreditkondition);
		}

		/// <summary>
		/// Leaves out the nested objects and the variants, so conditions that Equals accepts get
		/// equal hashes. Each step computes hash * 31 plus the field's hash, starting from 17, with
		/// null strings adding 0. Unchecked lets the arithmetic wrap on overflow instead of
		/// throwing, even in a checked build.
		/// </summary>
		public override int GetHashCode()
		{
			unchecked
			{
				int hash = 17;
				hash = hash * 31 + (Bezeichnung == null ? 0 : Bezeichnung.GetHashCode());
				hash = hash * 31 + Auszahlungskurs.GetHashCode();
				hash = hash * 31 + Zinssteigerung.GetHashCode();
				hash = hash * 31 + ZinssteigerungsRate.GetHashCode();
				hash = hash * 31 + (Beschreibung == null ? 0 : Beschreibung.GetHashCode());
				return hash;
			}
		}

		public string Bezeichnung
		{
			get
			{
				return m_Bezeichnung;
			}
			set
			{
				m_Bezeichnung = value;
			}
		}

		public decimal Auszahlungskurs
		{
			get
			{
				return m_Auszahlungskurs;
			}
			set
			{
				m_Auszahlungskurs = value;
			}
		}

		public Tilgungsart Tilgungsart
		{
			get
			{
				return m_Tilgungsart;
			}
			set
			{
				m_Tilgungsart = value;
			}
		}

		public Tilgungsfrequenz Tilgungsfrequenz
		{
			get
			{
				return m_Tilgungsfrequenz;
			}
			set
			{
				m_Tilgungsfrequenz = value;
			}
		}

		public bool Zinssteigerung
		{
			get
			{
				return m_Zinssteigerung;
			}
			set
			{
				m_Zinssteigerung = value;
			}
		}

		public decimal ZinssteigerungsRate
		{
			get
			{
				return m_ZinssteigerungsRate;
			}
			set
			{
				m_ZinssteigerungsRate = value;
			}
		}

		public string Beschreibung
		{
			get
			{
				return m_Beschreibung;
			}
			set
			{
				m_Beschreibung = value;
			}
		}

		public List<Variante> VariantenListe
		{
			get
			{
				return m_VariantenListe;
			}
			set
			{
				m_VariantenListe = value;
			}
		}
	}
}
