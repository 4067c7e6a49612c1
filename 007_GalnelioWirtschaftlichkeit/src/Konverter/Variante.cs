/*
 * Holds one named financing variant with a term, start-up years, a fixed-interest period and a
 * nominal rate, and moves it to and from XML one element at a time. ReadXml consumes the wrapping
 * element and passes each child to ReadXmlSelect, which knows seven element names. WriteXml writes
 * those same seven children and leaves the wrapping element to the caller. Equality, the == and !=
 * operators and the hash code all rest on the same five values, so Auszahlung and Darlehenssumme
 * never affect them.
 */
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
  /// <summary>
  /// Klasse fuer mögliche Varianten.
  /// </summary>
  public partial class Variante
  {
    #region Variablendeklarationen
    private string m_Name;
    private int m_Laufzeit;
    private int m_Anlaufjahre;
    private int m_Zinsbindungsfrist;
    private decimal m_Nominalzins;
    #endregion
    #region Konstruktoren und Destruktoren

    public Variante()
    {
      // Dieser Aufruf steht für den Designer erforderlich.
      InitializeComponent();
    }

    /// <summary>
    /// Copies all seven values, including Auszahlung and Darlehenssumme, which equality ignores. A
    /// null argument fails with a NullReferenceException.
    /// </summary>
    public Variante(Variante p_Variante)
    {
      // Dieser Aufruf steht für den Designer erforderlich.
      InitializeComponent();

      this.Name = p_Variante.Name;
      this.Zinsbindungsfrist = p_Variante.Zinsbindungsfrist;
      this.Nominalzins = p_Variante.Nominalzins;
      this.Laufzeit = p_Variante.Laufzeit;
      this.Anlaufjahre = p_Variante.Anlaufjahre;
      this.Auszahlung = p_Variante.Auszahlung;
      this.Darlehenssumme = p_Variante.Darlehenssumme;
    }

    /// <summary>
    /// Sets only the five values that decide equality and does not touch Auszahlung or
    /// Darlehenssumme.
    /// </summary>
    public Variante(string p_Name, int p_Laufzeit, int p_Anlaufjahre, int p_Zinsbindungsfrist, decimal p_Nominalzins)
    {
      // Dieser Aufruf steht für den Designer erforderlich.
      InitializeComponent();

      this.Name = p_Name;
      this.Laufzeit = p_Laufzeit;
      this.Anlaufjahre = p_Anlaufjahre;
      this.Zinsbindungsfrist = p_Zinsbindungsfrist;
      this.Nominalzins = p_Nominalzins;
    }

    #endregion
    #region XML Serialisierung

    /// <summary>
    /// Expects the reader on the wrapping element, whatever its name, and finds the matching end
    /// tag by comparing local names.
    /// </summary>
    public void ReadXml(XmlReader reader)
    {
      // An exception while reading restores the previous values and is passed on to the caller.
      Variante vorher = (Variante)this.MemberwiseClone();
      try
      {
        string localname;
        // An empty wrapper such as <Variante/> is consumed and all values stay as they were.
        if (reader.IsEmptyElement)
        {
          // Leere Element ohne weitere Informationen
          reader.ReadElementString();
          return;
        }
        localname = reader.LocalName;
        reader.ReadStartElement(localname);
        while (!((reader.LocalName == localname) & (reader.NodeType == System.Xml.XmlNodeType.EndElement)))
        {
          // Text, whitespace and comments between children are stepped over. If the input ends
          // before the end tag, the method returns without ReadEndElement and keeps the values
          // read so far.
          if (reader.NodeType != System.Xml.XmlNodeType.Element)
          {
            if (!reader.Read()) return;
            continue;
          }
          // A recognised child has already been read past by ReadXmlSelect, so only unrecognised
          // ones need skipping here.
          if (!(this.ReadXmlSelect(reader)))
          {
            // Unknown child elements, including any nested elements, are skipped so newer or
            // foreign input still loads.
            reader.Skip();
          }
        }
        reader.ReadEndElement();
      }
      catch (Exception)
      {
        this.Name = vorher.Name;
        this.Laufzeit = vorher.Laufzeit;
        this.Anlaufjahre = vorher.Anlaufjahre;
        this.Zinsbindungsfrist = vorher.Zinsbindungsfrist;
        this.Nominalzins = vorher.Nominalzins;
        this.Auszahlung = vorher.Auszahlung;
        this.Darlehenssumme = vorher.Darlehenssumme;
        throw;
      }
    }
    /// <summary>
    /// Returns false without moving the reader when the name is unknown, so the caller must skip
    /// that element itself. A repeated element simply overwrites the earlier value.
    /// </summary>
    public bool ReadXmlSelect(System.Xml.XmlReader reader)
    {
      string localname;
      localname = (string)reader.LocalName;
      switch (localname)
      {
        case "Name":
          this.Name = (string)reader.ReadElementString();
          break;
        case "Laufzeit":
          this.Laufzeit = Helper.XML.ToInt32(reader.ReadElementString());
          break;
        case "Anlaufjahre":
          this.Anlaufjahre = Helper.XML.ToInt32(reader.ReadElementString());
          break;
        case "Zinsbindungsfrist":
          this.Zinsbindungsfrist = Helper.XML.ToInt32(reader.ReadElementString());
          break;
        case "Nominalzins":
          this.Nominalzins = Helper.XML.ToDecimal(reader.ReadElementString());
          break;
        case "Auszahlung":
          this.Auszahlung = Helper.XML.ToDecimal(reader.ReadElementString());
          break;
        case "Darlehenssumme":
          this.Darlehenssumme = Helper.XML.ToDecimal(reader.ReadElementString());
          break;
        default:
          return false;
      }
      return true;
    }
    /// <summary>
    /// XmlConvert formats numbers independently of culture, so a rate of 3.5 is written as 3.5 and
    /// never as 3,5.
    /// </summary>
    public void WriteXml(XmlWriter writer)
    {
      writer.WriteElementString("Name", this.Name);
      writer.WriteElementString("Laufzeit", XmlConvert.ToString(Laufzeit));
      writer.WriteElementString("Anlaufjahre", XmlConvert.ToString(Anlaufjahre));
      writer.WriteElementString("Zinsbindungsfrist", XmlConvert.ToString(Zinsbindungsfrist));
      writer.WriteElementString("Nominalzins", XmlConvert.ToString(Nominalzins));
      writer.WriteElementString("Auszahlung", XmlConvert.ToString(Auszahlung));
      writer.WriteElementString("Darlehenssumme", XmlConvert.ToString(Darlehenssumme));
    }
    #endregion
    #region Equals
    public bool Equals(Variante p_obj)
    {
      return Variante.Equals(this, p_obj);
    }

    /// <summary>
    /// Two nulls count as equal and a single null as unequal. Names are compared ordinally and
    /// case-sensitively, and two variants that differ only in Darlehenssumme are equal.
    /// </summary>
    public static bool Equals(Variante p_objA, Variante p_objB)
    {

      //
      // Kontrolle auf referenzielle Gleichheit
      //
      if ((object)p_objA == (object)p_objB) return true;

      //
      // Kontrolle, ob übereinstimmende Objekte vorliegen
      if (((object)p_objA == null) || ((object)p_objB == null)) return false;

      if (p_objA.Name != p_objB.Name) return false;
      if (p_objA.Laufzeit != p_objB.Laufzeit) return false;
      if (p_objA.Anlaufjahre != p_objB.Anlaufjahre) return false;
      if (p_objA.Zinsbindungsfrist != p_objB.Zinsbindungsfrist) return false;
      if (p_objA.Nominalzins != p_objB.Nominalzins) return false;

      return true;
    }
    #endregion
    #region Object

    public object Copy()
    {
      return new Variante(this);
    }

    #region == and <>

    /// <summary>
    /// Both operators go through the static Equals, so comparing against null raises no exception.
    /// </summary>
    public static bool operator ==(Variante p_objA, Variante p_objB)
    {
      return Variante.Equals(p_objA, p_objB);
    }

    public static bool operator !=(Variante p_objA, Variante p_objB)
    {
      return !Variante.Equals(p_objA, p_objB);
    }

    #endregion

    /// <summary>
    /// Returns Name unchanged, so a variant without a name yields null.
    /// </summary>
    public override string ToString()
    {
      return this.Name;
    }
    /// <summary>
    /// Any argument that is not a Variante, including null, gives false.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj == null || !(obj is Variante)) return false;
      return this.Equals(obj as Variante);
    }
    /// <summary>
    /// Uses the same five values as Equals so that equal variants hash alike. XOR lets equal
    /// integers cancel: Laufzeit 10 and Anlaufjahre 10 give 10 ^ 10 = 0.
    /// </summary>
    public override int GetHashCode()
    {
      return (this.Name == null ? 0 : this.Name.GetHashCode()) ^ this.Laufzeit ^ this.Anlaufjahre ^ this.Zinsbindungsfrist ^ this.Nominalzins.GetHashCode();
    }
    #endregion
    #region Eigenschaften
    public string Name
    {
      get { return m_Name; }
      set { m_Name = value; }
    }

    public int Laufzeit
    {
      get { return m_Laufzeit; }
      set { m_Laufzeit = value; }
    }

    public int Anlaufjahre
    {
      get { return m_Anlaufjahre; }
      set { m_Anlaufjahre = value; }
    }

    public int Zinsbindungsfrist
    {
      get { return m_Zinsbindungsfrist; }
      set { m_Zinsbindungsfrist = value; }
    }

    public decimal Nominalzins
    {
      get { return m_Nominalzins; }
      set { m_Nominalzins = value; }
    }
    #endregion
  }
}
