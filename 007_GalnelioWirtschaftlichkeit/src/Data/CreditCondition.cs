/*
 * Holds one credit condition's parameters together with its list of CreditVariant children,
 * records when it was last changed, and saves and loads itself as XML child elements. Every
 * property setter goes through DataChanged or DataChangedName, which set isModified, may update
 * date to the current time, and then notify the base DocData. The variant-list methods also report
 * changes, but they leave date alone. Write emits the scalar members and then one "variant"
 * element per variant, and Read rebuilds both from sibling elements. Writing or reading clears
 * isModified.
 */
using System;
using System.Text;
using System.Xml;
using System.Collections;
using System.Windows.Forms;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	/// <summary>
	/// stores Credit related formals
	/// </summary>
	public partial class CreditCondition : DocData
	{
		/// <summary>
		/// Gives amortFreq a default of 1, stamps the creation time, and starts with no variants.
		/// The numeric and bool fields keep their language defaults.
		/// </summary>
		public CreditCondition(DocData parent)
			: base(parent)
		{
			name = string.Empty;
			description = string.Empty;
			amortFreq = 1;
			date = DateTime.Now;
			variants = new ArrayList();
		}

		/// <summary>
		/// Kopie einer Kondition samt Kopien ihrer Varianten
		/// </summary>
		public CreditCondition(DocData parent, CreditCondition condition)
			: this(parent, condition, condition.name)
		{
		}

		/// <summary>
		/// Kopie einer Kondition unter einem anderen Namen
		/// </summary>
		public CreditCondition(DocData parent, CreditCondition condition, string newName)
			: this(parent)
		{
			// Fields are assigned directly rather than through the setters, so the copy starts
			// unmodified and keeps the source's date in place of the time stamp set by
			// this(parent).
			name = newName;
			payout = condition.payout;
			amortMethod = condition.amortMethod;
			amortFreq = condition.amortFreq;
			programCredit = condition.programCredit;
			preAmort = condition.preAmort;
			hasInterestInc = condition.hasInterestInc;
			interestInc = condition.interestInc;
			description = condition.description;
			date = condition.date;
			conditionTyp = condition.conditionTyp;
			ansparanteil = condition.ansparanteil;
			projektspezifisch = condition.projektspezifisch;
			// Each variant is copied with the new condition as its parent, so the two conditions
			// share no variant objects.
			foreach (CreditVariant variant in condition.variants)
			{
				variants.Add(new CreditVariant(this, variant));
			}
		}


		#region Datamembers and Accessors

		/// <summary>
		/// Set by DataChanged and DataChangedName, and cleared by WriteDataMembers and Read.
		/// </summary>
		private bool isModified;
		private string name;
		private decimal payout;
		private AmortisationMethod amortMethod;
		private decimal amortFreq;
		private bool programCredit;
		private bool preAmort;
		private bool hasInterestInc;
		private decimal interestInc;
		private string description;
		private DateTime date;
		private ArrayList variants;
		/// <summary>
		/// Decides what NewVariant creates: one blank variant for Kredit, two named variants for
		/// Bausparer.
		/// </summary>
		private CreditConditionTyp conditionTyp = CreditConditionTyp.Kredit;
		private decimal ansparanteil = 0;
		private bool projektspezifisch = false;

		public bool Projektspezifisch
		{
			get { return projektspezifisch; }
			set 
			{ 
				projektspezifisch = value;
				DataChanged(true);
			}
		}

		public decimal Ansparanteil
		{
			get { return ansparanteil; }
			set 
			{ 
				ansparanteil = value;
				DataChanged(true);
			}
		}

		public CreditConditionTyp ConditionTyp
		{
			get { return conditionTyp; }
			// Changing the type leaves existing variants untouched.
			set 
			{ 
				conditionTyp = value;
				DataChangedName(true);
			}
		}

		public string Name
		{
			get { return name; }
			// Goes through DataChangedName, so if the new name contains the short date of the last
			// change, that text is replaced with today's short date.
			set 
			{ 
				name = value;
				DataChangedName(true);
			}
		}

		public decimal Payout
		{
			get { return payout; }
			set
			{
				payout = value;
				DataChanged(true);
			}
		}
		public AmortisationMethod AmortisationMethod
		{
			get { return amortMethod; }
			set
			{
				amortMethod = value;
				DataChanged(true);
			}
		}

		public decimal AmortisationFreq
		{
			get { return amortFreq; }
			set 
			{ 
				amortFreq = value;
				DataChanged(true);
			}
		}

		public bool ProgramCredit
		{
			get { return programCredit; }
			set 
			{ 
				programCredit = value;
				DataChanged(true);
			}
		}


		public bool PreAmort
		{
			get { return preAmort; }
			set
			{
				preAmort = value;
				DataChanged(true);
			}
		}
		public bool HasInterestInc
		{
			get { return hasInterestInc; }
			set
			{
				hasInterestInc = value;
				DataChanged(true);
			}
		}

		public decimal InterestInc
		{
			get { return interestInc; }
			set
			{
				interestInc = value;
				DataChanged(true);
			}
		}

		public string Description
		{
			get { return description; }
			set
			{
				description = value;
				DataChanged(true);
			}
		}

		/// <summary>
		/// Read-only; set by setters with changeTime true, by the copy constructors and by Read.
		/// </summary>
		public DateTime Date
		{
			get { return date; }
		}

		public int VariantCount
		{
			get { return variants.Count; }
		}
		
		#endregion

		/// <summary>
		/// If the name contains the previous date rendered as a culture-dependent short date
		/// string, that substring is replaced with today's, so a name carrying its date follows the
		/// time stamp. The replacement must happen before date is overwritten, because the old date
		/// is the search text.
		/// </summary>
		protected bool DataChangedName(bool changeTime)
		{
			if(changeTime)
			{
				if(name.IndexOf(date.ToShortDateString()) != -1)
				{
					name = name.Replace(date.ToShortDateString(),DateTime.Now.ToShortDateString());
				}
				date = DateTime.Now;
			}
			isModified = true;
			return base.DataChanged ();
		}

		/// <summary>
		/// Callers pass false for variant-list changes, which mark the condition modified without
		/// touching date.
		/// </summary>
		protected bool DataChanged(bool changeTime)
		{
			if(changeTime){
				date = DateTime.Now;
			}
			isModified = true;
			return base.DataChanged ();
		}


		/// <summary>
		/// Compares references, not CreditVariant.Equals, so a copy with equal content is not
		/// found.
		/// </summary>
		public bool ContainsVariant(CreditVariant variant)
		{
			int i;
			for(i = 0; i < variants.Count; i++)
				if(variants[i] == (object)variant)
					return true;
			return false;
		}


		/// <summary>
		/// Returns null for any index outside 0..Count-1 instead of throwing.
		/// </summary>
		public CreditVariant GetVariant(int index)
		{
			if (index >= 0 && index < variants.Count)
			{
				return (CreditVariant)variants[index];
			}
			return null;
		}

		public void NewVariant()
		{
			int i;
			CreditVariant src,dest,dest2;
			switch (ConditionTyp) {

			case CreditConditionTyp.Kredit :
				src = new CreditVariant (this);
				i = variants.Add (src);
				if (i < 0)
					return;
				break;

			// The two variant names are looked up through StringTable, so their displayed text
			// depends on its contents.
			case CreditConditionTyp.Bausparer :
				dest = new CreditVariant (this);
				dest.Name = StringTable.GetString ("Zusatz Tilgung u. Zinsen");
				dest2 = new CreditVariant (this);
				dest2.Name = StringTable.GetString ("Zinsdarlehen");
				variants.Add (dest);
				i = variants.Add (dest2);
				if (i < 0)
					return;
				break;

			// Any other type adds nothing and returns before DataChanged, so the condition is not
			// marked modified.
			default :
				return;
			}

			DataChanged(false);
		}

		public bool AddVariant(CreditVariant variant)
		{
			CreditVariant var;
			int i;
			// Stores a copy owned by this condition, so the object passed in is not itself in the
			// list and ContainsVariant on it returns false.
			var = new CreditVariant(this, variant);
			i = variants.Add(var);
			if(i < 0)
				return false;
			DataChanged(false);
			return true;
		}

		public bool RemoveVariant(int index)
		{
			if(0 <= index && index < variants.Count)
			{
				variants.RemoveAt(index);
				DataChanged(false);
				return true;
			}
			return false;
		}


		/// <summary>
		/// ArrayList.Remove removes the first element that Equals the argument. This method marks
		/// the condition modified and returns true whether or not a match was found.
		/// </summary>
		public bool RemoveVariant(CreditVariant variant)
		{
			variants.Remove(variant);
			DataChanged(false);
			return true;
		}

		public bool ClearVariants()
		{
			variants.Clear();
			DataChanged(false);
			return true;
		}

		/// <summary>
		/// Returns the first stored variant that Equals the given one. If none matches, a copy is
		/// added and marked as a change, an information box is shown, and the copy is returned, so
		/// the caller always gets a variant that belongs to this condition.
		/// </summary>
		public CreditVariant SyncVariant(CreditVariant variant)
		{
			CreditVariant var = null;
			IEnumerator i;
			string text;
			string caption;
			for(i = variants.GetEnumerator(); i.MoveNext(); )
			{
				if(variant.Equals((CreditVariant)i.Current))
				{
					var = (CreditVariant)i.Current;
					break;
				}
			}

			if(var != null)
				return var;

			text = StringTable.GetString("Variante nicht gefunden unter Variante:");
			caption = StringTable.GetString("Synchronisation fehlgeschlagen");

			// The copy is added before the modal message box, so the list is already updated while
			// the box is open.
			var = new CreditVariant(this, variant);
			variants.Add(var);
			DataChanged(false);

			MessageBox.Show(text,
							caption,
							MessageBoxButtons.OK, MessageBoxIcon.Information);

			return var;
		}


		/// <summary>
		/// Compares only the calculation fields and ignores name, description, date, programCredit,
		/// projektspezifisch and the variants. Two conditions that differ only in naming or time
		/// stamp are therefore similar.
		/// </summary>
		public bool Similar(CreditCondition con)
		{
			if(payout != con.payout) return false;
			if(!amortMethod.Equals(con.amortMethod)) return false;
			if(amortFreq != con.amortFreq) return false;
			if(preAmort != con.preAmort) return false;
			if(hasInterestInc != con.hasInterestInc) return false;
			if(interestInc != con.interestInc) return false;
			if(conditionTyp != con.conditionTyp) return false;
			return ansparanteil == con.ansparanteil;
		}

		/// <summary>
		/// Compares every scalar field, including name, date and description, but not the variants.
		/// </summary>
		public override bool Equals(object obj)
		{
			CreditCondition con;
			if(!(obj is CreditCondition)) return false;
			con = (CreditCondition) obj;
			if(!name.Equals(con.name)) return false;
			if(payout != con.payout) return false;
			if(!amortMethod.Equals(con.amortMethod)) return false;
			if(amortFreq != con.amortFreq) return false;
			if(preAmort != con.preAmort) return false;
			if(hasInterestInc != con.hasInterestInc) return false;
			if(interestInc != con.interestInc) return false;
			if(!date.Equals(con.date)) return false;
			if(!description.Equals(con.description)) return false;
			if(conditionTyp != con.conditionTyp) return false;
			if(ansparanteil != con.ansparanteil) return false;
			if(projektspezifisch != con.projektspezifisch) return false;
			return programCredit == con.programCredit;
		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}

		/// <summary>
		/// Decimals and bools go through XmlConvert, so they are written in invariant form.
		/// amortMethod is written as its enum name, conditionTyp as its integer value, and date in
		/// local mode, matching the parsing in Read.
		/// </summary>
		private void WriteDataMembers(XmlWriter writer)
		{
			writer.WriteStartElement("name");
			writer.WriteString(name);
			writer.WriteEndElement();

			writer.WriteStartElement("payout");
			writer.WriteString(XmlConvert.ToString(payout));
			writer.WriteEndElement();

			writer.WriteStartElement("amortMeth");
			writer.WriteString(amortMethod.ToString());
			writer.WriteEndElement();

			writer.WriteStartElement("amortFreq");
			writer.WriteString(XmlConvert.ToString(amortFreq));
			writer.WriteEndElement();

			writer.WriteStartElement("preAmort");
			writer.WriteString(XmlConvert.ToString(preAmort));
			writer.WriteEndElement();

			writer.WriteStartElement("hasInterestInc");
			writer.WriteString(XmlConvert.ToString(hasInterestInc));
			writer.WriteEndElement();

			writer.WriteStartElement("interestInc");
			writer.WriteString(XmlConvert.ToString(interestInc));
			writer.WriteEndElement();

			writer.WriteStartElement("description");
			writer.WriteString(description);
			writer.WriteEndElement();

			writer.WriteStartElement("date");
			writer.WriteString(XmlConvert.ToString(date, XmlDateTimeSerializationMode.Local));
			writer.WriteEndElement();

			writer.WriteStartElement("conditionTyp");
			writer.WriteString(XmlConvert.ToString((int)conditionTyp));
			writer.WriteEndElement();

			writer.WriteStartElement("ansparanteil");
			writer.WriteString(XmlConvert.ToString(ansparanteil));
			writer.WriteEndElement();

			writer.WriteStartElement("projektspezifisch");
			writer.WriteString(XmlConvert.ToString(projektspezifisch));
			writer.WriteEndElement();

			writer.WriteStartElement("prog");
			writer.WriteString(XmlConvert.ToString(programCredit));
			writer.WriteEndElement();

			// Clearing the flag here means both Write overloads mark the condition as saved.
			isModified = false;
		}


		public override bool IsModified
		{
			get { return isModified; }
		}


		/// <summary>
		/// The caller writes the enclosing element; this writes only the children, with each
		/// variant's content wrapped in a "variant" element by CreditVariant.Write.
		/// </summary>
		public override void Write(XmlWriter p_Writer)
		{
			IEnumerator enumerator;
			enumerator = variants.GetEnumerator ();
			WriteDataMembers (p_Writer);
			while (enumerator.MoveNext ()) {
				p_Writer.WriteStartElement ("variant");
				((CreditVariant)enumerator.Current).Write (p_Writer);
				p_Writer.WriteEndElement ();
			}
		}


		/// <summary>
		/// Expects the reader on the first child element and reads sibling elements in any order
		/// until it meets the parent's end element, which it leaves for the caller. Each
		/// ReadElementString advances past its element. An unknown element throws an XmlException
		/// with a message taken from StringTable.
		/// </summary>
		public override void Read(XmlReader reader)
		{
			CreditVariant var;
			while (reader.NodeType != XmlNodeType.EndElement) {
				if (reader.IsStartElement ("name"))
					name = (string)reader.ReadElementString ("name");
				else if (reader.IsStartElement ("payout"))
					payout = XmlConvert.ToDecimal (reader.ReadElementString ("payout"));
				else if (reader.IsStartElement ("amortMeth"))
					amortMethod = (AmortisationMethod)Enum.Parse (typeof(AmortisationMethod), reader.ReadElementString ("amortMeth"), true);
				else if (reader.IsStartElement ("amortFreq"))
					amortFreq = XmlConvert.ToDecimal (reader.ReadElementString ("amortFreq"));
				else if (reader.IsStartElement ("preAmort"))
					preAmort = XmlConvert.ToBoolean (reader.ReadElementString ("preAmort"));
				else if (reader.IsStartElement ("hasInterestInc"))
					hasInterestInc = XmlConvert.ToBoolean (reader.ReadElementString ("hasInterestInc"));
				else if (reader.IsStartElement ("interestInc"))
					interestInc = XmlConvert.ToDecimal (reader.ReadElementString ("interestInc"));
				else if (reader.IsStartElement ("description"))
					description = (string)reader.ReadElementString ("description");
				else if (reader.IsStartElement ("date"))
					date = XmlConvert.ToDateTime (reader.ReadElementString ("date"), XmlDateTimeSerializationMode.Local);
				else if (reader.IsStartElement ("conditionTyp"))
					conditionTyp = (CreditConditionTyp)XmlConvert.ToInt32 (reader.ReadElementString ("conditionTyp"));
				else if (reader.IsStartElement ("ansparanteil"))
					ansparanteil = XmlConvert.ToDecimal (reader.ReadElementString ("ansparanteil"));
				else if (reader.IsStartElement ("variants"))
					reader.ReadInnerXml ();
				else if (reader.IsStartElement ("variant")) {
					// For a non-empty element, the reader steps inside, CreditVariant.Read
					// consumes the children, and ReadEndElement consumes the closing tag. An empty
					// "variant" element is skipped without creating a variant.
					if (!reader.IsEmptyElement) {
						reader.Read ();
						var = new CreditVariant (this);
						var.Read (reader);
						variants.Add (var);
						reader.ReadEndElement ();
					}
					else {
						reader.Read ();
					}
				}
				else if (reader.IsStartElement ("projektspezifisch"))
					projektspezifisch = XmlConvert.ToBoolean (reader.ReadElementString ("projektspezifisch"));
				else if (reader.IsStartElement ("prog"))
					programCredit = XmlConvert.ToBoolean (reader.ReadElementString ("prog"));
				else
					throw new XmlException (string.Format (StringTable.GetString ("Unexpected child element ({0})."), reader.Name));
			}
			isModified = false;
		}


		/// <summary>
		/// Writes nothing unless the list contains the variant, which ArrayList.Contains decides
		/// with Equals. Otherwise it writes all scalar members followed by only this one variant.
		/// </summary>
		public void Write(XmlWriter p_Writer, CreditVariant variant)
		{
			if (!variants.Contains (variant))
				return;
			WriteDataMembers (p_Writer);
			p_Writer.WriteStartElement ("variant");
			variant.Write (p_Writer);
			p_Writer.WriteEndElement ();
		}

	} //class CreditCondition
} //namespace Galnelio.Wirtschaftlichkeit.Data
