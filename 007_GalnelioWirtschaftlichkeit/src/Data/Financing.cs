/*
 * Holds the financing part of a document: a list of credits, total capital, interest totals, VAT
 * settings and two tables of interest per service level number, and saves and loads them as XML
 * child elements. Every property setter and credit-list change sets isModified and calls
 * DataChanged, and Write and Read both clear the flag when they finish. Write emits credits first,
 * then the scalar values, then one element per table entry. Read takes sibling elements in any
 * order until the enclosing end element and picks the target field by element name.
 */
using System.Xml;
using System.Windows.Forms;
using System.Collections;
using Galnelio.Wirtschaftlichkeit.Properties;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	public partial class Financing : DocData
	{
		public Financing(DocData parent)
			: base(parent)
		{
			// The collections are created here and never set to null later, so the getters, Write
			// and the null branches of the table setters can rely on them.
			credits = new ArrayList();
			interestDetail = new Hashtable();
			creditInterestDetail = new Hashtable();
		}


		/// <summary>
		/// Set by every mutator and cleared only by Write and Read; reported through IsModified.
		/// </summary>
		private bool isModified;

		// Kredite
		private ArrayList credits;

		// Zinsen
		private decimal solvency;
		private decimal interest;
		private decimal m_UmsatzsteuerZzgl_Prozent = 0;
		private bool m_UmsatzsteuerZzglBeruecksichtigen = false;
		/// <summary>
		/// Read fills it with int keys and decimal values; Write casts each value to decimal, so a
		/// table holding another value type fails on save with InvalidCastException.
		/// </summary>
		private Hashtable interestDetail;

		// Kreditwesen
		private bool hasCreditInterest;
		private decimal creditInterest;
		private Hashtable creditInterestDetail;
		/// <summary>
		/// Gesamtkapital (Solvenz)
		/// </summary>
		public decimal Solvency
		{get {return solvency;} set {solvency = value; isModified = true; DataChanged();}}
		/// <summary>
		/// Gesamtzinsen (Investitionskredit und ggf. weitere Kredite)
		/// </summary>
		public decimal Interest
		{get {return interest;} set {interest = value; isModified = true; DataChanged();}}
		/// <summary>
		/// Preisangaben bezugsfertig - 19 % USt. Default: 0 %.
		/// </summary>
		#region Steuern = USt.
		public decimal UmsatzsteuerZzgl_Prozent
		{
			get { return m_UmsatzsteuerZzgl_Prozent; }
			set
			{
				m_UmsatzsteuerZzgl_Prozent = value;
				isModified = true;
				DataChanged();
			}
		}
		#endregion
		/// <summary>
		/// Preisangaben bezugsfertig - EK = VK. Default: Mit Steuern
		/// </summary>
		#region Steuern = UmsatzsteuerZzglBeruecksichtigen
		public bool UmsatzsteuerZzglBeruecksichtigen
		{
			get { return m_UmsatzsteuerZzglBeruecksichtigen; }
			set
			{
				m_UmsatzsteuerZzglBeruecksichtigen = value;
				isModified = true;
				DataChanged();
			}
		}
		#endregion

		/// <summary>
		/// Erwartete Zinsen pro Wartungsart-Tarif periodische Zahlung.
		/// </summary>
		public Hashtable InterestDetail
		{
			get { return interestDetail; }
			set
			{
				// Null does not replace the table but empties the current one, so the field stays
				// non-null; a non-null table is stored by reference, and later changes the caller
				// makes to it raise no DataChanged.
				if (value != null)
				{
					interestDetail = value;
				}
				else
				{
					interestDetail.Clear();
				}
				isModified = true;
				DataChanged();
			}
		}

		/// <summary>
		/// Investitionskredit ist vorhanden und soll bei den Zinsen berücksichtigt werden.
		/// </summary>
		public bool HasCreditInterest
		{
			get { return hasCreditInterest; }
			set
			{
				hasCreditInterest = value;
				isModified = true;
				DataChanged();
			}
		}
		/// <summary>
		/// Erwartete Zinsen für Investitionskredit.
		/// </summary>
		public decimal CreditInterest
		{get {return creditInterest;} set {creditInterest = value; isModified = true; DataChanged();}}
		/// <summary>
		/// Erwartete Zinsen für Investitionskredit pro Wartungsart-Tarif periodische Zahlung.
		/// </summary>
		public Hashtable CreditInterestDetail
		{
			get { return creditInterestDetail; }
			set
			{
				if (value != null)
				{
					creditInterestDetail = value;
				}
				else
				{
					creditInterestDetail.Clear();
				}
				isModified = true;
				DataChanged();
			}
		}

		/// <summary>
		/// Anzahl vorhandener Kredite.
		/// </summary>
		public int CreditCount
		{
			get {return credits.Count;}
		}

		/// <summary>
		/// Holt das Element num aus der Liste der Kredite.
		/// </summary>
		public Credit GetCredit(int num)
		{
			// Out-of-range numbers give null instead of an exception; with two credits,
			// GetCredit(2) and GetCredit(-1) both return null.
			if (num >= 0 && num < CreditCount)
			{
				return (Credit)credits[num];
			}
			return null;
		}

		/// <summary>
		/// Erzeugt einen neuen Kredit.
		/// </summary>
		public Credit NewCredit()
		{
			int pos;
			Credit credit;

			// The credit is created with this object as parent and appended; Add returns its
			// index, e.g. 3 for the fourth credit.
			credit = new Credit(this);

			pos = credits.Add(credit);

			if (pos >= 0)
			{
				isModified = true;
				DataChanged();
			}
			else
			{
				return null;
			}

			return credit;
		}

		/// <summary>
		/// Hängt einen Kredit an den letzten Posten an.
		/// </summary>
		public bool AddCredit(Credit credit)
		{
			int pos;

			// The list receives a new Credit built from the argument with this object as parent,
			// so the instance passed in is not itself stored in the list.
			pos = credits.Add(new Credit(this, credit));

			if (pos >= 0)
			{
				isModified = true;
				DataChanged();
			}
			else
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Löscht den Kredit mit der Nummer num.
		/// </summary>
		public bool RemoveCredit(int num)
		{
			if (num >= 0 && num < CreditCount)
			{
				credits.RemoveAt(num);
				isModified = true;
				DataChanged();
				return true;
			}
			return false;
		}

		/// <summary>
		/// Löscht die Kredit.
		/// </summary>
		public bool RemoveCredit(Credit credit)
		{
			// ArrayList.Remove drops the first matching entry and does nothing if none matches;
			// the flag is still set and true returned either way.
			credits.Remove(credit);
			isModified = true;
			DataChanged();
			return true;
		}
		/// <summary>
		/// Löscht alle Kredite.
		/// </summary>
		public bool ClearCredits()
		{
			credits.Clear();
			isModified = true;
			DataChanged();
			return true;
		}

		/// <summary>
		/// Gibt an, ob es ungespeicherte Änderungen gibt.
		/// </summary>
		public override bool IsModified
		{
			get
			{
				return isModified;
			}
		}

		/// <summary>
		/// Schreibt alle Finanzierungsdaten in den Writer.
		/// </summary>
		/// <param name="p_Writer">Speichermedium</param>
		public override void Write(XmlWriter p_Writer)
		{
			int i;
			IDictionaryEnumerator enumarator;
			Credit credit;

			// Only credits with both Condition and Variant set are written; the others are left
			// out of the file, so after reloading, CreditCount can be smaller.
			for (i = 0; i < CreditCount; i++)
			{
				credit = GetCredit(i);
				if (credit.Condition != null && credit.Variant != null)
				{
					p_Writer.WriteStartElement(Strings.FinancingCreditXML);
					credit.Write(p_Writer);
					p_Writer.WriteEndElement();
				}
			}

			p_Writer.WriteStartElement(Strings.FinancingSolvencyXML);
			// XmlConvert produces culture-invariant text, so the value reads back the same
			// whatever the locale.
			p_Writer.WriteString(XmlConvert.ToString(solvency));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Strings.FinancingInterestXML);
			p_Writer.WriteString(XmlConvert.ToString(interest));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Strings.FinancingUmsatzsteuerZzgl_ProzentXML);
			p_Writer.WriteString(XmlConvert.ToString(m_UmsatzsteuerZzgl_Prozent));
			p_Writer.WriteEndElement();

            p_Writer.WriteStartElement(Strings.FinancingUmsatzsteuerZzglBeruecksichtigenXML);
			p_Writer.WriteString(XmlConvert.ToString(m_UmsatzsteuerZzglBeruecksichtigen));
			p_Writer.WriteEndElement();

			// Hashtable enumeration order is not defined, so the order of these elements can
			// differ between saves; Read does not depend on it.
			enumarator = interestDetail.GetEnumerator();
            while (enumarator.MoveNext())
			{
                p_Writer.WriteStartElement(Strings.FinancingInterestDetailXML);
				// The key is written with ToString and parsed back with ToInt32, so only integer
				// keys survive a save and reload.
				p_Writer.WriteAttributeString(Strings.FinancingTuraServiceLevelNumberXML, enumarator.Key.ToString());
                p_Writer.WriteString(XmlConvert.ToString((decimal)enumarator.Value));
				p_Writer.WriteEndElement();
			}

			p_Writer.WriteStartElement(Strings.FinancingHasCreditInterestXML);
			p_Writer.WriteString(XmlConvert.ToString(hasCreditInterest));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Strings.FinancingCreditInterestXML);
			p_Writer.WriteString(XmlConvert.ToString(creditInterest));
			p_Writer.WriteEndElement();

			enumarator = creditInterestDetail.GetEnumerator();
            while (enumarator.MoveNext())
			{
                p_Writer.WriteStartElement(Strings.FinancingCreditInterestDetailXML);
				p_Writer.WriteAttributeString(Strings.FinancingTuraServiceLevelNumberXML, enumarator.Key.ToString());
                p_Writer.WriteString(XmlConvert.ToString((decimal)enumarator.Value));
				p_Writer.WriteEndElement();
			}

			// Marks the data as saved; DataChanged is not called here.
			isModified = false;
		}

		/// <summary>
		/// Lädt die Finanzierungsdaten aus dem angegebenen Reader.
		/// </summary>
		/// <param name="reader">Speichermedium</param>
		public override void Read(XmlReader reader)
		{
			int sl;
			decimal rate;
			Credit credit;

			// Expects the reader on the first child element; each branch consumes its element, and
			// the loop stops at the parent's end element, which is left for the caller.
			while (reader.NodeType != XmlNodeType.EndElement)
			{
				if (reader.IsStartElement(Strings.FinancingCreditXML))
				{
					reader.ReadStartElement(Strings.FinancingCreditXML);
					// NewCredit sets isModified and calls DataChanged for each credit loaded; the
					// flag is reset at the end of Read.
					credit = NewCredit();
					credit.Read(reader);
					reader.ReadEndElement();
				}
				else if (reader.IsStartElement(Strings.FinancingSolvencyXML))
					solvency = XmlConvert.ToDecimal(reader.ReadElementString(Strings.FinancingSolvencyXML));
				else if (reader.IsStartElement(Strings.FinancingInterestXML))
					interest = XmlConvert.ToDecimal(reader.ReadElementString(Strings.FinancingInterestXML));
				else if (reader.IsStartElement(Strings.FinancingUmsatzsteuerZzgl_ProzentXML))
					m_UmsatzsteuerZzgl_Prozent = XmlConvert.ToDecimal(reader.ReadElementString(Strings.FinancingUmsatzsteuerZzgl_ProzentXML));
				else if (reader.IsStartElement(Strings.FinancingUmsatzsteuerZzglBeruecksichtigenXML))
					m_UmsatzsteuerZzglBeruecksichtigen = XmlConvert.ToBoolean(reader.ReadElementString(Strings.FinancingUmsatzsteuerZzglBeruecksichtigenXML));
				else if (reader.IsStartElement(Strings.FinancingInterestDetailXML))
				{
					// The attribute must be taken before ReadElementString, which moves the reader
					// past the element.
					sl = XmlConvert.ToInt32(reader.GetAttribute(Strings.FinancingTuraServiceLevelNumberXML));
					rate = XmlConvert.ToDecimal(reader.ReadElementString(Strings.FinancingInterestDetailXML));
					// Hashtable.Add throws ArgumentException on a duplicate key, so two entries
					// for the same number abort the load. Tables and credits are not cleared
					// first, so reading into a filled object adds to its contents.
					interestDetail.Add(sl, rate);
				}
				else if (reader.IsStartElement(Strings.FinancingHasCreditInterestXML))
					hasCreditInterest = XmlConvert.ToBoolean(reader.ReadElementString(Strings.FinancingHasCreditInterestXML));
				else if (reader.IsStartElement(Strings.FinancingCreditInterestXML))
					creditInterest = XmlConvert.ToDecimal(reader.ReadElementString(Strings.FinancingCreditInterestXML));
				else if (reader.IsStartElement(Strings.FinancingCreditInterestDetailXML) || reader.IsStartElement(Strings.FinancingTuraServiceLevelXML))
				{
					sl = XmlConvert.ToInt32(reader.GetAttribute(Strings.FinancingTuraServiceLevelNumberXML));
                    // ReadElementString without a name accepts whichever of the two element names
                    // matched.
                    rate = XmlConvert.ToDecimal(reader.ReadElementString());
					// Entries for creditInterestDetail are recognised by the
					// FinancingCreditInterestDetailXML or FinancingTuraServiceLevelXML element name,
					// with the number in the same attribute as the interest details.
					creditInterestDetail.Add(sl, rate);
				}
				else
				{
					// Any other element aborts the load; fields already read keep their new
					// values.
					throw new XmlException(string.Format(StringTable.GetString("Unerwartetes Element \"{0}\"."), reader.Name));
				}
			}
			// Also clears the flag raised by NewCredit, so freshly loaded data counts as
			// unchanged.
			isModified = false;
		}
	}
}
