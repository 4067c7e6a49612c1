/*
 * Holds eighteen cost-related values (sixteen decimal amounts and counts plus two mode enums) and
 * moves them to and from XML, compares them and copies them. ReadXml walks the children of the
 * reader's current element and hands each child to ReadXmlSelect, which assigns the matching
 * property and consumes the element; unmatched children are skipped. WriteXml emits the same
 * values as child elements, leaving the enclosing element to the caller, which is the element
 * ReadXml expects to start on. The static Equals compares every stored value and backs == and !=,
 * while the copy constructor and Copy duplicate all of them. The obsolete total methods combine
 * the amounts according to Berechnungsart and GesamtsummePauschal.
 */
namespace Galnelio.Wirtschaftlichkeit.Konverter
{
	using System;
	using System.Xml;
	using System.Xml.Serialization;
	
	using Galnelio.Wirtschaftlichkeit;
	using Galnelio.Wirtschaftlichkeit.Helper;
	using Galnelio.Wirtschaftlichkeit.Konverter;
	
	public class Investitionskosten
	{
		#region Felder
		
		// Alle Variblen intern
		private decimal m_Generator;
		/// <summary>
		/// The amounts below have no unit or range checks anywhere in this class; any decimal,
		/// including negatives, is stored as given.
		/// </summary>
		private decimal m_Wechselrichter;
		private decimal m_Netzanschluss;
		private decimal m_InstallateurMaterial;
		private decimal m_Ueberwachungssysteme;
		private decimal m_Sonstiges;
		private decimal m_Zuschuesse;
		private decimal m_GesamtsummePauschal;
		private decimal m_GesamtsummeSpezifisch;
		private decimal m_Restwert;
		private bool m_MitRuecklagen;
		private decimal m_RueckstellungEinmalbetrag;
		private decimal m_RueckstellungRueckbau;
		/// <summary>
		/// Set to 1 by the parameterless constructor, unlike the amounts, which start at zero.
		/// </summary>
		private int m_JahreRueckstellung;
		/// <summary>
		/// Chooses which inputs GetGesamtbetragOhneZuschuesse returns: the itemized sum,
		/// GesamtsummePauschal or GesamtsummeSpezifisch.
		/// </summary>
		private BerechnungInvestitionskosten m_Berechnungsart;
		private AngabeRueckbaukosten m_AngabeKostenRueckbau;
		private decimal m_MaterialkostenElektro;
		private decimal m_MaterialkostenGestell;
		
		#endregion
		#region Konstruktoren
		
		/// <summary>
		/// MaterialkostenElektro and MaterialkostenGestell are not assigned here and keep the
		/// decimal default of zero, so the result matches the other amounts.
		/// </summary>
		public Investitionskosten()
		{
			// init
			this.Generator = Convert.ToDecimal(0);
			this.Wechselrichter = Convert.ToDecimal(0);
			this.InstallateurMaterial = Convert.ToDecimal(0);
			this.Sonstiges = Convert.ToDecimal(0);
			this.GesamtsummePauschal = Convert.ToDecimal(0);
			this.GesamtsummeSpezifisch = Convert.ToDecimal(0);
			this.Berechnungsart = BerechnungInvestitionskosten.Detailliert;
			this.Zuschuesse = Convert.ToDecimal(0);
			this.Netzanschluss = Convert.ToDecimal(0);
			this.Ueberwachungssysteme = Convert.ToDecimal(0);
			this.Restwert = Convert.ToDecimal(0);
			this.RueckstellungEinmalbetrag = Convert.ToDecimal(0);
			this.AngabeKostenRueckbau = AngabeRueckbaukosten.Einmalbetrag;
			this.MitRuecklagen = false;
			this.RueckstellungRueckbau = Convert.ToDecimal(0);
			this.JahreRueckstellung = 1;
		}
		
