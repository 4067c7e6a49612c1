using System;
using System.Xml;
using System.Collections;

using Galnelio.Wirtschaftlichkeit.Konverter.Typ;
using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
  /// <summary>
  /// Speichert die Projektbezogenen Daten für eine Berechnung
  /// </summary>
  public partial class Projektdaten
  {
    private Anlagentyp m_Anlagentyp;
    private decimal m_Anlagengroesse;
    private int m_SpezJahresertrag;
    private decimal m_LeistungsminderungGesamt;
    private int m_InbetriebnahmeMonat;
    private int m_InbetriebnahmeJahr;
    private int m_Nutzungsdauer;
    private decimal m_EinspeiseverguetungManuell;
    private decimal m_EinspeiseverguetungVoreinstellungen;
    private decimal m_EinspeiseverguetungNachEEGZeitraum;
    private string m_Projektbezeichnung;
    private EinspeiseverguetungBerechnenAus m_VerguetungBerechnenAus;
    private Kontakt m_Betreiberdaten;
    private int m_EinspeiseverguetungManuellCombo;
    private int m_EinspeiseverguetungVoreinstellungenCombo;
    private int m_EinspeiseverguetungNachEEGZeitraumCombo;
    private Hashtable m_VerguetungsDetail;

    /// <summary>
    /// Erzeugt eine neue Instanz von Projektdaten
    /// </summary>
    public Projektdaten()
    {
      this.Anlagentyp = null;
      
      this.Anlagengroesse = 0;
      this.SpezJahresertrag = 0;
      this.EinspeiseverguetungManuell = 0;
      this.EinspeiseverguetungVoreinstellungen = 0;
      // The tariff after the EEG period defaults to 0.2. All other tariffs start at 0.
      this.EinspeiseverguetungNachEEGZeitraum = (decimal)0.2;
      this.LeistungsminderungGesamt = 0;
      // The month comes from the current clock, while the year is fixed at 2011. A fresh object
      // therefore mixes today's month with that year.
      this.InbetriebnahmeMonat = System.DateTime.Now.Month;
      this.InbetriebnahmeJahr = 2011;
      // 20 years of use by default, matching the EEG period named on Nutzungsdauer.
      this.Nutzungsdauer = 20;

      this.Projektbezeichnung = "";
      this.VerguetungBerechnenAus = EinspeiseverguetungBerechnenAus.ManuelleEingabe;
      // A new object starts with an empty table, not null. WriteXml then writes no
      // "vg_detail_value" element.
      this.Verguetungsdetail = new Hashtable();

      // Operator data start as an empty Kontakt, so WriteXml always writes "betreiberdaten" for a
      // new object.
      this.Betreiberdaten = new Kontakt();
    }

    /// <summary>
    /// Erzeugt eine Kopie eines vorgefertigten Projektdaten-Ojektes
    /// </summary>
    /// <param name="p_Projektdaten">Projektdaten</param>
    public Projektdaten(Projektdaten p_Projektdaten)
    {
      // The casts keep the same instances. Original and copy share Anlagentyp and Betreiberdaten,
      // so a change to either shows in both.
      this.Anlagentyp = (Anlagentyp)p_Projektdaten.Anlagentyp;

      this.Anlagengroesse = p_Projektdaten.Anlagengroesse;
      this.SpezJahresertrag = p_Projektdaten.SpezJahresertrag;

      this.EinspeiseverguetungManuell = p_Projektdaten.EinspeiseverguetungManuell;
      this.EinspeiseverguetungVoreinstellungen = p_Projektdaten.EinspeiseverguetungVoreinstellungen;
      this.EinspeiseverguetungNachEEGZeitraum = p_Projektdaten.EinspeiseverguetungNachEEGZeitraum;
      this.LeistungsminderungGesamt = p_Projektdaten.LeistungsminderungGesamt;
      this.InbetriebnahmeMonat = p_Projektdaten.InbetriebnahmeMonat;
      this.InbetriebnahmeJahr = p_Projektdaten.InbetriebnahmeJahr;
      this.Nutzungsdauer = p_Projektdaten.Nutzungsdauer;

      this.Projektbezeichnung = p_Projektdaten.Projektbezeichnung;
      this.VerguetungBerechnenAus = p_Projektdaten.VerguetungBerechnenAus;

      this.Betreiberdaten = (Kontakt)p_Projektdaten.Betreiberdaten;

      // Verguetungsdetail is copied into a new table, so the copy keeps the same tariff details.
      this.Verguetungsdetail = p_Projektdaten.Verguetungsdetail == null ? null : (Hashtable)p_Projektdaten.Verguetungsdetail.Clone();
      this.EinspeiseverguetungManuellCombo = p_Projektdaten.EinspeiseverguetungManuellCombo;
      this.EinspeiseverguetungVoreinstellungenCombo = p_Projektdaten.EinspeiseverguetungVoreinstellungenCombo;
      this.EinspeiseverguetungNachEEGZeitraumCombo = p_Projektdaten.EinspeiseverguetungNachEEGZeitraumCombo;
    }

    /// <summary>
    /// Erzeugt ein vorgefertigtes Projektdaten-Objekt
    /// </summary>
    public Projektdaten(
      Anlagentyp p_Anlagentyp,
      decimal p_Anlagengroesse, int p_SpezJahresertrag,
      decimal p_LeistungsminderungGesamt,
      int p_InbetriebnahmeMonat, int p_InbetriebnahmeJahr,
      int p_Nutzungsdauer,
      decimal p_EinspeiseverguetungManuell,
      decimal p_EinspeiseverguetungVoreinstellungen,
      decimal p_EinspeiseverguetungNachEEG,
      string p_Projektbezeichnung, EinspeiseverguetungBerechnenAus p_VerguetungBerechnenAus,
      Kontakt p_Betreiberdaten)
    {
      // Verguetungsdetail stays null and the three combo indexes stay 0 with this constructor.
      // Anlagentyp and Betreiberdaten are stored as passed, including null.
      this.Anlagentyp = p_Anlagentyp;
      
      this.Anlagengroesse = p_Anlagengroesse;
      this.SpezJahresertrag = p_SpezJahresertrag;
      this.LeistungsminderungGesamt = p_LeistungsminderungGesamt;

      this.InbetriebnahmeMonat = p_InbetriebnahmeMonat;
      this.InbetriebnahmeJahr = p_InbetriebnahmeJahr;

      this.Nutzungsdauer = p_Nutzungsdauer;

      this.EinspeiseverguetungManuell = p_EinspeiseverguetungManuell;
      this.EinspeiseverguetungVoreinstellungen = p_EinspeiseverguetungVoreinstellungen;
      this.EinspeiseverguetungNachEEGZeitraum = p_EinspeiseverguetungNachEEG;

      this.Projektbezeichnung = p_Projektbezeichnung;
      this.VerguetungBerechnenAus = p_VerguetungBerechnenAus;

      this.Betreiberdaten = p_Betreiberdaten;
    }

    #region IXMLStreamable 
    /// <summary>
    /// Liest die Daten mit Hilfe eines XmlReader
    /// </summary>
    /// <param name="reader">XmlReader</param>
    public void ReadXml(XmlReader reader)
    {
      // Any exception while reading is passed on to the caller. Fields read before the failure keep their new
      // values; the rest keep what they had before.
      try
      {
        // reader.IsEmptyElement = True : kein untergeordnetes XML-Element vorhanden
        if (reader.IsEmptyElement)
        {
          reader.ReadElementString();
          return;
        }

        // The name of the enclosing element is taken from the file. The loop below therefore ends
        // at the matching end tag, whatever that element is called.
        string elementName = reader.LocalName;

        reader.ReadStartElement(elementName);

        // Loops until the closing tag of the same name. Nested end tags of other names fall
        // through to Read.
        while (!(reader.LocalName == elementName && reader.NodeType == XmlNodeType.EndElement))
        {
          if (reader.NodeType == XmlNodeType.Element)
          {
            // Unknown elements are skipped with their children so the loop does not stall on them.
            if (!ReadXmlSelect(reader))
              reader.Skip();
          }
          else if (!reader.Read())
            return;
        }

        reader.ReadEndElement();
      }
      // Fehler beim lesen der XML-Datei
      catch (Exception)
      {
        throw;
      }

    }

    /// <summary>
    /// Bearbeitet ein auszuwählendes XML-Element
    /// </summary>
    /// <param name="reader">XmlReader</param>
    /// <returns>true, wenn das Element verarbeitet wurde; false, wenn es übersprungen werden soll (ReadXml)</returns>
    public bool ReadXmlSelect(XmlReader reader)
    {
      switch (reader.LocalName)
      {
        // The cases cover every element name WriteXml writes. Several fields also accept a second
        // element name ("leistungsminderung", "jahr_inbetriebnahme", "monat_inbetriebnahme"), so
        // either name sets the same property.
        case "ep_schnell_vg_manuelle_eingabe":
          this.EinspeiseverguetungManuell = XML.ToDecimal(reader.ReadElementString());
          break;
        case "ep_schnell_vg_voreinstellungen":
          this.EinspeiseverguetungVoreinstellungen = XML.ToDecimal(reader.ReadElementString());
          break;
        case "ep_25jahre":
          this.EinspeiseverguetungNachEEGZeitraum = XML.ToDecimal(reader.ReadElementString());
          break;
        case "ep_schnell_vg_manuelle_eingabe_index":
          // The combo indexes are read as Int16. Values outside that range fail the conversion,
          // even though the properties are int.
          this.EinspeiseverguetungManuellCombo = XML.ToInt16(reader.ReadElementString());
          break;
        case "ep_schnell_vg_voreinstellungen_index":
          this.EinspeiseverguetungVoreinstellungenCombo = XML.ToInt16(reader.ReadElementString());
          break;
        case "ep_25jahre_index":
          this.EinspeiseverguetungNachEEGZeitraumCombo = XML.ToInt16(reader.ReadElementString());
          break;
        case "leistungsminderung_gesamt":
          this.LeistungsminderungGesamt = XML.ToDecimal(reader.ReadElementString());
          break;
        case "leistungsminderung":
          this.LeistungsminderungGesamt = XML.ToDecimal(reader.ReadElementString());
          break;
        case "inbetriebnahme_jahr":
          this.InbetriebnahmeJahr = XML.ToInt32(reader.ReadElementString());
          break;
        case "jahr_inbetriebnahme":
          this.InbetriebnahmeJahr = XML.ToInt32(reader.ReadElementString());
          break;
        case "inbetriebnahme_monat":
          this.InbetriebnahmeMonat = XML.ToInt32(reader.ReadElementString());
          break;
        case "monat_inbetriebnahme":
          this.InbetriebnahmeMonat = XML.ToInt32(reader.ReadElementString());
          break;
        case "spezifischer_jahresertrag":
          this.SpezJahresertrag = XML.ToInt32(reader.ReadElementString());
          break;
        case "nutzungsdauer":
          this.Nutzungsdauer = XML.ToInt32(reader.ReadElementString());
          break;
        case "anlagengroesse":
          this.Anlagengroesse = XML.ToDecimal(reader.ReadElementString());
          break;
        case "ep_berechnung_von":
          // The enum is stored as its integer value (see WriteXml). Numbers with no matching
          // member are still cast without a check.
          this.VerguetungBerechnenAus = (EinspeiseverguetungBerechnenAus)XML.ToInt32(reader.ReadElementString());
          break;
        case "projektbezeichnung":
          this.Projektbezeichnung = reader.ReadElementString();
          break;
        case "anlagentyp":
          // Each nested object is replaced by a new instance and then fills itself from the
          // reader.
          this.Anlagentyp = new Anlagentyp();
          this.Anlagentyp.ReadXml(reader);
          break;
        case "betreiberdaten":
          this.Betreiberdaten = new Kontakt();
          this.Betreiberdaten.ReadXml(reader);
          break;
        case "verguetung":
          // Two Read calls move past the "verguetung" start tag to the next node. The attributes
          // read below belong to that node, not to "verguetung" itself.
          reader.Read();
          reader.Read();
          if (reader.AttributeCount > 0)
          {
            int intVon = 0;
            int intBis = 0;
            // Attribute order matters. "rueckfallwert" only sees the "von" and "bis" values read
            // before it; any that come later are still 0, and the value then goes under key 1.
            while (reader.MoveToNextAttribute())
            {
              string key = reader.Name;
              if (key == null)
                continue;

              switch (key)
              {
                case "rueckfallwert":
                  // The stored value is divided by 100, e.g. rueckfallwert 12.5 becomes 0.125.
                  this.EinspeiseverguetungVoreinstellungen = XML.ToDecimal(reader.Value) / 100;
                  // When a range is known, keys run from von up to bis-1, e.g. von=1, bis=21 gives
                  // keys 1 to 20, each with the same value. Hashtable.Add throws on a key already
                  // present. That exception ends the read through the catch in ReadXml.
                  if (intVon < 0 || intBis <= 0)
                    this.Verguetungsdetail.Add(1, this.EinspeiseverguetungVoreinstellungen);
                  else
                    for (int i = intVon; i < intBis; i++)
                      this.Verguetungsdetail.Add(i, this.EinspeiseverguetungVoreinstellungen);
                  break;
                case "von":
                  intVon = XML.ToInt32(reader.Value);
                  break;
                case "bis":
                  intBis = XML.ToInt32(reader.Value);
                  break;
              }
            }
          }
          break;
        case "vg_detail_value":
          if (reader.HasAttributes)
          {
            // The table is replaced, so entries from an earlier "verguetung" element are dropped.
            this.Verguetungsdetail = new Hashtable();
            while (reader.MoveToNextAttribute())
            {
              int intItemCount;
              // The digits after "vg_detail_key" become the key, e.g. "vg_detail_key3" gives key
              // 3. Attributes whose rest is not an integer are skipped.
              if (int.TryParse(reader.Name.Replace("vg_detail_key", ""), out intItemCount))
                this.Verguetungsdetail.Add(intItemCount, XML.ToDecimal(reader.Value));
            }
          }
          break;
        default:
          // false tells ReadXml to skip this element itself.
          return false;
      }

      return true;
    }

    /// <summary>
    /// Erzeugt aus der Instanz ein XML-Element
    /// </summary>
    /// <param name="writer">XmlWriter</param>
    public void WriteXml(XmlWriter writer)
    {
      // Anlagentyp is written only when set. A reader then keeps whatever Anlagentyp it had
      // before.
      if (this.Anlagentyp != null)
      {
        writer.WriteStartElement("anlagentyp");
        this.Anlagentyp.WriteXml(writer);
        writer.WriteEndElement();
      }

      writer.WriteElementString("anlagengroesse", System.Xml.XmlConvert.ToString(this.Anlagengroesse));

      writer.WriteElementString("spezifischer_jahresertrag", System.Xml.XmlConvert.ToString(this.SpezJahresertrag));

      writer.WriteElementString("leistungsminderung_gesamt", System.Xml.XmlConvert.ToString(this.LeistungsminderungGesamt));

      writer.WriteElementString("inbetriebnahme_monat", System.Xml.XmlConvert.ToString(this.InbetriebnahmeMonat));

      writer.WriteElementString("inbetriebnahme_jahr", System.Xml.XmlConvert.ToString(this.InbetriebnahmeJahr));

      writer.WriteElementString("nutzungsdauer", System.Xml.XmlConvert.ToString(this.Nutzungsdauer));

      writer.WriteElementString("ep_schnell_vg_manuelle_eingabe",
        System.Xml.XmlConvert.ToString(this.EinspeiseverguetungManuell));

      writer.WriteElementString("ep_schnell_vg_voreinstellungen",
        System.Xml.XmlConvert.ToString(this.EinspeiseverguetungVoreinstellungen));

      writer.WriteElementString("ep_25jahre", System.Xml.XmlConvert.ToString(this.EinspeiseverguetungNachEEGZeitraum));

      writer.WriteElementString("ep_schnell_vg_manuelle_eingabe_index",
        System.Xml.XmlConvert.ToString(this.EinspeiseverguetungManuellCombo));

      writer.WriteElementString("ep_schnell_vg_voreinstellungen_index",
        System.Xml.XmlConvert.ToString(this.EinspeiseverguetungVoreinstellungenCombo));

      writer.WriteElementString("ep_25jahre_index",
        System.Xml.XmlConvert.ToString(this.EinspeiseverguetungNachEEGZeitraumCombo));

      writer.WriteElementString("projektbezeichnung", this.Projektbezeichnung);

      // The enum is written as its number, which ReadXmlSelect casts back.
      writer.WriteElementString("ep_berechnung_von", ((int)this.VerguetungBerechnenAus).ToString());

      try
      {
        var withBlock = this;

        if (withBlock.Verguetungsdetail != null && withBlock.Verguetungsdetail.Count > 0)
        {
          writer.WriteStartElement("vg_detail_value");

          // Each key is written with its own number, e.g. key 3 gives "vg_detail_key3". Each value
          // is converted to decimal, so a whole number (e.g. 0 from the tariff steps) is written
          // too. Exceptions here are printed to the console and then passed on to the caller.
          foreach (DictionaryEntry entry in withBlock.Verguetungsdetail)
          {
            writer.WriteAttributeString("vg_detail_key" + entry.Key,
                System.Xml.XmlConvert.ToString(Convert.ToDecimal(entry.Value)));
          }

          writer.WriteEndElement();
        }
      }
      catch (Exception ex)
      {
        Console.WriteLine(ex.Message + " : " + ex.StackTrace);
        throw;
      }

      // Betreiberdaten is written only when not null.
      if (this.Betreiberdaten != null)
      {
        writer.WriteStartElement("betreiberdaten");
        this.Betreiberdaten.WriteXml(writer);
        writer.WriteEndElement();
      }
    }
    #endregion


    #region Anlagentyp
    /// <summary>
    /// Liefert oder setzt den Anlagentyp
    /// </summary>
    public Anlagentyp Anlagentyp
    {
      get { return this.m_Anlagentyp; }
      set { this.m_Anlagentyp = value; }
    }
    #endregion

    #region Anlagengroesse
    /// <summary>
    /// Liefert oder setzt die Anlagengröße
    /// </summary>
    public decimal Anlagengroesse
    {
      get { return this.m_Anlagengroesse; }
      set { this.m_Anlagengroesse = value; }
    }
    #endregion

    #region SpezJahresertrag
    /// <summary>
    /// Liefert oder setzt den Ausbeutefaktor (Spezifischer Ertrag / Jahresertrag)
    /// </summary>
    public int SpezJahresertrag
    {
      get { return this.m_SpezJahresertrag; }
      set { this.m_SpezJahresertrag = value; }
    }
    #endregion

    #region LeistungsminderungGesamt
    /// <summary>
    /// Liefert oder setzt die Leistungsminderungen auf die Anlagenleistung durch technische und kaufmännische Ursachen
    /// </summary>
    public decimal LeistungsminderungGesamt
    {
      get { return this.m_LeistungsminderungGesamt; }
      set { this.m_LeistungsminderungGesamt = value; }
    }
    #endregion

    #region InbetriebnahmeMonat
    /// <summary>
    /// Liefert oder setzt den Inbetriebnahme-Monat für eine Berechnung
    /// </summary>
    public int InbetriebnahmeMonat
    {
      get { return this.m_InbetriebnahmeMonat; }
      set { this.m_InbetriebnahmeMonat = value; }
    }
    #endregion

    #region InbetriebnahmeJahr
    /// <summary>
    /// Liefert oder setzt das Inbetriebnahme-Jahr für eine Berechnung
    /// </summary>
    public int InbetriebnahmeJahr
    {
      get { return this.m_InbetriebnahmeJahr; }
      set { this.m_InbetriebnahmeJahr = value; }
    }
    #endregion

    #region Nutzungsdauer
    /// <summary>
    /// Liefert oder setzt die Nutzungsdauer. Nach EEG: 20 Jahre
    /// </summary>
    public int Nutzungsdauer
    {
      get { return this.m_Nutzungsdauer; }
      set { this.m_Nutzungsdauer = value; }
    }
    #endregion

    #region EinspeiseverguetungManuell
    /// <summary>
    /// Liefert oder setzt die manuell eingegebene Einspeisevergütung. Entweder eingegebene Vergütung oder Voreinstellungen.
    /// </summary>
    public decimal EinspeiseverguetungManuell
    {
      get { return this.m_EinspeiseverguetungManuell; }
      set { this.m_EinspeiseverguetungManuell = value; }
    }
    #endregion

    #region EinspeiseverguetungVoreinstellungen
    /// <summary>
    /// Liefert oder setzt die Einspeisevergütung nach Voreinstellungen
    /// </summary>
    public decimal EinspeiseverguetungVoreinstellungen
    {
      get { return this.m_EinspeiseverguetungVoreinstellungen; }
      set { this.m_EinspeiseverguetungVoreinstellungen = value; }
    }
    #endregion

    #region EinspeiseverguetungNachEEGZeitraum
    /// <summary>
    /// Liefert oder setzt die Einspeisevergütung für den Rest der Einspeisejahre nach Ende der EEG-Garantiezeit (technisch 25 Jahre)
    /// </summary>
    public decimal EinspeiseverguetungNachEEGZeitraum
    {
      get { return this.m_EinspeiseverguetungNachEEGZeitraum; }
      set { this.m_EinspeiseverguetungNachEEGZeitraum = value; }
    }
    #endregion

    #region Projektbezeichnung
    /// <summary>
    /// Liefert oder setzt die Bezeichnung des Projektes 
    /// </summary>
    public string Projektbezeichnung
    {
      get { return this.m_Projektbezeichnung; }
      set { this.m_Projektbezeichnung = value; }
    }
    #endregion

    #region VerguetungBerechnenAus
    /// <summary>
    /// Liefert oder setzt den Parameter, welcher die Berechnungsgrundlage angibt
    /// Die manuelle Eingabe oder die voreingestellten Schnelllisten.
    /// </summary>
    public EinspeiseverguetungBerechnenAus VerguetungBerechnenAus
    {
      get { return this.m_VerguetungBerechnenAus; }
      set { this.m_VerguetungBerechnenAus = value; }
    }
    #endregion

    #region Betreiberdaten
    /// <summary>
    /// Liefert oder setzt die Kontaktdaten des Anwenders
    /// </summary>
    public Kontakt Betreiberdaten
    {
      get { return this.m_Betreiberdaten; }
      set { this.m_Betreiberdaten = value; }
    }
    #endregion

    #region EinspeiseverguetungManuellCombo
    /// <summary>
    /// Liefert oder setzt den manuellen Combo-Index der Vergütung
    /// </summary>
    public int EinspeiseverguetungManuellCombo
    {
      get { return this.m_EinspeiseverguetungManuellCombo; }
      set { this.m_EinspeiseverguetungManuellCombo = value; }
    }
    #endregion

    #region EinspeiseverguetungVoreinstellungenCombo
    /// <summary>
    /// Liefert oder setzt den benutzerdefinierten Combo-Index der Vergütung 
    /// </summary>
    public int EinspeiseverguetungVoreinstellungenCombo
    {
      get { return this.m_EinspeiseverguetungVoreinstellungenCombo; }
      set { this.m_EinspeiseverguetungVoreinstellungenCombo = value; }
    }
    #endregion

    #region EinspeiseverguetungNachEEGZeitraumCombo
    /// <summary>
    /// Liefert oder setzt den Combo-Index nach der EEG (25 Jahre)
    /// </summary>
    public int EinspeiseverguetungNachEEGZeitraumCombo
    {
      get { return this.m_EinspeiseverguetungNachEEGZeitraumCombo; }
      set { this.m_EinspeiseverguetungNachEEGZeitraumCombo = value; }
    }
    #endregion

    #region Verguetungsdetail
    /// <summary>
    /// Liefert oder setzt die Hashtable des Vergütungsdetails
    /// </summary>
    public Hashtable Verguetungsdetail
    {
      get { return this.m_VerguetungsDetail; }
      set { this.m_VerguetungsDetail = value; }
    }
    #endregion

    #region Vergleich

    /// <summary>
    /// Vergleicht zwei Projektdaten.
    /// </summary>
    /// <param name="p_obj">Objekt</param>
    /// <returns>
    /// True wenn beide Objekte gleich sind.
    /// </returns>
    public bool Equals(Projektdaten p_obj)
    {
      return Equals(this, p_obj);
    }

    /// <summary>
    /// Vergleicht zwei Projektdaten.
    /// </summary>
    /// <param name="p_objA">Objekt A</param>
    /// <param name="p_objB">Objekt B</param>
    /// <returns>
    /// True wenn beide Objekte gleich sind.
    /// </returns>
    public static bool Equals(Projektdaten p_objA, Projektdaten p_objB)
    {
      // Both sides are cast to object so the null tests do not call the overloaded == of this
      // class, which would recurse back into Equals. Two nulls count as equal.
      if ((object)p_objA == null && (object)p_objB == null)
        return true;

      // Exactly one null means unequal.
      if ((object)p_objA == null || (object)p_objB == null)
        return false;

      // Anlagentyp and Betreiberdaten are compared with whatever != their own types provide. The
      // three combo indexes and Verguetungsdetail take no part in equality.
      if ((p_objA.Anlagentyp) != (p_objB.Anlagentyp))
        return false;

      var withBlock = p_objA;

      // Check if the values are all the same.
      if ((withBlock.Anlagengroesse != p_objB.Anlagengroesse))
        return false;
      if ((withBlock.SpezJahresertrag != p_objB.SpezJahresertrag))
        return false;
      if ((withBlock.EinspeiseverguetungManuell != p_objB.EinspeiseverguetungManuell))
        return false;
      if ((withBlock.EinspeiseverguetungVoreinstellungen != p_objB.EinspeiseverguetungVoreinstellungen))
        return false;
      if ((withBlock.EinspeiseverguetungNachEEGZeitraum != p_objB.EinspeiseverguetungNachEEGZeitraum))
        return false;
      if ((withBlock.LeistungsminderungGesamt != p_objB.LeistungsminderungGesamt))
        return false;
      if ((withBlock.InbetriebnahmeMonat != p_objB.InbetriebnahmeMonat))
        return false;
      if ((withBlock.InbetriebnahmeJahr != p_objB.InbetriebnahmeJahr))
        return false;
      if ((withBlock.Nutzungsdauer != p_objB.Nutzungsdauer))
        return false;
      if ((withBlock.Projektbezeichnung != p_objB.Projektbezeichnung))
        return false;
      if ((withBlock.VerguetungBerechnenAus != p_objB.VerguetungBerechnenAus))
        return false;
      if ((withBlock.Betreiberdaten != p_objB.Betreiberdaten))
        return false;

      return true;
    }
    #endregion

    #region Kopie
    /// <summary>
    /// Erzeugt eine Kopie von sich selbst zurück
    /// </summary>
    public object Copy()
    {
      // The copy is returned as object and has to be cast back by the caller. Its content follows
      // the copy constructor.
      return new Projektdaten(this);
    }
    #endregion

    #region Wechsel an den Operatoren
    /// <summary>
    /// Überprüft ob zwei Werte gleich sind.
    /// </summary>
    /// <param name="p_objA">Objekt A</param>
    /// <param name="p_objB">Objekt B</param>
    /// <returns>
    /// True wenn die Werte gleich sind, ansonsten false.
    /// </returns>
    public static bool operator ==(Projektdaten p_objA, Projektdaten p_objB)
    {
      // Both operators go through the static Equals, so null on either side is handled without a
      // NullReferenceException.
      return Equals(p_objA, p_objB);
    }

    /// <summary>
    /// Überprüft ob zwei Werte ungleich sind.
    /// </summary>
    /// <param name="p_objA">Objekt A</param>
    /// <param name="p_objB">Objekt B</param>
    /// <returns>
    /// True wenn die Werte ungleich sind, ansonsten false.
    /// </returns>
    public static bool operator !=(Projektdaten p_objA, Projektdaten p_objB)
    {
      return !Equals(p_objA, p_objB);
    }

    /// <summary>
    /// Vergleicht zwei Projektdaten.
    /// </summary>
    /// <param name="obj">Objekt</param>
    /// <returns>
    /// True wenn beide Objekte gleich sind.
    /// </returns>
    public override bool Equals(object obj)
    {
      // A non-Projektdaten argument turns into null through "as". Since this is never null here,
      // the result is false.
      return Equals(this, obj as Projektdaten);
    }

    public override int GetHashCode()
    {
      // The hash uses value fields compared in Equals, so equal objects give equal hashes.
      unchecked
      {
        int hash = 17;
        hash = hash * 31 + this.Anlagengroesse.GetHashCode();
        hash = hash * 31 + this.SpezJahresertrag.GetHashCode();
        hash = hash * 31 + this.EinspeiseverguetungManuell.GetHashCode();
        hash = hash * 31 + this.EinspeiseverguetungVoreinstellungen.GetHashCode();
        hash = hash * 31 + this.EinspeiseverguetungNachEEGZeitraum.GetHashCode();
        hash = hash * 31 + this.LeistungsminderungGesamt.GetHashCode();
        hash = hash * 31 + this.InbetriebnahmeMonat.GetHashCode();
        hash = hash * 31 + this.InbetriebnahmeJahr.GetHashCode();
        hash = hash * 31 + this.Nutzungsdauer.GetHashCode();
        hash = hash * 31 + (this.Projektbezeichnung == null ? 0 : this.Projektbezeichnung.GetHashCode());
        hash = hash * 31 + ((int)this.VerguetungBerechnenAus).GetHashCode();
        return hash;
      }
    }

    public override string ToString()
    {
      return base.ToString();
    }
    #endregion

  }
}
