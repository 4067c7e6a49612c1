/*
 * Holds the tax and depreciation settings of an economic calculation and moves them between memory
 * and XML. ReadXml walks the children of whatever element the reader sits on and hands each one to
 * ReadXmlSelect, which accepts two sets of element names: those starting with WKGAlt are only
 * read, while the WKG names are both read and written by WriteXml. WriteXml emits only child
 * elements, so the caller writes and closes the enclosing element. The == and != operators and
 * both typed Equals overloads compare every setting field by field, and the copy constructor, Copy
 * and the five-year split of the special depreciation all work through the same properties.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using Galnelio.Wirtschaftlichkeit.Data;
using Galnelio.Wirtschaftlichkeit.Helper;
using Galnelio.Wirtschaftlichkeit.Konverter.Typ;
using evDataCustomerType = Galnelio.Wirtschaftlichkeit.Data.CustomerType;
using evDataDepreciationType = Galnelio.Wirtschaftlichkeit.Data.DepreciationType;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Steuer
    {
        #region Variablen

        private bool m_UmsatzsteuerAbzug;
        private decimal m_Steuersatz;
        private bool m_Ertragssteuer;
        private Abschreibungsmethode m_Abschreibungsmethode;
        private int m_Abschreibungsdauer;
        private decimal m_AbschreibungssatzDegressiv;
        private bool m_Sonderabschreibung;
        private decimal m_SonderAbschreibungssatz;
        private decimal m_SonderAbschrBetrag;
        /// <summary>
        /// Percentages per year, index 0 being the first year; AendereSonderabschreibungVerteilung
        /// fills exactly five entries that add up to 100, while XML reading accepts any count and
        /// any values.
        /// </summary>
        private List<int> m_AufteilungJahre;

        private Steuerzahler m_Steuerzahler;
        private decimal m_EinkommenSteuersatz;
        private decimal m_KoerperschaftenMesszahl;
        private decimal m_HebesatzGemeinde;
        private decimal m_PersonengesellschaftenFreibetrag;

        #endregion

        #region Konstruktor

        /// <summary>
        /// Starts with the Einzelperson payer and an empty split list; the remaining fields keep
        /// their language defaults until set.
        /// </summary>
        public Steuer()
        {
            // Capacity 5 matches the five years that AendereSonderabschreibungVerteilung fills,
            // but the list itself starts empty.
            m_AufteilungJahre = new List<int>(5);
            m_Steuerzahler = Steuerzahler.Einzelperson;
        }

        /// <summary>
        /// Copies each setting through the properties. The split list is assigned by reference, so
        /// the copy and p_Steuer share one List&lt;int&gt; until either side replaces it, for
        /// example through AendereSonderabschreibungVerteilung or ReadXml; changing its items in
        /// place shows in both. Passing null throws NullReferenceException on the first property
        /// access.
        /// </summary>
        public Steuer(Steuer p_Steuer)
        {
            UmsatzsteuerAbzug = p_Steuer.UmsatzsteuerAbzug;
            Steuersatz = p_Steuer.Steuersatz;
            Ertragssteuer = p_Steuer.Ertragssteuer;
            Abschreibungsmethode = p_Steuer.Abschreibungsmethode;
            Abschreibungsdauer = p_Steuer.Abschreibungsdauer;
            AbschreibungssatzDegressiv = p_Steuer.AbschreibungssatzDegressiv;
            Sonderabschreibung = p_Steuer.Sonderabschreibung;
            SonderAbschreibungssatz = p_Steuer.SonderAbschreibungssatz;
            SonderAbschrBetrag = p_Steuer.SonderAbschrBetrag;
            AufteilungJahre = p_Steuer.AufteilungJahre;

            Steuerzahler = p_Steuer.Steuerzahler;
            EinkommenSteuersatz = p_Steuer.EinkommenSteuersatz;
            KoerperschaftenMesszahl = p_Steuer.KoerperschaftenMesszahl;
            HebesatzGemeinde = p_Steuer.HebesatzGemeinde;
            PersonengesellschaftenFreibetrag = p_Steuer.PersonengesellschaftenFreibetrag;
        }

        /// <summary>
        /// Sets the same defaults as the parameterless constructor, then overwrites every field
        /// from the arguments; p_AufteilungJahre is stored as given rather than copied, and a null
        /// list stays null, which WriteXml then omits.
        /// </summary>
        public Steuer(bool p_UmsatzsteuerAbzug, decimal p_Steuersatz, bool p_Ertragssteuer, Abschreibungsmethode p_Abschreibungsmethode,
                           int p_Abschreibungsdauer, decimal p_AbschreibungssatzDegressiv, bool p_Sonderabschreibung, decimal p_SonderAbschreibungssatz,
                           decimal p_SonderAbschrBetrag, List<int> p_AufteilungJahre, Steuerzahler p_Steuerzahler, decimal p_EinkommenSteuersatz, 
                           decimal p_KoerperschaftenMesszahl, decimal p_HebesatzGemeinde, decimal p_PersonengesellschaftenFreibetrag)
        {
            m_AufteilungJahre     = new List<int>(5);
            m_Steuerzahler        = Steuerzahler.Einzelperson;

            UmsatzsteuerAbzug = p_UmsatzsteuerAbzug;
            Steuersatz = p_Steuersatz;
            Ertragssteuer = p_Ertragssteuer;
            Abschreibungsmethode = p_Abschreibungsmethode;
            Abschreibungsdauer = p_Abschreibungsdauer;
            AbschreibungssatzDegressiv = p_AbschreibungssatzDegressiv;
            Sonderabschreibung = p_Sonderabschreibung;
            SonderAbschreibungssatz = p_SonderAbschreibungssatz;
            SonderAbschrBetrag = p_SonderAbschrBetrag;
            AufteilungJahre = p_AufteilungJahre;
            Steuerzahler = p_Steuerzahler;
            EinkommenSteuersatz = p_EinkommenSteuersatz;
            KoerperschaftenMesszahl = p_KoerperschaftenMesszahl;
            HebesatzGemeinde = p_HebesatzGemeinde;
            PersonengesellschaftenFreibetrag = p_PersonengesellschaftenFreibetrag;
        }

        #endregion

        #region Methoden


        #region Speichern Laden

        #region ReadXML

        /// <summary>
        /// read xml from xmlreader
        /// </summary>
        /// <param name="reader">xmlreader</param>
        public void ReadXml(XmlReader reader)
        {
            // Expects the reader on the enclosing element, whose name is taken from the reader
            // rather than fixed. Any exception while reading is caught and dropped, so settings
            // read before the failure stay set, the rest keep their previous values, and the
            // reader may be left inside the element.
            try
            {
                // An empty element such as <X/> has no end tag to look for; it is consumed and no
                // field changes.
                if (reader.IsEmptyElement)
                {
                    reader.ReadElementString();
                    return;
                }

                var rootName = reader.LocalName;
                // ReadStartElement moves past the opening tag onto the first child node, which the
                // loop then examines.
                reader.ReadStartElement(rootName);

                // Loops until the matching end tag of the enclosing element. Elements go to
                // ReadXmlSelect, which consumes what it recognises; unknown ones are skipped
                // whole, with their children. Whitespace, comments and stray end tags, such as the
                // one the WKGAltAufteilungJahre case leaves behind, are stepped over with Read.
                while (!((reader.LocalName == rootName) && (reader.NodeType == XmlNodeType.EndElement)))
                {
                    if (reader.NodeType == XmlNodeType.Element)
                    {
                        if (!ReadXmlSelect(reader))
                        {
                            reader.Skip();
                        }
                    }
                    else if (!reader.Read())
                    {
                        // The input ended before the closing tag, so ReadEndElement is never
                        // reached.
                        return;
                    }
                }

                // Consumes the closing tag so the caller's reader stands on the next sibling.
                reader.ReadEndElement();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// select next XML node to read data
        /// </summary>
        /// <param name="reader">xmlreader</param>
        /// <returns>true if the current element was read</returns>
        public bool ReadXmlSelect(XmlReader reader)
        {
            // Dispatches on the local name of the element under the reader. Each recognised case
            // consumes the whole element and returns true with the reader after it; any other name
            // returns false without moving the reader, so the caller can skip it. A field whose
            // element is absent keeps its current value.
            int i;

            switch (reader.LocalName)
            {
                // The WKGAlt cases hold plain text contents, converted by the XML helper into the
                // property types.
                case "WKGAltUmsatzsteuerAbzug":
                    UmsatzsteuerAbzug = XML.ToBoolean(reader.ReadElementString());
                    return true;
                case "WKGAltSteuersatz":
                    Steuersatz = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGAltErtragssteuer":
                    Ertragssteuer = XML.ToBoolean(reader.ReadElementString());
                    return true;
                case "WKGAltAbschreibungssatzDegressiv":
                    AbschreibungssatzDegressiv = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGAltSonderabschreibung":
                    Sonderabschreibung = XML.ToBoolean(reader.ReadElementString());
                    return true;
                case "WKGAltAbschreibungsdauer":
                    Abschreibungsdauer = XML.ToInt32(reader.ReadElementString());
                    return true;
                case "WKGAltEinkommenSteuersatz":
                    EinkommenSteuersatz = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGAltAbschreibungsmethode":
                    // The text is lowered and compared with the StringTable entries as they stand;
                    // when neither matches, the method stays the empty default object created here
                    // rather than null.
                    Abschreibungsmethode = new Abschreibungsmethode();
                    string methode = reader.ReadElementString();
                    if (methode.ToLower() == StringTable.GetString("AbschreibungLinear"))
                    {
                        Abschreibungsmethode = new Abschreibungsmethode("Linear", evDataDepreciationType.Linear);
                    }
                    else if (methode.ToLower() == StringTable.GetString("AbschreibungDegressiv"))
                    {
                        Abschreibungsmethode = new Abschreibungsmethode("Degressiv", evDataDepreciationType.Declining);
                    }
                    return true;
                case "WKGAltSteuerzahler":
                    // The payer text must be exactly Person or Firma; any other text, including a
                    // different case, leaves the empty default Steuerzahler object.
                    Steuerzahler = new Steuerzahler();
                    string zahler = reader.ReadElementString();
                    if (zahler == "Person")
                    {
                        Steuerzahler = new Steuerzahler("Einzelperson", evDataCustomerType.Person);
                    }
                    else if (zahler == "Firma")
                    {
                        Steuerzahler = new Steuerzahler("Unternehmen", evDataCustomerType.Company);
                    }
                    return true;
                case "WKGAltSonderAbschreibungssatz":
                    SonderAbschreibungssatz = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGAltAufteilungJahre":
                    // Children of the list element are read in order as integers, one per year,
                    // whatever their names; an empty element yields an empty list, not null.
                    AufteilungJahre = new List<int>();
                    if (reader.IsEmptyElement)
                    {
                        reader.ReadElementString();
                        return true;
                    }

                    string listName = reader.LocalName;
                    reader.ReadStartElement(listName);
                    while (!((reader.LocalName == listName) && (reader.NodeType == XmlNodeType.EndElement)))
                    {
                        if (reader.NodeType == XmlNodeType.Element)
                        {
                            AufteilungJahre.Add(XML.ToInt32(reader.ReadElementString()));
                        }
                        else if (!reader.Read())
                        {
                            // Returning false sends the caller to Skip on a reader that is
                            // already at the end, after which ReadXml stops.
                            return false;
                        }
                    }
                    // The reader still stands on the list's end tag; ReadXml's loop steps past it
                    // with Read.
                    return true;
                case "WKGAltHebesatzGemeinde":
                    HebesatzGemeinde = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGAltKoerperschaftenMesszahl":
                    KoerperschaftenMesszahl = XML.ToDecimal(reader.ReadElementString());
                    return true;
                // The WKG cases mirror exactly what WriteXml produces, so a written object reads
                // back into the same fields.
                case "WKGUmsatzsteuerAbzug":
                    UmsatzsteuerAbzug = XML.ToBoolean(reader.ReadElementString());
                    return true;
                case "WKGSteuersatz":
                    Steuersatz = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGErtragssteuer":
                    Ertragssteuer = XML.ToBoolean(reader.ReadElementString());
                    return true;
                case "WKGAbschreibungsmethode":
                    // Nested content is delegated: the reader, still on this element, goes to
                    // ReadXml of the fresh method object.
                    Abschreibungsmethode = new Abschreibungsmethode();
                    Abschreibungsmethode.ReadXml(reader);
                    return true;
                case "WKGAbschreibungsdauer":
                    Abschreibungsdauer = XML.ToInt32(reader.ReadElementString());
                    return true;
                case "WKGAbschreibungssatzDegressiv":
                    AbschreibungssatzDegressiv = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGSonderabschreibung":
                    Sonderabschreibung = XML.ToBoolean(reader.ReadElementString());
                    return true;
                case "WKGSonderAbschreibungssatz":
                    SonderAbschreibungssatz = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGSonderAbschrBetrag":
                    SonderAbschrBetrag = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGAufteilungJahre":
                    AufteilungJahre = new List<int>();
                    // WriteXml stores the split as attributes of one element. They are taken by
                    // index in document order, whatever their names, so attributes with 40, 20,
                    // 20, 10 and 10 give a five-entry list with 40 at [0].
                    for (i = 0; i <= reader.AttributeCount - 1; i++)
                    {
                        AufteilungJahre.Add(XML.ToInt32(reader.GetAttribute(i)));
                    }
                    // Consumes the element itself, which WriteXml writes without content.
                    reader.ReadElementString();
                    return true;
                case "WKGSteuerzahler":
                    Steuerzahler = new Steuerzahler();
                    Steuerzahler.ReadXml(reader);
                    return true;
                case "WKGEinkommenSteuersatz":
                    EinkommenSteuersatz = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGKoerperschaftenMesszahl":
                    KoerperschaftenMesszahl = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGHebesatzGemeinde":
                    HebesatzGemeinde = XML.ToDecimal(reader.ReadElementString());
                    return true;
                case "WKGPersonengesellschaftenFreibetrag":
                    PersonengesellschaftenFreibetrag = XML.ToDecimal(reader.ReadElementString());
                    return true;
            }

            // Unknown name: the reader has not moved.
            return false;
        }

        #endregion ReadXML

        #region WriteXML

        /// <summary>
        /// write xml to xmlwriter
        /// </summary>
        /// <param name="writer">xmlwriter</param>
        public void WriteXml(XmlWriter writer)
        {
            // Writes the children in a fixed order, which ReadXmlSelect does not depend on.
            // Decimals and booleans go through XmlConvert and the duration uses the invariant
            // culture, so the text does not depend on the machine's culture settings.
            int i;

            writer.WriteElementString("WKGUmsatzsteuerAbzug", XmlConvert.ToString(UmsatzsteuerAbzug));
            writer.WriteElementString("WKGSteuersatz", XmlConvert.ToString(Steuersatz));
            writer.WriteElementString("WKGErtragssteuer", XmlConvert.ToString(Ertragssteuer));
            // Null objects and a null split list are left out entirely; when such output is read
            // back, those fields keep whatever the target object already held.
            if (Abschreibungsmethode != null)
            {
                writer.WriteStartElement("WKGAbschreibungsmethode");
                Abschreibungsmethode.WriteXml(writer);
                writer.WriteEndElement();
            }
            writer.WriteElementString("WKGAbschreibungsdauer", Abschreibungsdauer.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("WKGAbschreibungssatzDegressiv", XmlConvert.ToString(AbschreibungssatzDegressiv));
            writer.WriteElementString("WKGSonderabschreibung", XmlConvert.ToString(Sonderabschreibung));
            writer.WriteElementString("WKGSonderAbschreibungssatz", XmlConvert.ToString(SonderAbschreibungssatz));
            writer.WriteElementString("WKGSonderAbschrBetrag", XmlConvert.ToString(SonderAbschrBetrag));
            if (AufteilungJahre != null)
            {
                // Each year becomes an attribute named with its index, WKGAufteilungJahre0,
                // WKGAufteilungJahre1 and so on; an empty list gives the element with no
                // attributes, which reads back as an empty list.
                writer.WriteStartElement("WKGAufteilungJahre");
                for (i = 0; i < AufteilungJahre.Count; i++)
                {
                    writer.WriteAttributeString("WKGAufteilungJahre" + (i), AufteilungJahre[i].ToString(System.Globalization.CultureInfo.InvariantCulture));
                }
                writer.WriteEndElement();
            }
            if (Steuerzahler != null)
            {
                writer.WriteStartElement("WKGSteuerzahler");
                Steuerzahler.WriteXml(writer);
                writer.WriteEndElement();
            }
            writer.WriteElementString("WKGEinkommenSteuersatz", XmlConvert.ToString(EinkommenSteuersatz));
            writer.WriteElementString("WKGKoerperschaftenMesszahl", XmlConvert.ToString(KoerperschaftenMesszahl));
            writer.WriteElementString("WKGHebesatzGemeinde", XmlConvert.ToString(HebesatzGemeinde));
            writer.WriteElementString("WKGPersonengesellschaftenFreibetrag", XmlConvert.ToString(PersonengesellschaftenFreibetrag));
        }

        #endregion WriteXML

        #endregion

        /// <summary>
        /// vergleicht das Objekt mit einem anderen Steuer Objekt
        /// </summary>
        /// <param name="p_obj">neue der Wert soll verglichen werden</param>
        public bool Equals(Steuer p_obj)
        {
            // Goes through the overloaded ==, so this compares values field by field rather than
            // references; a null p_obj gives false.
            return (this == p_obj);
        }

        /// <summary>
        /// vergleicht zwei Steuer Objekte
        /// </summary>
        /// <param name="p_objA">neuer der Wert soll verglichen werden</param>
        /// <param name="p_objB">alte der Wert soll verglichen werden</param>
        /// <returns>true wenn beide Objekte gleich sind</returns>
        public static bool Equals(Steuer p_objA, Steuer p_objB)
        {
            // Checks the fields one at a time and returns false at the first difference. Two nulls
            // are equal; one null and one object are not.
            int i;

            // The casts to object make these plain reference null checks; without them the
            // comparison would call the overloaded == and recurse back into this method.
            if ((object)p_objA == null)
            {
                return ((object)p_objB == null);
            }

            if ((object)p_objB == null)
            {
                return (false);
            }

            if (p_objA.UmsatzsteuerAbzug != p_objB.UmsatzsteuerAbzug)
            {
                return (false);
            }

            if (p_objA.Steuersatz != p_objB.Steuersatz)
            {
                return (false);
            }

            if (p_objA.Ertragssteuer != p_objB.Ertragssteuer)
            {
                return (false);
            }

            // Whatever != means for the method type decides this check; the same holds for
            // Steuerzahler further down.
            if (p_objA.Abschreibungsmethode != p_objB.Abschreibungsmethode)
            {
                return (false);
            }

            if (p_objA.Abschreibungsdauer != p_objB.Abschreibungsdauer)
            {
                return (false);
            }

            if (p_objA.AbschreibungssatzDegressiv != p_objB.AbschreibungssatzDegressiv)
            {
                return (false);
            }

            if (p_objA.Sonderabschreibung != p_objB.Sonderabschreibung)
            {
                return (false);
            }

            if (p_objA.SonderAbschreibungssatz != p_objB.SonderAbschreibungssatz)
            {
                return (false);
            }

            if (p_objA.SonderAbschrBetrag != p_objB.SonderAbschrBetrag)
            {
                return (false);
            }

            // The split lists must both be null, or have the same count and the same values at the
            // same positions; null and an empty list count as different. Example: [40,20,20,10,10]
            // and [40,20,20,10] differ by count before any value is looked at.
            if (p_objA.AufteilungJahre == null)
            {
                if (p_objB.AufteilungJahre != null)
                {
                    return (false);
                }
            }
            else
            {
                if (p_objB.AufteilungJahre == null)
                {
                    return (false);
                }

                if (p_objA.AufteilungJahre.Count != p_objB.AufteilungJahre.Count)
                {
                    return (false);
                }

                for (i = 0; i <= p_objA.AufteilungJahre.Count - 1; i++)
                {
                    if (p_objA.AufteilungJahre[i] != p_objB.AufteilungJahre[i])
                    {
                        return (false);
                    }
                }
            }

            if (p_objA.Steuerzahler != p_objB.Steuerzahler)
            {
                return (false);
            }

            if (p_objA.EinkommenSteuersatz != p_objB.EinkommenSteuersatz)
            {
                return (false);
            }

            if (p_objA.KoerperschaftenMesszahl != p_objB.KoerperschaftenMesszahl)
            {
                return (false);
            }

            if (p_objA.HebesatzGemeinde != p_objB.HebesatzGemeinde)
            {
                return (false);
            }

            if (p_objA.PersonengesellschaftenFreibetrag != p_objB.PersonengesellschaftenFreibetrag)
            {
                return (false);
            }

            return (true);
        }

        /// <summary>
        /// create copy of current object
        /// </summary>
        /// <returns>the cloned object</returns>
        public Object Copy()
        {
            // Builds a new Steuer through the copy constructor and returns it typed as Object, so
            // callers cast it back; the split list is shared with this instance.
            return (new Steuer(this));
        }

        /// <summary>
        /// equality operator "=="
        /// </summary>
        /// <param name="p_objA">objett left of operator</param>
        /// <param name="p_objB">object right of operator</param>
        /// <returns>true if objects are equal else false</returns>
        public static bool operator ==(Steuer p_objA, Steuer p_objB)
        {
            // Both operators route to the static field comparison, which also handles null on
            // either side.
            return (Steuer.Equals(p_objA, p_objB));
        }

        /// <summary>
        /// NotEqual operator "!="
        /// </summary>
        /// <param name="p_objA">objett left of operator</param>
        /// <param name="p_objB">object right of operator</param>
        /// <returns>true if objects are not equal else false</returns>
        public static bool operator !=(Steuer p_objA, Steuer p_objB)
        {
            return (!Steuer.Equals(p_objA, p_objB));
        }

        /// <summary>
        /// Delegates to the base class instead of the field-by-field comparison used by == and the
        /// typed Equals overloads.
        /// </summary>
        public override bool Equals(Object obj)
        {
            return (base.Equals(obj));
        }

        /// <summary>
        /// Also taken from the base class, not computed from the fields that == compares.
        /// </summary>
        public override Int32 GetHashCode()
        {
            return (base.GetHashCode());
        }

        /// <summary>
        /// Taken from the base class; no setting values are added here.
        /// </summary>
        public override String ToString()
        {
            return (base.ToString());
        }

        #endregion

        #region Attribute

        /// <summary>
        /// Gets and sets the value for the Abzugsfähigkeit der Umsatzsteuer bzw. ist bereits abgezogen
        /// </summary>
        public bool UmsatzsteuerAbzug
        {
            get
            {
                return m_UmsatzsteuerAbzug;
            }
            set
            {
                m_UmsatzsteuerAbzug = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Steuersatz in Prozent
        /// </summary>
        public Decimal Steuersatz
        {
            get
            {
                return m_Steuersatz;
            }
            set
            {
                m_Steuersatz = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Gewerbeertragssteuer erheben
        /// </summary>
        public bool Ertragssteuer
        {
            get
            {
                return m_Ertragssteuer;
            }
            set
            {
                m_Ertragssteuer = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for die Art der Abschreibung
        /// </summary>
        public Abschreibungsmethode Abschreibungsmethode
        {
            get
            {
                return m_Abschreibungsmethode;
            }
            // Null is accepted; WriteXml then writes no method element, and the comparison treats
            // it through the type's != operator.
            set
            {
                m_Abschreibungsmethode = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for den Abschreibungs-Zeitraum
        /// </summary>
        public Int32 Abschreibungsdauer
        {
            get
            {
                return m_Abschreibungsdauer;
            }
            // No range check; any int, including zero or a negative number, is stored and written
            // as is.
            set
            {
                m_Abschreibungsdauer = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Abschreibungssatz Degressiv
        /// </summary>
        public Decimal AbschreibungssatzDegressiv
        {
            get
            {
                return m_AbschreibungssatzDegressiv;
            }
            set
            {
                m_AbschreibungssatzDegressiv = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Sonderabschreibung möglich
        /// </summary>
        public bool Sonderabschreibung
        {
            get
            {
                return m_Sonderabschreibung;
            }
            set
            {
                m_Sonderabschreibung = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Sonderabschreibungssatz
        /// </summary>
        public Decimal SonderAbschreibungssatz
        {
            get
            {
                return m_SonderAbschreibungssatz;
            }
            set
            {
                m_SonderAbschreibungssatz = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Betrag der Sonderabschreibung
        /// </summary>
        public Decimal SonderAbschrBetrag
        {
            get
            {
                return m_SonderAbschrBetrag;
            }
            set
            {
                m_SonderAbschrBetrag = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for aufgeteilt bzw. bis wieviel Prozent pro Jahr -> Erstes Jahr = [0]
        /// </summary>
        public List<int> AufteilungJahre
        {
            get
            {
                // Returns the stored list itself, so a caller that changes its items changes this
                // object's settings.
                return m_AufteilungJahre;
            }
            set
            {
                // Stores the given reference without copying; null is allowed, is omitted by
                // WriteXml and equals only another null in the comparison.
                m_AufteilungJahre = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Steuerzahler Person oder Unternehmen
        /// </summary>
        public Steuerzahler Steuerzahler
        {
            get
            {
                return m_Steuerzahler;
            }
            // Null is accepted and makes WriteXml leave out the payer element.
            set
            {
                m_Steuerzahler = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Einkommensteuersatz
        /// </summary>
        public decimal EinkommenSteuersatz
        {
            get
            {
                return m_EinkommenSteuersatz;
            }
            set
            {
                m_EinkommenSteuersatz = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Körperschaftenmesszahl
        /// </summary>
        public decimal KoerperschaftenMesszahl
        {
            get
            {
                return m_KoerperschaftenMesszahl;
            }
            set
            {
                m_KoerperschaftenMesszahl = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Hebesatz Gemeinde
        /// </summary>
        public decimal HebesatzGemeinde
        {
            get
            {
                return m_HebesatzGemeinde;
            }
            set
            {
                m_HebesatzGemeinde = value;
            }
        }

        /// <summary>
        /// Gets and sets the value for Freibetrag bei Personengesellschaften
        /// </summary>
        public decimal PersonengesellschaftenFreibetrag
        {
            get
            {
                return m_PersonengesellschaftenFreibetrag;
            }
            set
            {
                m_PersonengesellschaftenFreibetrag = value;
            }
        }

        #endregion

        #region GUI - Interface - Methoden

        /// <summary>
        /// Rebuilds the split as a new five-entry list: years two to five take the given
        /// percentages and year one gets what is left of 100. Example: 20, 20, 10 and 10 leave 40,
        /// giving [40,20,20,10,10]. Values are not checked, so 30 for each year makes the first
        /// entry -20. Because a new list replaces the old one, an earlier copy that shared the old
        /// list keeps the previous split.
        /// </summary>
        public void AendereSonderabschreibungVerteilung(int p_JahrZwei, int p_JahrDrei, int p_JahrVier, int p_JahrFuenf)
        {
            int i;

            AufteilungJahre = new List<int>();
            i = 100 - (p_JahrZwei + p_JahrDrei + p_JahrVier + p_JahrFuenf);
            AufteilungJahre.Add(i);
            AufteilungJahre.Add(p_JahrZwei);
            AufteilungJahre.Add(p_JahrDrei);
            AufteilungJahre.Add(p_JahrVier);
            AufteilungJahre.Add(p_JahrFuenf);
        }
    }

    #endregion
}