		/// <summary>
		/// Parameter order differs from field order: p_Gesamt fills GesamtsummePauschal,
		/// p_Rueckbaukosten fills RueckstellungEinmalbetrag, and p_GesamtsummeSpezifisch comes
		/// last, so positional calls must follow this signature exactly.
		/// </summary>
		public Investitionskosten(decimal p_Generator, decimal p_Wechselrichter, decimal p_InstallateurMaterial, decimal p_Sonstiges, decimal p_Gesamt, decimal p_Zuschuesse, decimal p_Restwert, decimal p_Rueckbaukosten, bool p_MitRuecklagen, decimal p_RueckstellungRueckbau, int p_Jahre, decimal p_Netzanschluss, decimal p_Ueberwachungssysteme, BerechnungInvestitionskosten p_Berechnungsart, AngabeRueckbaukosten p_AngabeKostenRueckbau, decimal p_MaterialkostenElektro,decimal p_MaterialkostenGestell, decimal p_GesamtsummeSpezifisch)
		{
			this.Generator = p_Generator;
			this.Wechselrichter = p_Wechselrichter;
			this.InstallateurMaterial = p_InstallateurMaterial;
			this.Sonstiges = p_Sonstiges;
			this.GesamtsummePauschal = p_Gesamt;
			this.GesamtsummeSpezifisch = p_GesamtsummeSpezifisch;
			this.Berechnungsart = p_Berechnungsart;
			this.Zuschuesse = p_Zuschuesse;
			this.Netzanschluss = p_Netzanschluss;
			this.Ueberwachungssysteme = p_Ueberwachungssysteme;
			this.Restwert = p_Restwert;
			this.RueckstellungEinmalbetrag = p_Rueckbaukosten;
			this.AngabeKostenRueckbau = p_AngabeKostenRueckbau;
			this.MitRuecklagen = p_MitRuecklagen;
			this.RueckstellungRueckbau = p_RueckstellungRueckbau;
			this.JahreRueckstellung = p_Jahre;
			this.MaterialkostenElektro = p_MaterialkostenElektro;
			this.MaterialkostenGestell = p_MaterialkostenGestell;
		}
		
		/// <summary>
		/// Copies all eighteen values, the same set that the static Equals compares, so a copy
		/// compares equal with == right after construction; a null argument throws a
		/// NullReferenceException on the first property access.
		/// </summary>
		public Investitionskosten(Investitionskosten p_Investitionskosten)
		{
			//Copy
			this.Generator = p_Investitionskosten.Generator;
			this.Wechselrichter = p_Investitionskosten.Wechselrichter;
			this.InstallateurMaterial = p_Investitionskosten.InstallateurMaterial;
			this.Sonstiges = p_Investitionskosten.Sonstiges;
			this.GesamtsummePauschal = p_Investitionskosten.GesamtsummePauschal;
			this.GesamtsummeSpezifisch = p_Investitionskosten.GesamtsummeSpezifisch;
			this.Berechnungsart = p_Investitionskosten.Berechnungsart;
			this.Zuschuesse = p_Investitionskosten.Zuschuesse;
			this.Netzanschluss = p_Investitionskosten.Netzanschluss;
			this.Ueberwachungssysteme = p_Investitionskosten.Ueberwachungssysteme;
			this.Restwert = p_Investitionskosten.Restwert;
			this.RueckstellungEinmalbetrag = p_Investitionskosten.RueckstellungEinmalbetrag;
			this.AngabeKostenRueckbau = p_Investitionskosten.AngabeKostenRueckbau;
			this.MitRuecklagen = p_Investitionskosten.MitRuecklagen;
			this.RueckstellungRueckbau = p_Investitionskosten.RueckstellungRueckbau;
			this.JahreRueckstellung = p_Investitionskosten.JahreRueckstellung;
			this.MaterialkostenElektro = p_Investitionskosten.MaterialkostenElektro;
			this.MaterialkostenGestell = p_Investitionskosten.MaterialkostenGestell;
		}
		#endregion
		#region Methoden(XML)
		
		/// <summary>
		/// Expects the reader on the enclosing start element and leaves it just past the matching
		/// end element. Any exception from the reader or the XML conversions is caught and
		/// discarded, so reading stops silently and the properties assigned up to that point keep
		/// their new values.
		/// </summary>
		public void ReadXml(System.Xml.XmlReader reader)
		{
			// Read in
			try
			{
				// An empty element such as <Investitionskosten/> has no children, so the current
				// values stay unchanged; ReadElementString still consumes the element so the
				// caller's reader moves on.
				if(reader.IsEmptyElement)
				{
					// Kein Inhalt vorhanden --> Interesante Inhalte kommen nur durch die ersten Daten
					reader.ReadElementString();
					return;
				}
				
				// The name is stored so the loop can recognise the closing tag of this element
				// rather than the end tag of a child.
				string S_Name = reader.LocalName;
				reader.ReadStartElement(S_Name);
				
				// Each pass either consumes one child element or advances over one other node such
				// as whitespace or a comment, so the loop makes progress until it reaches the
				// closing tag.
				while (!(reader.LocalName == S_Name && reader.NodeType == XmlNodeType.EndElement))
				{
					if (reader.NodeType == XmlNodeType.Element)
					{
						// A true result means ReadXmlSelect has already read past the element, so
						// the loop must not advance the reader again.
						if (this.ReadXmlSelect(reader))
						{
							continue;
						}
						// Unknown elements, with any child elements, are skipped so that files
						// with extra tags still load.
						reader.Skip();
					}
					else if (!reader.Read())
					{
						return;
					}
				}
				
				// Consumes the closing tag so that the caller continues with the next sibling.
				reader.ReadEndElement();
				
				return;
			}
			catch (System.Exception)
			{
				// Fehler bei der Initialisierung
			}
		}
		
