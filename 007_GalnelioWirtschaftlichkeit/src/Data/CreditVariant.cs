/*
 * Holds one credit variant's term, amortisation-free period, interest binding and two rates under
 * a parent DocData. Each property setter stores the value, raises the modified flag and calls
 * DataChanged. Write serialises the six values as XML child elements, and Read fills them back
 * from such elements. The copy constructor duplicates the values under a new parent.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
	public partial class CreditVariant : DocData
	{
		public CreditVariant(DocData parent)
			: base(parent)
		{
			name = string.Empty;
		}

		/// <summary>
		/// Kopie einer Variante unter einem neuen übergeordneten Datenmodul
		/// </summary>
		public CreditVariant(DocData parent, CreditVariant variant)
			: this(parent)
		{
			// Fields are assigned directly rather than through the setters, so the copy starts
			// unmodified and DataChanged is not called.
			name = variant.name;
			period = variant.period;
			periodAmortisationFree = variant.periodAmortisationFree;
			interestBinding = variant.interestBinding;
			interest = variant.interest;
			guthabenzins = variant.guthabenzins;
		}


		/// <summary>
		/// Set by any property setter and cleared only at the end of Read, so it means "edited
		/// since last load".
		/// </summary>
		private bool isModified;
		private string name;
		private int period;
		private int periodAmortisationFree;
		private int interestBinding;
		private decimal interest;
		private decimal guthabenzins; // guthaben verzins dem Kunden sein Guthaben

		public string Name
		{
			get { return name; }
			// Every setter flags and notifies even when the new value equals the old one.
			set {	name = value;
					isModified = true;
					DataChanged(); }
		}

		public int Period
		{
			get { return period; }
			set {	period = value;
					isModified = true;
					DataChanged(); }
		}

		/// <summary>
		/// Tilgungsfreie Zeit
		/// </summary>
		public int PeriodAmortisationFree
		{
			get { return periodAmortisationFree; }
			set { periodAmortisationFree = value;
				isModified = true;
				DataChanged(); }
		}

		/// <summary>
		/// Gebundener Zins im Jahren
		/// </summary>
		public int InterestBinding
		{
			get { return interestBinding; }
			set { interestBinding = value;
				isModified = true;
				DataChanged(); }
		}

		/// <summary>
		/// Jahres-Zinssatz in Prozent
		/// </summary>
		public decimal Interest
		{
			get { return interest; }
			set { interest = value;
				isModified = true;
				DataChanged(); }
		}

		public decimal Guthabenzins {
			get { return guthabenzins; }
			set { guthabenzins = value;
				isModified = true;
				DataChanged(); }
		}

		public override bool Equals(object obj)
		{
			// Value equality over the six data fields only; the parent and the modified flag are
			// ignored, so a copy under another parent compares equal.
			if (obj is CreditVariant) {
				CreditVariant variant = (CreditVariant) obj;
				if ((name == variant.name) &&
				    (period == variant.period) &&
				    (periodAmortisationFree == variant.periodAmortisationFree) &&
				    (interestBinding == variant.interestBinding) &&
				    (interest == variant.interest) &&
					(guthabenzins == variant.guthabenzins))
				  return true; }
			return false; }

		public override int GetHashCode()
		{	return base.GetHashCode(); }

		public override string ToString()
		{	return Name; }

		/// <summary>
		/// Reports only this variant's own flag.
		/// </summary>
		public override bool IsModified
		{	get { return isModified; }}

		// writes document ################################################################ public override

		public override void Write(System.Xml.XmlWriter p_Writer)
		{	p_Writer.WriteStartElement("IDS_Name");
				// Elements are written in a fixed order, and Period goes out under the tag
				// IDS_Year, which Read expects.
				p_Writer.WriteString(Name);
			p_Writer.WriteEndElement();
			p_Writer.WriteStartElement("IDS_Year");
				// XmlConvert formats culture-invariantly, so an Interest of 4.5 is written as
				// "4.5" even on a German-locale machine and parses back the same.
				p_Writer.WriteString(System.Xml.XmlConvert.ToString(Period));
			p_Writer.WriteEndElement();
			p_Writer.WriteStartElement("IDS_PeriodAmortisationFree");
				p_Writer.WriteString(System.Xml.XmlConvert.ToString(PeriodAmortisationFree));
			p_Writer.WriteEndElement();
			p_Writer.WriteStartElement("IDS_InterestBinding");
				p_Writer.WriteString(System.Xml.XmlConvert.ToString(InterestBinding));
			p_Writer.WriteEndElement();
			p_Writer.WriteStartElement("IDS_ActualInterest");
				p_Writer.WriteString(System.Xml.XmlConvert.ToString(Interest));
			p_Writer.WriteEndElement();
			p_Writer.WriteStartElement("IDS_Guthaben");
				p_Writer.WriteString(System.Xml.XmlConvert.ToString(Guthabenzins));
			p_Writer.WriteEndElement();
		}

		// reads document ################################################################ public override

		public override void Read(System.Xml.XmlReader reader)
		{	while (reader.NodeType != System.Xml.XmlNodeType.EndElement) {
				// Fields are set directly, bypassing the setters, so loading fires no DataChanged.
				if (reader.IsStartElement("IDS_Name"))
					name = (string) reader.ReadElementString("IDS_Name");
				else if (reader.IsStartElement("IDS_Year"))
					period = System.Xml.XmlConvert.ToInt32(reader.ReadElementString("IDS_Year"));
				else if (reader.IsStartElement("IDS_PeriodAmortisationFree"))
					periodAmortisationFree = System.Xml.XmlConvert.ToInt32(reader.ReadElementString("IDS_PeriodAmortisationFree"));
				else if (reader.IsStartElement("IDS_InterestBinding"))
					interestBinding = System.Xml.XmlConvert.ToInt32(reader.ReadElementString("IDS_InterestBinding"));
				else if (reader.IsStartElement("IDS_ActualInterest"))
					interest = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString("IDS_ActualInterest"));
				else if (reader.IsStartElement("IDS_Guthaben"))
					guthabenzins = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString("IDS_Guthaben"));
				else
					throw new System.Xml.XmlException(string.Format(StringTable.GetString("IDS_Invalid"), reader.Name)); }
			// Freshly loaded values count as unmodified.
			isModified = false; }

		public CreditConditionTyp GetDisplayCreditTyp(){
			// The display type comes from the owning CreditCondition when there is one. Any other
			// parent, or none, yields Kredit.
			if (this.Parent is CreditCondition){
				return ((CreditCondition) this.Parent).ConditionTyp;
			}
			return CreditConditionTyp.Kredit;
		}
	}
}
