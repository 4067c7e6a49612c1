/*
 * Holds the settings and per-year detail tables for the self-consumption side of a profitability
 * calculation, and moves them in and out of XML through IXmlSerializable. The constructor fills in
 * defaults and empty detail tables. ReadXml walks the child elements of the container and hands
 * each one to ReadXMLSelect, which maps one tag name onto one field; WriteXml emits the same tags
 * from the fields. Several tag names differ from the property they feed, so the tag strings in
 * ReadXMLSelect and WriteXml must be changed together. Equality compares every field, the detail
 * tables by content, and the == and != operators share that logic.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Collections;

using Galnelio.Wirtschaftlichkeit.Konverter.Typ;
using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
  /// <summary>
  /// Die Ergebnislisten aus der Berechnung, hier die Entlohnung nach der Typisierung gehalten.
  /// </summary>
  public partial class Eigenstromnutzung : IXmlSerializable
  {
    #region Properties und Variablen

    /// <summary>
    /// Read from and written to the tag EinschaetzungUnentgeltlicheWertabgabe, not a tag named
    /// after this field.
    /// </summary>
    private bool m_Direktverbrauch;

    /// <summary>
    /// Der Wert für den Parameter Direktverbrauch
    /// </summary>
    public bool Direktverbrauch
    {
      get { return m_Direktverbrauch; }
      set { m_Direktverbrauch = value; }
    }

    private int m_DirektverbrauchJahr;

    /// <summary>
    /// Der Wert für den Parameter DirektverbrauchJahr
    /// </summary>
    public int DirektverbrauchJahr
    {
      get { return m_DirektverbrauchJahr; }
      set { m_DirektverbrauchJahr = value; }
    }

    /// <summary>
    /// Written as its TextKey. On reading, the tag text is matched against the TextKey of each
    /// entry from KostenartTyp.getAlleKostenarten, so a value is only restored if its key occurs in
    /// that list.
    /// </summary>
    private KostenartTyp m_KostenArtNetzbezug;

    /// <summary>
    /// Der Wert für den Parameter KostenArtNetzbezug
    /// </summary>
    public KostenartTyp KostenArtNetzbezug
    {
      get { return m_KostenArtNetzbezug; }
      set { m_KostenArtNetzbezug = value; }
    }

    private decimal m_KostenNetzbezugsstrom;

    /// <summary>
    /// Der Wert für den Parameter KostenNetzbezugsstrom
    /// </summary>
    public decimal KostenNetzbezugsstrom
    {
      get { return m_KostenNetzbezugsstrom; }
      set { m_KostenNetzbezugsstrom = value; }
    }

    private decimal m_PreissteigerungNetzbezugsstrom;

    /// <summary>
    /// Der Wert für den Parameter PreissteigerungNetzbezugsstrom
    /// </summary>
    public decimal PreissteigerungNetzbezugsstrom
    {
      get { return m_PreissteigerungNetzbezugsstrom; }
      set { m_PreissteigerungNetzbezugsstrom = value; }
    }

    /// <summary>
    /// Round-trips like the Kostenart field, using the list from
    /// JaNeinTyp.getAlleAntwortmoeglichkeiten; the XML tag is spelled VSTAbzugsberechtigt.
    /// </summary>
    private JaNeinTyp m_VStAbzugsberechtigt;

    /// <summary>
    /// Der Wert für den Parameter VStAbzugsberechtigt
    /// </summary>
    public JaNeinTyp VStAbzugsberechtigt
    {
      get { return m_VStAbzugsberechtigt; }
      set { m_VStAbzugsberechtigt = value; }
    }

    private JaNeinTyp m_PersonenIdentitaet;

    /// <summary>
    /// Der Wert für den Parameter PersonenIdentitaet
    /// </summary>
    public JaNeinTyp PersonenIdentitaet
    {
      get { return m_PersonenIdentitaet; }
      set { m_PersonenIdentitaet = value; }
    }

    private decimal m_DirektverbrauchsQuote;

    /// <summary>
    /// Der Wert für den Parameter DirektverbrauchsQuote
    /// </summary>
    public decimal DirektverbrauchsQuote
    {
      get { return m_DirektverbrauchsQuote; }
      set { m_DirektverbrauchsQuote = value; }
    }

    private decimal m_RegelmaessigeKosten;

    /// <summary>
    /// Der Wert für den Parameter RegelmaessigeKosten
    /// </summary>
    public decimal RegelmaessigeKosten
    {
      get { return m_RegelmaessigeKosten; }
      set { m_RegelmaessigeKosten = value; }
    }

    private decimal m_EinmaligeKosten;

    /// <summary>
    /// Der Wert für den Parameter EinmaligeKosten
    /// </summary>
    public decimal EinmaligeKosten
    {
      get { return m_EinmaligeKosten; }
      set { m_EinmaligeKosten = value; }
    }

    /// <summary>
    /// The five detail tables map an int key to a value. Tables filled by ReadXMLSelect hold the
    /// attribute text as string values. WriteXml writes the entries for keys 0 to Count minus one,
    /// and Equals compares contents through DetailGleich. A null table is allowed: WriteXml omits
    /// it and DetailGleich treats two nulls as equal.
    /// </summary>
    private Hashtable m_PreissteigerungDetail;

    /// <summary>
    /// Der Wert für den Parameter PreissteigerungDetail
    /// </summary>
    public Hashtable PreissteigerungDetail
    {
      get { return m_PreissteigerungDetail; }
      set { m_PreissteigerungDetail = value; }
    }

    private Hashtable m_EEGUmlage_CtProkWhDetail;

    /// <summary>
    /// Der Wert für den Parameter EEGUmlage_CtProkWhDetail
    /// </summary>
    public Hashtable EEGUmlage_CtProkWhDetail
    {
      get { return m_EEGUmlage_CtProkWhDetail; }
      set { m_EEGUmlage_CtProkWhDetail = value; }
    }

    private decimal m_EEGUmlage_CtProkWh;

    /// <summary>
    /// Der Wert für den Parameter EEGUmlage_CtProkWh
    /// </summary>
    public decimal EEGUmlage_CtProkWh
    {
      get { return m_EEGUmlage_CtProkWh; }
      set { m_EEGUmlage_CtProkWh = value; }
    }

    private Hashtable m_DirektverbrauchDetail;

    /// <summary>
    /// Der Wert für den Parameter DirektverbrauchDetail
    /// </summary>
    public Hashtable DirektverbrauchDetail
    {
      get { return m_DirektverbrauchDetail; }
      set { m_DirektverbrauchDetail = value; }
    }

    private Hashtable m_RegelmaessigeKostenDetail;

    /// <summary>
    /// Der Wert für den Parameter RegelmaessigeKostenDetail
    /// </summary>
    public Hashtable RegelmaessigeKostenDetail
    {
      get { return m_RegelmaessigeKostenDetail; }
      set { m_RegelmaessigeKostenDetail = value; }
    }

      private Hashtable m_EinmaligeKostenDetail;

    /// <summary>
    /// Der Wert für den Parameter EinmaligeKostenDetail
    /// </summary>
    public Hashtable EinmaligeKostenDetail
    {
      get { return m_EinmaligeKostenDetail; }
      set { m_EinmaligeKostenDetail = value; }
    }

    private decimal m_VerguetungDirektverbrauch;

    /// <summary>
    /// Der Wert für den Parameter VerguetungDirektverbrauch
    /// </summary>
    public decimal VerguetungDirektverbrauch
    {
      get { return m_VerguetungDirektverbrauch; }
      set { m_VerguetungDirektverbrauch = value; }
    }

    /// <summary>
    /// Fed by the tag Einspeiseverguetung_CtProkWh.
    /// </summary>
    private decimal m_VerguetungDirektvermarktung;

    /// <summary>
    /// Der Wert für den Parameter VerguetungDirektvermarktung
    /// </summary>
    public decimal VerguetungDirektvermarktung
    {
      get { return m_VerguetungDirektvermarktung; }
      set { m_VerguetungDirektvermarktung = value; }
    }

    /// <summary>
    /// There is no property for this field, only the get and set methods below, so outside readers
    /// always go through the date check. ReadXml, WriteXml and Equals use the field directly.
    /// </summary>
    private decimal m_DirektvermarktungsMarktPraemie;

    /// <summary>
    /// Der Wert der Markprämie zur Berechnung der Wirtschaftlichkeit. Dieser Wert ist
    /// je nach EEGVersion und Inbetriebnahmedatum vor abbruch zu setzen.
    /// </summary>
    /// <param name="p_inbetriebnahmeJahr"></param>
    /// <param name="p_inbetriebnahmeMonat"></param>
    /// <returns></returns>
    public decimal getDirektvermarktungsMarktPraemie(int p_inbetriebnahmeJahr, int p_inbetriebnahmeMonat)
    {
      // Returns the stored premium only for commissioning after August 2014, meaning year 2014
      // with a month above 8 or any later year; every other date yields 0. For example, (2014, 8)
      // gives 0, (2014, 9) and (2015, 1) give the stored value, and (2013, 12) gives 0. The month
      // is not range checked, so (2014, 13) also returns the stored value.
      if (p_inbetriebnahmeJahr == 2014)
      {
        if (p_inbetriebnahmeMonat > 8)
        {
          return m_DirektvermarktungsMarktPraemie;
        }
      }
      else if (p_inbetriebnahmeJahr > 2014)
      {
        return m_DirektvermarktungsMarktPraemie;
      }
      return 0;
    }

    /// <summary>
    /// Stores the value unchecked; the date rule applies only when reading.
    /// </summary>
    public void setDirektvermarktungsMarktPraemie(decimal p_DirektvermarktungsMarktPraemie)
    {
        this.m_DirektvermarktungsMarktPraemie = p_DirektvermarktungsMarktPraemie;
    }

    /// <summary>
    /// Fed by the tag ChangeKuerzungMarktpraemie_Proz.
    /// </summary>
    private decimal m_PreissteigerungDirektvermarktung;

    /// <summary>
    /// Der Wert für den Parameter PreissteigerungDirektvermarktung
    /// </summary>
    public decimal PreissteigerungDirektvermarktung
    {
      get { return m_PreissteigerungDirektvermarktung; }
      set { m_PreissteigerungDirektvermarktung = value; }
    }

    /// <summary>
    /// Fed by the tag KuerzungMarktpraemie_Proz.
    /// </summary>
    private decimal m_DirektvermarktungsQuote;

    /// <summary>
    /// Der Wert für den Prozentsatz der Direktvermarktung des produzierten Stroms einer PV-Anlage.
    /// </summary>
    public decimal DirektvermarktungsQuote
    {
      get { return m_DirektvermarktungsQuote; }
      set { m_DirektvermarktungsQuote = value; }
    }

    #endregion

    #region c'tor
    /// <summary>
    /// Der Defaultkonstruktor - setzt sowohl Standardwerte als auch und Hashtables zum Halten der Analyse.
    /// </summary>
    public Eigenstromnutzung()
    {
      // All five detail tables start empty rather than null. As a result, WriteXml omits their
      // elements, and two freshly built instances compare equal through DetailGleich.
      this.m_PreissteigerungDetail = new System.Collections.Hashtable();
      this.m_RegelmaessigeKostenDetail = new System.Collections.Hashtable();
      this.m_EinmaligeKostenDetail = new System.Collections.Hashtable();
      this.m_EEGUmlage_CtProkWhDetail = new System.Collections.Hashtable();
      this.m_DirektverbrauchDetail = new System.Collections.Hashtable();

      this.m_DirektvermarktungsQuote = 0;

      this.m_Direktverbrauch = false;
      this.m_KostenNetzbezugsstrom = 0.25M;
      this.m_PreissteigerungNetzbezugsstrom = 3M;
      this.m_KostenArtNetzbezug = KostenartTyp.Brutto;
      this.m_VStAbzugsberechtigt = JaNeinTyp.Nein;
      this.m_PersonenIdentitaet = JaNeinTyp.Ja;
      this.m_DirektverbrauchsQuote = 15M;
      this.m_RegelmaessigeKosten = 0.00M;
      this.m_EinmaligeKosten = 0.00M;
      this.m_DirektverbrauchJahr = 0;
      this.m_EEGUmlage_CtProkWh = 6.17M;

      // ReadXml only overwrites the fields whose tag it finds, so any field missing from the XML
      // keeps the default set here.
      this.m_VerguetungDirektverbrauch = 0;
      this.m_VerguetungDirektvermarktung = 0.05M;
      this.m_DirektvermarktungsMarktPraemie = 0.0004M;
      this.m_PreissteigerungDirektvermarktung = 0;
    }
    #endregion

    #region IXmlSerializable Members
    /// <summary>
    /// Der Rückgabewert für GetSchema
    /// </summary>
    /// <returns>null</returns>
    public XmlSchema GetSchema()
    {
      // No schema is provided; reading relies only on the tag names handled in ReadXMLSelect.
      return null;
    }

    /// <summary>
    /// Deserialisiert ein Objekt Eigenstromnutzung aus der gelesenen XML
    /// </summary>
    /// <param name="p_XmlReader"></param>
    public void ReadXml(XmlReader p_XmlReader)
    {
      try
      {

        // An empty container carries no fields. The else branch just consumes it with
        // ReadElementString, moving the caller's reader past it while every field keeps its value.
        if (!p_XmlReader.IsEmptyElement)
        {
          // The container's own name is taken from the reader, so the loop stops at the matching
          // end tag whatever name the caller gave the element.
          string containerElemName = p_XmlReader.LocalName;

          p_XmlReader.ReadStartElement(containerElemName);

          while (!(p_XmlReader.LocalName == containerElemName && p_XmlReader.NodeType == XmlNodeType.EndElement))
          {
            // Text, whitespace, comments, end tags of children and the attribute left current by a
            // detail case are stepped over one node at a time. If the stream ends before the
            // container's end tag, the method returns without reading an end element.
            if (p_XmlReader.NodeType != XmlNodeType.Element)
            {
              if (!p_XmlReader.Read())
              {
                return;
              }
              continue;
            }

            // Each child element is offered to ReadXMLSelect, which consumes it if it knows the
            // tag. Unknown tags are skipped with their whole subtree, so extra elements are
            // tolerated and the order of the children does not matter.
            if (!this.ReadXMLSelect(p_XmlReader))
            {
              p_XmlReader.Skip();
            }
          }
          // Consumes the container's end tag, leaving the reader on the node after this object for
          // the caller.
          p_XmlReader.ReadEndElement();
        }
        else
        {
          p_XmlReader.ReadElementString();
        }
      }
      catch (Exception e)
      {
        // Any exception is written to the console and then passed on to the caller. The object keeps the fields
        // already read, and the remaining ones keep their previous values.
        Console.WriteLine(e.Message + "\n" + e.StackTrace);
        throw;
      }
    }

    /// <summary>
    /// Die Daten eines einzelnen XML Tags für das XML ermitteln.
    /// </summary>
    /// <param name="p_XmlReader">Das XML</param>
    public bool ReadXMLSelect(XmlReader p_XmlReader)
    {
      // Returns true when the tag was recognised and read, and false for an unknown tag, leaving
      // the reader on that element so the caller can skip it. Each scalar case reads the text with
      // ReadElementString, which also moves the reader past the element, and converts it with the
      // XML helper.
      switch (p_XmlReader.LocalName)
      {
        case "KuerzungMarktpraemie_Proz":
          {
            this.m_DirektvermarktungsQuote = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        case "ChangeKuerzungMarktpraemie_Proz":
          {
            this.m_PreissteigerungDirektvermarktung = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        case "DirektverbrauchsQuote_Proz":
          {
            this.m_DirektverbrauchsQuote = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        case "DirektverbrauchJahr":
          {
            this.m_DirektverbrauchJahr = XML.ToInt32(p_XmlReader.ReadElementString());
            break;
          }
        // Detail elements carry their values as attributes. Each attribute whose name parses as an
        // int becomes an entry keyed by that int, with the attribute text as a string value; other
        // attributes are ignored. An element without attributes is skipped and the existing table
        // is kept. An element with attributes replaces the table, even if none of its names parse.
        // Two names that parse to the same int, such as 1 and 01, make Hashtable.Add throw, and
        // ReadXml logs and rethrows that exception.
        case "DirektverbrauchDetail_CtProkWh":
          {
            if (!p_XmlReader.HasAttributes)
            {
              p_XmlReader.Skip();
              break;
            }
            this.m_DirektverbrauchDetail = new Hashtable();
            // After this loop the reader stays on the last attribute instead of moving past the
            // element. ReadXml's loop then sees a non-element node and advances with Read.
            while (p_XmlReader.MoveToNextAttribute())
            {
              int key = -1;
              if (int.TryParse(p_XmlReader.Name, out key))
              {
                this.m_DirektverbrauchDetail.Add(key, p_XmlReader.Value);
              }
            }
            break;
          }
        case "DirektvermarktungsMarktPraemie_CtProkWh":
          {
            this.m_DirektvermarktungsMarktPraemie = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        case "Einspeiseverguetung_CtProkWh":
          {
            this.m_VerguetungDirektvermarktung = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        case "EinmaligeKosten_Euro":
          {
            this.m_EinmaligeKosten = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        // Uses the same attribute scheme as DirektverbrauchDetail_CtProkWh, filling the one-off
        // cost table.
        case "EinmaligeKostenDetail_CtProkWh":
          {
            if (!p_XmlReader.HasAttributes)
            {
              p_XmlReader.Skip();
              break;
            }
            this.m_EinmaligeKostenDetail = new Hashtable();
            while (p_XmlReader.MoveToNextAttribute())
            {
              int key = -1;
              if (int.TryParse(p_XmlReader.Name, out key))
              {
                this.m_EinmaligeKostenDetail.Add(key, p_XmlReader.Value);
              }
            }
            break;
          }
        case "EinschaetzungUnentgeltlicheWertabgabe":
          {
            this.m_Direktverbrauch = XML.ToBoolean(p_XmlReader.ReadElementString());
            break;
          }
        case "EEGUmlage_CtProkWh":
          {
            this.m_EEGUmlage_CtProkWh = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        // Same attribute scheme again; the tag is the property name without a _CtProkWh suffix.
        case "EEGUmlage_CtProkWhDetail":
          {
            if (!p_XmlReader.HasAttributes)
            {
              p_XmlReader.Skip();
              break;
            }
            this.m_EEGUmlage_CtProkWhDetail = new Hashtable();
            while (p_XmlReader.MoveToNextAttribute())
            {
              int key = -1;
              if (int.TryParse(p_XmlReader.Name, out key))
              {
                this.m_EEGUmlage_CtProkWhDetail.Add(key, p_XmlReader.Value);
              }
            }
            break;
          }
        // The text is compared with each TextKey, ignoring case under the current culture. The
        // inner break only leaves the foreach, and if nothing matches the previous Kostenart
        // stays.
        case "Kostenart":
          {
            string kostenartText = p_XmlReader.ReadElementString();
            foreach (KostenartTyp kostenart in KostenartTyp.getAlleKostenarten())
            {
              if (kostenart.TextKey.Equals(kostenartText, StringComparison.CurrentCultureIgnoreCase))
              {
                this.m_KostenArtNetzbezug = kostenart;
                break;
              }
            }
            break;
          }
        case "KostenNetzbezugsstrom_CtProkWh":
          {
            this.m_KostenNetzbezugsstrom = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        // Same attribute scheme, filling the price increase table.
        case "PreissteigerungDetail_CtProkWh":
          {
            if (!p_XmlReader.HasAttributes)
            {
              p_XmlReader.Skip();
              break;
            }
            this.m_PreissteigerungDetail = new Hashtable();
            while (p_XmlReader.MoveToNextAttribute())
            {
              int key = -1;
              if (int.TryParse(p_XmlReader.Name, out key))
              {
                this.m_PreissteigerungDetail.Add(key, p_XmlReader.Value);
              }
            }
            break;
          }
        case "PreissteigerungNetzbezugsstrom_ProzProJahr":
          {
            this.m_PreissteigerungNetzbezugsstrom = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        // Same lookup as Kostenart, over the yes/no answers; unmatched text leaves the field
        // unchanged.
        case "Personenidentitaet":
          {
            string personenText = p_XmlReader.ReadElementString();
            foreach (JaNeinTyp antwort in JaNeinTyp.getAlleAntwortmoeglichkeiten())
            {
              if (antwort.TextKey.Equals(personenText, StringComparison.CurrentCultureIgnoreCase))
              {
                this.m_PersonenIdentitaet = antwort;
                break;
              }
            }
            break;
          }
        case "RegelmaessigeKosten_Euro":
          {
            this.m_RegelmaessigeKosten = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        // Same attribute scheme, filling the recurring cost table.
        case "RegelmaessigeKostenDetail_CtProkWh":
          {
            if (!p_XmlReader.HasAttributes)
            {
              p_XmlReader.Skip();
              break;
            }
            this.m_RegelmaessigeKostenDetail = new Hashtable();
            while (p_XmlReader.MoveToNextAttribute())
            {
              int key = -1;
              if (int.TryParse(p_XmlReader.Name, out key))
              {
                this.m_RegelmaessigeKostenDetail.Add(key, p_XmlReader.Value);
              }
            }
            break;
          }
        // Same yes/no lookup; the tag uses upper-case ST, exactly as WriteXml writes it.
        case "VSTAbzugsberechtigt":
          {
            string vstText = p_XmlReader.ReadElementString();
            foreach (JaNeinTyp antwort in JaNeinTyp.getAlleAntwortmoeglichkeiten())
            {
              if (antwort.TextKey.Equals(vstText, StringComparison.CurrentCultureIgnoreCase))
              {
                this.m_VStAbzugsberechtigt = antwort;
                break;
              }
            }
            break;
          }
        // The tag contains ü and must match WriteXml's spelling character for character.
        case "VergütungenDirektverbrauch":
          {
            this.m_VerguetungDirektverbrauch = XML.ToDecimal(p_XmlReader.ReadElementString());
            break;
          }
        // The reader has not moved, so ReadXml can skip the whole unknown element.
        default:
          {
            return false;
          }
      }

      return true;
    }
    /// <summary>
    /// Die Serialisierung aller Felder von Eigenstromnutzung in XML
    /// </summary>
    /// <param name="p_XmlWriter"></param>
    public void WriteXml(XmlWriter p_XmlWriter)
    {
      // Writes only the child elements, since the container's start and end tags come from the
      // caller, matching ReadXml, which reads them itself. Scalars go through XmlConvert, so
      // decimals use a culture-independent format and booleans come out as true or false.
      p_XmlWriter.WriteElementString("EinschaetzungUnentgeltlicheWertabgabe", XmlConvert.ToString(m_Direktverbrauch));
      p_XmlWriter.WriteElementString("DirektverbrauchJahr", XmlConvert.ToString(m_DirektverbrauchJahr));
      p_XmlWriter.WriteElementString("Kostenart", m_KostenArtNetzbezug.TextKey);

      p_XmlWriter.WriteElementString("KostenNetzbezugsstrom_CtProkWh", XmlConvert.ToString(m_KostenNetzbezugsstrom));
      p_XmlWriter.WriteElementString("PreissteigerungNetzbezugsstrom_ProzProJahr", XmlConvert.ToString(m_PreissteigerungNetzbezugsstrom));

      p_XmlWriter.WriteElementString("VSTAbzugsberechtigt", m_VStAbzugsberechtigt.TextKey);
      p_XmlWriter.WriteElementString("Personenidentitaet", m_PersonenIdentitaet.TextKey);

      p_XmlWriter.WriteElementString("DirektverbrauchsQuote_Proz", XmlConvert.ToString(m_DirektverbrauchsQuote));

      p_XmlWriter.WriteElementString("RegelmaessigeKosten_Euro", XmlConvert.ToString(m_RegelmaessigeKosten));
      p_XmlWriter.WriteElementString("EinmaligeKosten_Euro", XmlConvert.ToString(m_EinmaligeKosten));
      p_XmlWriter.WriteElementString("EEGUmlage_CtProkWh", XmlConvert.ToString(m_EEGUmlage_CtProkWh));

      // A detail element is written only for a non-null, non-empty table; if the element is
      // missing, ReadXml keeps whatever table the object already has. Each index i from 0 to Count
      // minus one is looked up as a boxed int key and written as attribute i, so a table with keys
      // 0, 1 and 2 yields attributes named 0, 1 and 2.
      if (m_PreissteigerungDetail != null && m_PreissteigerungDetail.Count > 0)
      {
        p_XmlWriter.WriteStartElement("PreissteigerungDetail_CtProkWh");
        for (int i = 0; i < m_PreissteigerungDetail.Count; i++)
        {
          p_XmlWriter.WriteAttributeString(i.ToString(), m_PreissteigerungDetail[i].ToString());
        }
        p_XmlWriter.WriteEndElement();
      }

      // Same dense 0-based key walk for the EEG levy table.
      if (m_EEGUmlage_CtProkWhDetail != null && m_EEGUmlage_CtProkWhDetail.Count > 0)
      {
        p_XmlWriter.WriteStartElement("EEGUmlage_CtProkWhDetail");
        for (int i = 0; i < m_EEGUmlage_CtProkWhDetail.Count; i++)
        {
          p_XmlWriter.WriteAttributeString(i.ToString(), m_EEGUmlage_CtProkWhDetail[i].ToString());
        }
        p_XmlWriter.WriteEndElement();
      }

      // Same pattern for the direct consumption table.
      if (m_DirektverbrauchDetail != null && m_DirektverbrauchDetail.Count > 0)
      {
        p_XmlWriter.WriteStartElement("DirektverbrauchDetail_CtProkWh");
        for (int i = 0; i < m_DirektverbrauchDetail.Count; i++)
        {
          p_XmlWriter.WriteAttributeString(i.ToString(), m_DirektverbrauchDetail[i].ToString());
        }
        p_XmlWriter.WriteEndElement();
      }

      // Same pattern for the recurring cost table.
      if (m_RegelmaessigeKostenDetail != null && m_RegelmaessigeKostenDetail.Count > 0)
      {
        p_XmlWriter.WriteStartElement("RegelmaessigeKostenDetail_CtProkWh");
        for (int i = 0; i < m_RegelmaessigeKostenDetail.Count; i++)
        {
          p_XmlWriter.WriteAttributeString(i.ToString(), m_RegelmaessigeKostenDetail[i].ToString());
        }
        p_XmlWriter.WriteEndElement();
      }

      // Same pattern for the one-off cost table.
      if (m_EinmaligeKostenDetail != null && m_EinmaligeKostenDetail.Count > 0)
      {
        p_XmlWriter.WriteStartElement("EinmaligeKostenDetail_CtProkWh");
        for (int i = 0; i < m_EinmaligeKostenDetail.Count; i++)
        {
          p_XmlWriter.WriteAttributeString(i.ToString(), m_EinmaligeKostenDetail[i].ToString());
        }
        p_XmlWriter.WriteEndElement();
      }

      // The premium is written from the field itself, not through the date-dependent getter, so
      // the full stored value survives a write and read.
      p_XmlWriter.WriteElementString("VergütungenDirektverbrauch", XmlConvert.ToString(m_VerguetungDirektverbrauch));
      p_XmlWriter.WriteElementString("Einspeiseverguetung_CtProkWh", XmlConvert.ToString(m_VerguetungDirektvermarktung));
      p_XmlWriter.WriteElementString("DirektvermarktungsMarktPraemie_CtProkWh", XmlConvert.ToString(m_DirektvermarktungsMarktPraemie));
      p_XmlWriter.WriteElementString("ChangeKuerzungMarktpraemie_Proz", XmlConvert.ToString(m_PreissteigerungDirektvermarktung));
      p_XmlWriter.WriteElementString("KuerzungMarktpraemie_Proz", XmlConvert.ToString(m_DirektvermarktungsQuote));
    }
    #endregion

    #region equals/==/!=/GetHashCode/ToString
    /// <summary>
    /// True bei Gleichheit aller Felder zweier Instanzen
    /// </summary>
    /// <param name="p_Obj"></param>
    /// <returns></returns>
    public override bool Equals(object p_Obj)
    {
      // For null, base.Equals(null) yields false, as it does for another type. Otherwise the
      // fields are compared through the static Equals.
      if (p_Obj == null)
      {
        return base.Equals(p_Obj);
      }

      if (!(p_Obj is Eigenstromnutzung))
      {
        return false;
      }
      else
      {
        return Equals(this, p_Obj as Eigenstromnutzung);
      }
    }
    /// <summary>
    /// True bei Vergleich zweier Instanzen
    /// </summary>
    /// <param name="p_ObjA"></param>
    /// <param name="p_ObjB"></param>
    /// <returns></returns>
    public static bool Equals(Eigenstromnutzung p_ObjA, Eigenstromnutzung p_ObjB)
    {
      // Casting to object keeps these null checks from calling the overloaded == operator, which
      // would call back into this method. Two nulls are equal, and exactly one null is unequal.
      if ((object)p_ObjA == null)
      {
        return (object)p_ObjB == null;
      }

      if ((object)p_ObjB == null)
      {
        return false;
      }

      // Fields are compared one by one and the method returns at the first difference; the
      // enum-like types use their own != operators.
      if (p_ObjA.m_Direktverbrauch != p_ObjB.m_Direktverbrauch)
      {
        return false;
      }

      if (p_ObjA.m_DirektverbrauchJahr != p_ObjB.m_DirektverbrauchJahr)
      {
        return false;
      }

      if (p_ObjA.m_KostenArtNetzbezug != p_ObjB.m_KostenArtNetzbezug)
      {
        return false;
      }

      if (p_ObjA.m_KostenNetzbezugsstrom != p_ObjB.m_KostenNetzbezugsstrom)
      {
        return false;
      }

      if (p_ObjA.m_PreissteigerungNetzbezugsstrom != p_ObjB.m_PreissteigerungNetzbezugsstrom)
      {
        return false;
      }

      if (p_ObjA.m_VStAbzugsberechtigt != p_ObjB.m_VStAbzugsberechtigt)
      {
        return false;
      }

      if (p_ObjA.m_PersonenIdentitaet != p_ObjB.m_PersonenIdentitaet)
      {
        return false;
      }

      if (p_ObjA.m_DirektverbrauchsQuote != p_ObjB.m_DirektverbrauchsQuote)
      {
        return false;
      }

      if (p_ObjA.m_RegelmaessigeKosten != p_ObjB.m_RegelmaessigeKosten)
      {
        return false;
      }

      if (p_ObjA.m_EinmaligeKosten != p_ObjB.m_EinmaligeKosten)
      {
        return false;
      }

      // The detail tables are compared by content, not by reference. Two instances loaded
      // separately from the same XML hold different tables with equal entries and compare equal.
      if (!DetailGleich(p_ObjA.m_PreissteigerungDetail, p_ObjB.m_PreissteigerungDetail))
      {
        return false;
      }

      if (!DetailGleich(p_ObjA.m_EEGUmlage_CtProkWhDetail, p_ObjB.m_EEGUmlage_CtProkWhDetail))
      {
        return false;
      }

      if (p_ObjA.m_EEGUmlage_CtProkWh != p_ObjB.m_EEGUmlage_CtProkWh)
      {
        return false;
      }

      if (!DetailGleich(p_ObjA.m_DirektverbrauchDetail, p_ObjB.m_DirektverbrauchDetail))
      {
        return false;
      }

      if (!DetailGleich(p_ObjA.m_RegelmaessigeKostenDetail, p_ObjB.m_RegelmaessigeKostenDetail))
      {
        return false;
      }

      if (!DetailGleich(p_ObjA.m_EinmaligeKostenDetail, p_ObjB.m_EinmaligeKostenDetail))
      {
        return false;
      }

      if (p_ObjA.m_VerguetungDirektverbrauch != p_ObjB.m_VerguetungDirektverbrauch)
      {
        return false;
      }

      if (p_ObjA.m_VerguetungDirektvermarktung != p_ObjB.m_VerguetungDirektvermarktung)
      {
        return false;
      }

      if (p_ObjA.m_DirektvermarktungsMarktPraemie != p_ObjB.m_DirektvermarktungsMarktPraemie)
      {
        return false;
      }

      if (p_ObjA.m_PreissteigerungDirektvermarktung != p_ObjB.m_PreissteigerungDirektvermarktung)
      {
        return false;
      }

      if (p_ObjA.m_DirektvermarktungsQuote != p_ObjB.m_DirektvermarktungsQuote)
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// True bei gleichem Inhalt zweier Detailtabellen
    /// </summary>
    private static bool DetailGleich(Hashtable p_TabA, Hashtable p_TabB)
    {
      // The same reference, including both being null, counts as equal without looking at entries.
      if ((object)p_TabA == (object)p_TabB)
      {
        return true;
      }
      // Past this point both tables exist and hold the same number of entries.
      if ((object)p_TabA == null || (object)p_TabB == null || p_TabA.Count != p_TabB.Count)
      {
        return false;
      }
      // With equal counts and unique keys, finding every key of A in B with an equal value proves
      // both tables hold the same entries. For example, {0:"3", 1:"2"} equals {1:"2", 0:"3"},
      // while {0:"3", 2:"2"} fails on key 1. Values are compared with object.Equals, so the string
      // "1.5" read from XML differs from a decimal 1.5 stored by code.
      foreach (DictionaryEntry eintrag in p_TabA)
      {
        if (!p_TabB.ContainsKey(eintrag.Key) || !object.Equals(eintrag.Value, p_TabB[eintrag.Key]))
        {
          return false;
        }
      }
      return true;
    }

    /// <summary>
    /// True bei Gleichheit aller Felder zweier Instanzen
    /// </summary>
    /// <param name="p_ObjA"></param>
    /// <param name="p_ObjB"></param>
    /// <returns></returns>
    public static bool operator == (Eigenstromnutzung p_ObjA, Eigenstromnutzung p_ObjB)
    {
      // Null handling is left to the static Equals, so null == null is true and x == null is false
      // for any instance x.
      return Equals(p_ObjA, p_ObjB);
    }

    /// <summary>
    /// True bei Ungleichheit zweier Felder zweier Instanzen
    /// </summary>
    /// <param name="p_ObjA"></param>
    /// <param name="p_ObjB"></param>
    /// <returns></returns>
    public static bool operator != (Eigenstromnutzung p_ObjA, Eigenstromnutzung p_ObjB)
    {
      // Always the exact negation of ==, sharing the same field-by-field comparison.
      return !(Equals(p_ObjA, p_ObjB));
    }
    /// <summary>
    /// Der Rückgabewert für GetHashCode
    /// </summary>
    /// <returns>base.GetHashCode()</returns>
    public override int GetHashCode()
    {
      return base.GetHashCode();
    }
    /// <summary>
    /// Der Rückgabewert der Methode ToStrinig
    /// </summary>
    /// <returns>base.ToString()</returns>
    public override string ToString()
    {
      return base.ToString();
    }
    #endregion
  }
}
