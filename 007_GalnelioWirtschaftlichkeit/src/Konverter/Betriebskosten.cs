/*
 * Holds one set of operating-cost figures, eleven decimal values plus the enum-typed
 * Betrieskostenart, and moves them between object, copy and XML form. WriteXml emits one child
 * element per value, and ReadXml walks a wrapper element, handing each child to ReadXmlSelect,
 * which also accepts several alternate element names. Equality through == and the static Equals
 * compares all twelve values, while the Equals(object) and GetHashCode overrides keep object
 * identity. GetJaehrlicheBetriebskosten adds seven of the cost figures into one yearly total.
 */
using System;
using Galnelio.Wirtschaftlichkeit.Helper;
using System.Xml;
using System.Linq;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Betriebskosten
    {
        #region _____________________ Properties _______________________________

        /// <summary>
        /// Backing fields for the properties below. They stay at zero, and the enum at its zero
        /// value, until set. This matters because the long constructor leaves
        /// m_BetriebskostenProzentual untouched and ReadXml only assigns values whose elements
        /// appear.
        /// </summary>
        private BetriebskostenAngabe m_Betrieskostenart;
        private decimal m_Wartung;
        private decimal m_Ueberwachung;
        private decimal m_AbrechnungUndZaehlergebuehr;
        private decimal m_Versicherung;
        private decimal m_Pacht;
        private decimal m_Verwaltungsaufwand;
        private decimal m_Sonstiges;
        private decimal m_PauschalKosten;
        private decimal m_Betiebskostensteigerung;
        private decimal m_Reparaturrueckstellung;
        private decimal m_BetriebskostenProzentual;

        /// <summary>
        /// Stored in XML as the enum's integer value, written that way by WriteXml and cast back in
        /// ReadXmlSelect.
        /// </summary>
        public BetriebskostenAngabe Betrieskostenart
        {
            get { return m_Betrieskostenart; }
            set { m_Betrieskostenart = value; }
        }

        public decimal Wartung
        {
            get { return m_Wartung; }
            set { m_Wartung = value; }
        }

        public decimal Ueberwachung
        {
            get { return m_Ueberwachung; }
            set { m_Ueberwachung = value; }
        }

        public decimal AbrechnungUndZaehlergebuehr
        {
            get { return m_AbrechnungUndZaehlergebuehr; }
            set { m_AbrechnungUndZaehlergebuehr = value; }
        }

        public decimal Versicherung
        {
            get { return m_Versicherung; }
            set { m_Versicherung = value; }
        }

        public decimal Pacht
        {
            get { return m_Pacht; }
            set { m_Pacht = value; }
        }

        public decimal Verwaltungsaufwand
        {
            get { return m_Verwaltungsaufwand; }
            set { m_Verwaltungsaufwand = value; }
        }

        public decimal Sonstiges
        {
            get { return m_Sonstiges; }
            set { m_Sonstiges = value; }
        }

        public decimal PauschalKosten
        {
            get { return m_PauschalKosten; }
            set { m_PauschalKosten = value; }
        }

        public decimal Betiebskostensteigerung
        {
            get { return m_Betiebskostensteigerung; }
            set { m_Betiebskostensteigerung = value; }
        }

        public decimal Reparaturrueckstellung
        {
            get { return m_Reparaturrueckstellung; }
            set { m_Reparaturrueckstellung = value; }
        }

        public decimal BetriebskostenProzentual
        {
            get { return m_BetriebskostenProzentual; }
            set { m_BetriebskostenProzentual = value; }
        }

        #endregion

        #region _____________________ Konstruktor _______________________________


        //parameterloser Konstruktor
        public Betriebskosten()
        {
        }

        // Kopierkonstruktor
        public Betriebskosten(Betriebskosten p_Betriebskosten)
        {
            // Copies all twelve values one by one, and a null argument throws
            // NullReferenceException on this first access. Decimals and the enum are value types,
            // so the copy shares no state with the source.
            this.Betrieskostenart = p_Betriebskosten.Betrieskostenart;
            this.Wartung = p_Betriebskosten.Wartung;
            this.Ueberwachung = p_Betriebskosten.Ueberwachung;
            this.AbrechnungUndZaehlergebuehr = p_Betriebskosten.AbrechnungUndZaehlergebuehr;
            this.Versicherung = p_Betriebskosten.Versicherung;
            this.Pacht = p_Betriebskosten.Pacht;
            this.Verwaltungsaufwand = p_Betriebskosten.Verwaltungsaufwand;
            this.Sonstiges = p_Betriebskosten.Sonstiges;
            this.PauschalKosten = p_Betriebskosten.PauschalKosten;
            this.Betiebskostensteigerung = p_Betriebskosten.Betiebskostensteigerung;
            this.Reparaturrueckstellung = p_Betriebskosten.Reparaturrueckstellung;
            this.BetriebskostenProzentual = p_Betriebskosten.BetriebskostenProzentual;
        }

        /// <summary>
        /// Sets eleven of the twelve values directly on the fields. BetriebskostenProzentual has no
        /// parameter here and stays 0 unless assigned afterwards.
        /// </summary>
        public Betriebskosten(
            BetriebskostenAngabe p_Betrieskostenart,
            decimal p_Wartung,
            decimal p_Ueberwachung,
            decimal p_AbrechnungUndZaehlergebuehr,
            decimal p_Versicherung,
            decimal p_Pacht,
            decimal p_Verwaltungsaufwand,
            decimal p_Sonstiges,
            decimal p_PauschalKosten,
            decimal p_Betiebskostensteigerung,
            decimal p_Reparaturrueckstellung
            )
        {
            this.m_Betrieskostenart =p_Betrieskostenart;
            this.m_Wartung = p_Wartung;
            this.m_Ueberwachung =p_Ueberwachung;
            this.m_AbrechnungUndZaehlergebuehr = p_AbrechnungUndZaehlergebuehr;
            this.m_Versicherung = p_Versicherung;
            this.m_Pacht = p_Pacht;
            this.m_Verwaltungsaufwand =p_Verwaltungsaufwand;
            this.m_Sonstiges = p_Sonstiges;
            this.m_PauschalKosten = p_PauschalKosten;
            this.m_Betiebskostensteigerung = p_Betiebskostensteigerung;
            this.m_Reparaturrueckstellung = p_Reparaturrueckstellung;
        }

        #endregion

        #region _______________________ IXmlSerializable ________________________

        /// <summary>
        /// Expects the reader on the wrapper element and consumes it, end tag included. An empty
        /// wrapper such as &lt;X/&gt; is read past with no property changed.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            // Any exception, such as a failed number conversion, ends reading without being
            // rethrown. Properties assigned before it keep their new values, and the reader stays
            // wherever it stopped.
            try
            {
                if (reader.IsEmptyElement)
                {
                    reader.ReadElementString();
                    return;
                }

                // The wrapper's name is kept so the loop can recognise its matching end tag.
                string n = reader.LocalName;

                reader.ReadStartElement(n);

                // Each pass either consumes a whole child element or advances by one node, so the
                // loop moves steadily toward the wrapper's end tag.
                while (!(reader.LocalName == n && reader.NodeType == XmlNodeType.EndElement))
                {

                    // Whitespace, comments and text between children are stepped over. If the
                    // stream ends before the end tag, the method returns without reading it.
                    if (reader.NodeType != XmlNodeType.Element)
                    {
                        if (!reader.Read())
                            return;

                        continue;
                    }

                    // A true result means the element was consumed and the reader already sits on
                    // the next node.
                    if (ReadXmlSelect(reader))
                        continue;

                    // Unknown elements are skipped together with their whole subtree, so extra
                    // elements don't stop reading.
                    reader.Skip();
                }

                // Read End element from above
                reader.ReadEndElement();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Reads the element under the reader when its local name is known, stores its text in a
        /// property and returns true, with the reader moved past the element. Otherwise it returns
        /// false and leaves the reader in place for the caller to skip. Several names feed the same
        /// property, so the one appearing later in the document wins. For example, with
        /// &lt;Pachtzins&gt;5&lt;/Pachtzins&gt; followed by &lt;Pacht&gt;7&lt;/Pacht&gt;, Pacht
        /// ends as 7.
        /// </summary>
        public bool ReadXmlSelect(XmlReader reader)
        {

            switch (reader.LocalName)
            {
                // The cases down to Verwalterkosten accept element names that differ from the
                // property they fill. The cases after them match the names WriteXml produces.
                case "Laufzeit":

                    // ReadElementString reads only text content and throws if the element has
                    // child elements. That exception ends up in the catch block of ReadXml.
                    Versicherung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Pachtzins":

                    Pacht = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "BetriebskostenSteigerung":

                    Betiebskostensteigerung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Grundsteuer":

                    Sonstiges = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Instandhaltung()":

                    Reparaturrueckstellung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Hagelversicherung":

                    Wartung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Verwalterkosten":

                    Verwaltungsaufwand = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Betrieskostenart":

                    // The number is cast to BetriebskostenAngabe without checking that it names a
                    // defined member, so any integer is stored as is.
                    Betrieskostenart = (BetriebskostenAngabe)XML.ToInt32(reader.ReadElementString());

                    return true;

                // From here on each case name equals an element name written by WriteXml, so every
                // value written there is restored here.
                case "Wartung":

                    Wartung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Ueberwachung":

                    Ueberwachung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "AbrechnungUndZaehlergebuehr":

                    AbrechnungUndZaehlergebuehr = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Versicherung":

                    Versicherung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Pacht":

                    Pacht = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Verwaltungsaufwand":

                    Verwaltungsaufwand = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Sonstiges":

                    Sonstiges = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "PauschalKosten":

                    PauschalKosten = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Betiebskostensteigerung":

                    Betiebskostensteigerung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "Reparaturrueckstellung":

                    Reparaturrueckstellung = XML.ToDecimal(reader.ReadElementString());

                    return true;

                case "BetriebskostenProzentual":

                    BetriebskostenProzentual = XML.ToDecimal(reader.ReadElementString());

                    return true;

                // Returning false leaves the reader on the element, and ReadXml then skips it.
                default:
                    return false;
            }

        }

        /// <summary>
        /// Writes only the twelve child elements and leaves the enclosing element to the caller,
        /// matching ReadXml, which reads its own wrapper. Decimals use the invariant culture, so
        /// 1234.5 is written with a dot and no grouping whatever the thread's culture is.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {

            // The enum goes out as its integer value, the form ReadXmlSelect casts back.
            writer.WriteElementString("Betrieskostenart", ((int)Betrieskostenart).ToString());
            writer.WriteElementString("Wartung", Wartung.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Ueberwachung", Ueberwachung.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("AbrechnungUndZaehlergebuehr", AbrechnungUndZaehlergebuehr.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Versicherung", Versicherung.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Pacht", Pacht.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Verwaltungsaufwand", Verwaltungsaufwand.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Sonstiges", Sonstiges.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("PauschalKosten", PauschalKosten.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Betiebskostensteigerung", Betiebskostensteigerung.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("Reparaturrueckstellung", Reparaturrueckstellung.ToString(System.Globalization.CultureInfo.InvariantCulture));
            writer.WriteElementString("BetriebskostenProzentual", BetriebskostenProzentual.ToString(System.Globalization.CultureInfo.InvariantCulture));

        }

        #endregion

        #region _________________________ ICopyable ______________________________

        // Gleichtsetzungsoperator
        public bool Equals(Betriebskosten p_obj)
        {
            // Goes through operator ==, which ends in the static field-by-field comparison, so a
            // null argument gives false.
            return this == p_obj;
        }

        // Statische Equalsmethode
        public static bool Equals(Betriebskosten p_objA, Betriebskosten p_objB)
        {
            // Casting to object makes these null checks plain reference comparisons. Using == on
            // Betriebskosten here would call the overloaded operator and recurse back into this
            // method.
            if ((object)p_objA == null) return (object)p_objB == null;
            if ((object)p_objB == null) return false;
            // Values are compared numerically, so 1.0 and 1.00 count as equal. The first
            // difference ends the comparison.
            if (p_objA.Betrieskostenart != p_objB.Betrieskostenart) return false;
            if (p_objA.Wartung != p_objB.Wartung) return false;
            if (p_objA.Ueberwachung != p_objB.Ueberwachung) return false;
            if (p_objA.AbrechnungUndZaehlergebuehr != p_objB.AbrechnungUndZaehlergebuehr) return false;
            if (p_objA.Versicherung != p_objB.Versicherung) return false;
            if (p_objA.Pacht != p_objB.Pacht) return false;
            if (p_objA.Verwaltungsaufwand != p_objB.Verwaltungsaufwand) return false;
            if (p_objA.Sonstiges != p_objB.Sonstiges) return false;
            if (p_objA.PauschalKosten != p_objB.PauschalKosten) return false;
            if (p_objA.Betiebskostensteigerung != p_objB.Betiebskostensteigerung) return false;
            if (p_objA.Reparaturrueckstellung != p_objB.Reparaturrueckstellung) return false;
            if (p_objA.BetriebskostenProzentual != p_objB.BetriebskostenProzentual) return false;

            return true;
        }

        // Kopierfunktion
        public object Copy()
        {
            // Returns an independent field-by-field copy typed as object, so callers cast it back
            // to Betriebskosten.
            return new Betriebskosten(this);
        }

        #endregion

        #region _______________________ MethodenÜberschreibung ____________________

        // Ungleichtsetzungsoperator
        public static bool operator !=(Betriebskosten p_objA, Betriebskosten p_objB)
        {
            // Defined through == so that both operators always give opposite results for the same
            // pair.
            return !(p_objA == p_objB);
        }

        // Gleichtsetzungsoperator
        public static bool operator ==(Betriebskosten p_objA, Betriebskosten p_objB)
        {
            // Resolves to the static Equals(Betriebskosten, Betriebskosten) above, the most
            // specific overload, which gives a value comparison with null handling.
            return Equals(p_objA, p_objB);
        }

        // Gleichtsetzungsoperator
        public override bool Equals(object obj)
        {
            // object.Equals compares references. Two separate instances with equal values are
            // therefore equal under == but not under this method, and containers that use
            // Equals(object) treat them as different.
            return base.Equals(obj);
        }

        // HashCodeÜberschreibung
        public override int GetHashCode()
        {
            // Identity-based hash, consistent with the reference comparison in Equals(object).
            return base.GetHashCode();
        }

        // ToString Überschreibung
        public override string ToString()
        {
            // Yields the type's full name, not any of the cost values.
            return base.ToString();
        }

        #endregion

        #region __________________________ Get Methoden ____________________________

        /// <summary>
        /// Adds seven figures: Wartung, Ueberwachung, AbrechnungUndZaehlergebuehr, Versicherung,
        /// Pacht, Verwaltungsaufwand and Sonstiges. PauschalKosten, Betiebskostensteigerung,
        /// Reparaturrueckstellung and BetriebskostenProzentual are not included. For example, 100 +
        /// 50 + 20 + 300 + 1000 + 80 + 0 gives 1550. The sum comes back boxed, so callers must
        /// unbox it as decimal, and a decimal overflow throws OverflowException.
        /// </summary>
        public object GetJaehrlicheBetriebskosten()
        {
            return Wartung + Ueberwachung + AbrechnungUndZaehlergebuehr + Versicherung + Pacht + Verwaltungsaufwand + Sonstiges;
        }

        #endregion
    }
}