		/// <summary>
		/// Returns true only after assigning a property and reading past the element; on false the
		/// reader has not moved, which lets ReadXml skip the element. ReadElementString throws on
		/// an element that has child elements, which ends ReadXml through its catch.
		/// </summary>
		public bool ReadXmlSelect(System.Xml.XmlReader reader)
		{
			string S_Name;

			#region Anfang Switch
			S_Name = (String)reader.LocalName;
			// With no recognised name the method reports the element as unhandled and leaves the
			// reader where it is.
			if (S_Name == null)
			{
				return false;
			}
			
			switch (S_Name)
			{

// Case: GesamtsummePauschal
				case "Element9900":
#region Start		

				this.GesamtsummePauschal = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: GesamtsummePauschal

// Case: RueckstellungEinmalbetrag
				case "Element10150":
#region Start		

				this.RueckstellungEinmalbetrag = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: RueckstellungEinmalbetrag

// Case: MitRuecklagen
				case "Element10076":
#region Start		

				this.MitRuecklagen = XML.ToBoolean(reader.ReadElementString());
				break;
#endregion EndeCase: MitRuecklagen

// Case: Restwert
				case "Element10056":
#region Start		

				this.Restwert = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Restwert

// Case: Generator
				case "Generator":
#region Start		

				// If an element name appears more than once, each case simply overwrites the
				// property, so the last occurrence wins.
				this.Generator = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Generator

// Case: Wechselrichter
				case "Wechselrichter":
#region Start		

				this.Wechselrichter = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Wechselrichter

// Case: InstallateurMaterial
				case "InstallateurMaterial":
#region Start		

				this.InstallateurMaterial = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: InstallateurMaterial

// Case: Sonstiges
				case "Sonstiges":
#region Start		

				this.Sonstiges = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Sonstiges

// Case: GesamtsummePauschal
				case "GesamtsummePauschal":
#region Start		

				this.GesamtsummePauschal = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: GesamtsummePauschal

// Case: GesamtsummeSpezifisch
				case "GesamtsummeSpezifisch":
#region Start		

				this.GesamtsummeSpezifisch = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: GesamtsummeSpezifisch

// Case: Zuschuesse
				case "Zuschuesse":
#region Start		

				this.Zuschuesse = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Zuschuesse

// Case: Restwert
				case "Restwert":
#region Start		

				this.Restwert = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Restwert

// Case: RueckstellungEinmalbetrag
				case "RueckstellungEinmalbetrag":
#region Start		

				this.RueckstellungEinmalbetrag = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: RueckstellungEinmalbetrag

// Case: MitRuecklagen
				case "MitRuecklagen":
#region Start		

				this.MitRuecklagen = XML.ToBoolean(reader.ReadElementString());
				break;
#endregion EndeCase: MitRuecklagen

// Case: RueckstellungRueckbau
				case "RueckstellungRueckbau":
#region Start		

				this.RueckstellungRueckbau = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: RueckstellungRueckbau

// Case: JahreRueckstellung
				case "JahreRueckstellung":
#region Start		

				// The value is read as an integer; no check keeps it at or above the constructor
				// default of 1.
				this.JahreRueckstellung = XML.ToInt32(reader.ReadElementString());
				break;
#endregion EndeCase: JahreRueckstellung

// Case: Netzanschluss
				case "Netzanschluss":
#region Start		

				this.Netzanschluss = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Netzanschluss

// Case: Ueberwachungssysteme
				case "Ueberwachungssysteme":
#region Start		

				this.Ueberwachungssysteme = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: Ueberwachungssysteme

// Case: Berechnungsart
				case "Berechnungsart":
#region Start		

				// The integer is cast to the enum without a range check, so a number outside the
				// defined members is stored as is; for such a value GetGesamtbetragOhneZuschuesse
				// matches no case and returns 0.
				this.Berechnungsart = (BerechnungInvestitionskosten) XML.ToInt32(reader.ReadElementString());
				break;
#endregion EndeCase: Berechnungsart

// Case: AngabeKostenRueckbau
				case "AngabeKostenRueckbau":
#region Start		

				this.AngabeKostenRueckbau = (AngabeRueckbaukosten) XML.ToInt32(reader.ReadElementString());
				break;
#endregion EndeCase: AngabeKostenRueckbau

// Case: MaterialkostenElektro
				case "MaterialkostenElektro":
#region Start		

				this.MaterialkostenElektro = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: MaterialkostenElektro

// Case: MaterialkostenGestell
				case "MaterialkostenGestell":
#region Start		

				this.MaterialkostenGestell = XML.ToDecimal(reader.ReadElementString());
				break;
#endregion EndeCase: MaterialkostenGestell

				// Unknown names return false before the final return true, which tells ReadXml to
				// skip the element.
				default:
					return false;
			}
			#endregion #region Ende Switch
			
			return true;
		}
		
		/// <summary>
		/// Writes child elements only, in a fixed order, with no enclosing start or end tag.
		/// XmlConvert produces culture-independent text, so 1234.5 is written with a dot regardless
		/// of system settings, and booleans are written as "true" or "false".
		/// </summary>
		public void WriteXml(System.Xml.XmlWriter writer)
		{
			#region Start
			
			writer.WriteElementString("Generator", XmlConvert.ToString(this.Generator));
			writer.WriteElementString("Wechselrichter", XmlConvert.ToString(this.Wechselrichter));
			writer.WriteElementString("InstallateurMaterial", XmlConvert.ToString(this.InstallateurMaterial));
			writer.WriteElementString("Sonstiges", XmlConvert.ToString(this.Sonstiges));
			writer.WriteElementString("GesamtsummePauschal", XmlConvert.ToString(this.GesamtsummePauschal));
			// The value is written as a decimal, so any fractional part is kept in the file.
			writer.WriteElementString("GesamtsummeSpezifisch", XmlConvert.ToString(this.GesamtsummeSpezifisch));
			writer.WriteElementString("Zuschuesse", XmlConvert.ToString(this.Zuschuesse));
			writer.WriteElementString("Restwert", XmlConvert.ToString(this.Restwert));
			writer.WriteElementString("RueckstellungEinmalbetrag", XmlConvert.ToString(this.RueckstellungEinmalbetrag));
			writer.WriteElementString("MitRuecklagen", XmlConvert.ToString(this.MitRuecklagen));
			writer.WriteElementString("RueckstellungRueckbau", XmlConvert.ToString(this.RueckstellungRueckbau));
			writer.WriteElementString("JahreRueckstellung", XmlConvert.ToString(this.JahreRueckstellung));
			writer.WriteElementString("Netzanschluss", XmlConvert.ToString(this.Netzanschluss));
			writer.WriteElementString("Ueberwachungssysteme", XmlConvert.ToString(this.Ueberwachungssysteme));
			// The enums are stored as their integer values, and ReadXmlSelect casts them back the
			// same way, so renumbering the enum members would change the meaning of existing
			// files.
			writer.WriteElementString("Berechnungsart", XmlConvert.ToString((int)this.Berechnungsart));
			writer.WriteElementString("AngabeKostenRueckbau", XmlConvert.ToString((int)this.AngabeKostenRueckbau));
			// These two values are also written as decimals and keep their fractional part.
			writer.WriteElementString("MaterialkostenElektro", XmlConvert.ToString(this.MaterialkostenElektro));
			writer.WriteElementString("MaterialkostenGestell", XmlConvert.ToString(this.MaterialkostenGestell));
			
			#endregion
		}
		#endregion #region Methoden(XML)
		#region Methoden(Objekt)
		
		/// <summary>
		/// Because this instance is not null, a null argument reaches the null check in the static
		/// method and yields false.
		/// </summary>
		public bool Equals(Investitionskosten p_obj)
		{
			// Objekte ungleich?
			return Investitionskosten.Equals(this, p_obj);
		}
		
		public static bool Equals(Investitionskosten p_objA, Investitionskosten p_objB)
		{
			// Referenz gleich?
			if ((Object)p_objA == (Object)p_objB)
			{
				return true;
			}
			
			// Referenz gleich Null?
			if((Object)p_objA == null || (Object)p_objB == null)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Generator != p_objB.Generator)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Wechselrichter != p_objB.Wechselrichter)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Netzanschluss != p_objB.Netzanschluss)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.InstallateurMaterial != p_objB.InstallateurMaterial)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Ueberwachungssysteme != p_objB.Ueberwachungssysteme)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Sonstiges != p_objB.Sonstiges)
			{
				return false;
			}

			// Objekte ungleich?
			if(p_objA.MaterialkostenElektro != p_objB.MaterialkostenElektro)
			{
				return false;
			}

			// Objekte ungleich?
			if(p_objA.MaterialkostenGestell != p_objB.MaterialkostenGestell)
			{
				return false;
			}

			// Objekte ungleich?
			if(p_objA.GesamtsummePauschal != p_objB.GesamtsummePauschal)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.GesamtsummeSpezifisch != p_objB.GesamtsummeSpezifisch)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Zuschuesse != p_objB.Zuschuesse)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Restwert != p_objB.Restwert)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.MitRuecklagen != p_objB.MitRuecklagen)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.RueckstellungEinmalbetrag != p_objB.RueckstellungEinmalbetrag)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.RueckstellungRueckbau != p_objB.RueckstellungRueckbau)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.JahreRueckstellung != p_objB.JahreRueckstellung)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.Berechnungsart != p_objB.Berechnungsart)
			{
				return false;
			}
			
			// Objekte ungleich?
			if(p_objA.AngabeKostenRueckbau != p_objB.AngabeKostenRueckbau)
			{
				return false;
			}
			
			// Reached only when all eighteen stored values match.
			return true;
		}
		
		/// <summary>
		/// Returns the copy typed as object, so callers must cast it back to Investitionskosten.
		/// </summary>
		public object Copy()
		{
			return new Investitionskosten(this);
		}
		
		/// <summary>
		/// Value comparison through the static Equals; two null references compare equal, and one
		/// null against an instance does not.
		/// </summary>
		public static bool operator == (Investitionskosten p_objA, Investitionskosten p_objB)
		{
			return Investitionskosten.Equals(p_objA, p_objB);
		}
		
		public static bool operator != (Investitionskosten p_objA, Investitionskosten p_objB)
		{
			return !Investitionskosten.Equals(p_objA, p_objB);
		}
		
		/// <summary>
		/// Defers to the reference equality of object, so this overload is true only for the same
		/// instance, while == and the typed Equals compare values.
		/// </summary>
		public override bool Equals(object obj)
		{
			return base.Equals(obj);
		}
		
		/// <summary>
		/// Returns the default object hash code, which is not derived from any of the cost values.
		/// </summary>
		public override int GetHashCode()
		{
			return base.GetHashCode();
		}
		
		/// <summary>
		/// Returns the default object text, the full type name, and shows none of the values.
		/// </summary>
		public override string ToString()
		{
			return base.ToString();
		}
		#endregion #region Methoden(Objekt)
		#region Properties(Get-/Setmethoden)
		
		/// <summary>
		/// All properties are plain get/set pairs over the matching fields; they hold no validation
		/// and raise no notifications.
		/// </summary>
		public decimal Generator {
			get {
				return m_Generator;
			}
			set {
				m_Generator = value;
			}
		}
		
		public decimal Wechselrichter {
			get {
				return m_Wechselrichter;
			}
			set {
				m_Wechselrichter = value;
			}
		}
		
		public decimal Netzanschluss {
			get {
				return m_Netzanschluss;
			}
			set {
				m_Netzanschluss = value;
			}
		}
		
		public decimal InstallateurMaterial {
			get {
				return m_InstallateurMaterial;
			}
			set {
				m_InstallateurMaterial = value;
			}
		}
		
		public decimal Ueberwachungssysteme {
			get {
				return m_Ueberwachungssysteme;
			}
			set {
				m_Ueberwachungssysteme = value;
			}
		}
		
		public decimal Sonstiges {
			get {
				return m_Sonstiges;
			}
			set {
				m_Sonstiges = value;
			}
		}
		
		public decimal Zuschuesse {
			get {
				return m_Zuschuesse;
			}
			set {
				m_Zuschuesse = value;
			}
		}
		
		public decimal GesamtsummePauschal {
			get {
				return m_GesamtsummePauschal;
			}
			set {
				m_GesamtsummePauschal = value;
			}
		}
		
		public decimal GesamtsummeSpezifisch {
			get {
				return m_GesamtsummeSpezifisch;
			}
			set {
				m_GesamtsummeSpezifisch = value;
			}
		}

		public decimal Restwert {
			get {
				return m_Restwert;
			}
			set {
				m_Restwert = value;
			}
		}
		
		public bool MitRuecklagen {
			get {
				return m_MitRuecklagen;
			}
			set {
				m_MitRuecklagen = value;
			}
		}
		
		public decimal RueckstellungEinmalbetrag {
			get {
				return m_RueckstellungEinmalbetrag;
			}
			set {
				m_RueckstellungEinmalbetrag = value;
			}
		}
		
		public decimal RueckstellungRueckbau {
			get {
				return m_RueckstellungRueckbau;
			}
			set {
				m_RueckstellungRueckbau = value;
			}
		}
		
		public int JahreRueckstellung {
			get {
				return m_JahreRueckstellung;
			}
			set {
				m_JahreRueckstellung = value;
			}
		}
		
		public BerechnungInvestitionskosten Berechnungsart {
			get {
				return m_Berechnungsart;
			}
			set {
				m_Berechnungsart = value;
			}
		}
		
		public AngabeRueckbaukosten AngabeKostenRueckbau {
			get {
				return m_AngabeKostenRueckbau;
			}
			set {
				m_AngabeKostenRueckbau = value;
			}
		}

		public decimal MaterialkostenElektro	   
		{
			get
			{
			 	return m_MaterialkostenElektro;
			}
			set
			{
				m_MaterialkostenElektro = value;
			}
		}

		public decimal MaterialkostenGestell
		{
			get
			{
			 	return m_MaterialkostenGestell;
			}
			set
			{
				m_MaterialkostenGestell = value;
			}
		}
		#endregion
		#region Berchnungsmethoden(Zwischensummen)
		/// <summary>
		/// Berechnet den angegeben Gesmatbetrag ohne Zuschüsse
		/// </summary>
		[Obsolete("Funktion ist jetzt im Projetk, bitte diese Funktion verwenden")]
		public decimal GetGesamtbetragOhneZuschuesse()
		{
			// Stays 0 when Berechnungsart is not one of the three handled members, since the
			// switch has no default branch.
			decimal ret = 0;
			
			switch (this.m_Berechnungsart)
			{
				case BerechnungInvestitionskosten.Detailliert:
					// Only the Detailliert mode adds the eight itemized amounts; for example
					// Generator 5000, Wechselrichter 1200 and Netzanschluss 300 with the rest at
					// zero give 6500.
					ret = this.Generator + this.Wechselrichter + this.InstallateurMaterial + this.Netzanschluss + this.Ueberwachungssysteme + this.Sonstiges + this.MaterialkostenElektro + this.MaterialkostenGestell;
					break;
				
				case BerechnungInvestitionskosten.Pauschal:
					ret = m_GesamtsummePauschal;
					break;
					
				case BerechnungInvestitionskosten.Spezifisch:
					ret = m_GesamtsummeSpezifisch;
					break;
			}
			return ret;
		}

		/// <summary>
		/// Berechnet den Investitionsbetrag mit Zuschüssen
		/// </summary>
		[Obsolete("Funktion ist jetzt im Projetk, bitte diese Funktion verwenden")]
		public decimal GetGesamtbetragMitZuschuessen()
		{
			// Subtracts the subsidy from whichever total the mode selects; 6500 minus Zuschuesse
			// 500 gives 6000, and a subsidy larger than the total gives a negative result.
			return this.GetGesamtbetragOhneZuschuesse() - this.Zuschuesse;
		}
		#endregion
		#region Uebergabe(Fuktionalität der Berchnungfunktion des Hauptformular)
		/// <summary>
		/// Berechnet die Summe der Investitionspositionen
		/// </summary>
		[Obsolete("Funktion ist jetzt im Projetk, bitte diese Funktion verwenden")]
		public decimal GetGesamtbetrag()
		{
			// A positive GesamtsummePauschal is returned as it is, whatever Berechnungsart says
			// and without subtracting Zuschuesse: Pauschal 10000 with Zuschuesse 2000 returns
			// 10000. Only a Pauschal of zero or less leads to the mode-based total minus
			// subsidies.
			if (m_GesamtsummePauschal > 0)
			{
				return m_GesamtsummePauschal;
			}
			return this.GetGesamtbetragMitZuschuessen();
		}
		#endregion #region Uebergabe(Fuktionalität der Berchnungfunktion des Hauptformular)
	}
}
