/*
 * Kredit represents a loan by its payout amount, its loan conditions, a year and an index into the
 * conditions' variant list. ReadXml walks the child elements of the loan's element and passes each
 * one to ReadXmlSelect, which uses the _KREDITPROPERTY name table to pick the property to fill.
 * WriteXml emits the same element names, so written output reads back into the same properties.
 * The remaining members compare loans field by field and convert between payout amount, financing
 * percentage and gross loan sum.
 */
using System;
using System.Collections.Generic;
using System.Xml;

using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
  public partial class Kredit
  {
    private decimal m_Auszahlungsbetrag;
    private Kreditkondition m_KreditKonditionen;
    private int m_Jahr;
    /// <summary>
    /// Zero-based index into KreditKonditionen.VariantenListe, serialized under the element name
    /// KreditTypKey.
    /// </summary>
    private int m_Variante;

    /// <summary>
    /// Maps child element names to the case numbers in ReadXmlSelect; a name not listed yields -1
    /// there and falls to the default branch.
    /// </summary>
    private static readonly Dictionary<string, int> _KREDITPROPERTY = new Dictionary<string, int>()
    {
      { "Auszahlunsbetrag", 3 },
      { "Kredit", 4 },
      { "Jahr", 5 },
      { "KreditTypKey", 6 }
    };

    #region "Konstruktor"

    public Kredit()
    {
    }

    public Kredit(Kredit p_Kredit)
    {
      if (p_Kredit != null)
      {
        // The cast does not clone, so the copy and the source share one Kreditkondition instance.
        this.KreditKonditionen = (Kreditkondition)p_Kredit.KreditKonditionen;
        this.Jahr = p_Kredit.Jahr;
        this.Auszahlunsbetrag = p_Kredit.Auszahlunsbetrag;
        this.Variante = p_Kredit.Variante;
      }

    }

    public Kredit(decimal p_Betrag, Kreditkondition p_KreditKonditionen, int p_Jahr, int p_Variante)
    {
      this.KreditKonditionen = p_KreditKonditionen;
      this.Auszahlunsbetrag = p_Betrag;
      this.Jahr = p_Jahr;
      this.Variante = p_Variante;
    }

    #endregion

    #region "Public Functions"

    public void ReadXml(XmlReader reader)
    {
      try
      {
        // An empty element has no children and no separate end tag, so it is consumed whole and
        // the properties keep their current values.
        if (reader.IsEmptyElement)
        {
          reader.ReadElementString();
          return;
        }

        // The start element's name is kept so the loop stops only at the matching end tag, not at
        // an end tag of a nested element.
        string EndElement = reader.LocalName;
        reader.ReadStartElement(EndElement);

        while (!(reader.LocalName == EndElement && reader.NodeType == XmlNodeType.EndElement))
        {
          if (reader.NodeType != XmlNodeType.Element)
          {
            // Non-element nodes such as whitespace or comments are stepped over; if the reader
            // runs out of input, the method returns without reading the end tag.
            if (!reader.Read())
              return;
            continue;
          }

          // Unknown elements are skipped with their whole subtree so the loop keeps moving
          // forward.
          if (!this.ReadXmlSelect(reader))
            reader.Skip();
        }
        reader.ReadEndElement();
      }
      catch (Exception ex)
      {
        throw;
      }
    }

    public bool ReadXmlSelect(XmlReader reader)
    {
      int i;

      // Returning false tells ReadXml to skip the element.
      switch (_KREDITPROPERTY.TryGetValue(reader.LocalName, out i) ? i : -1)
      {
        case 3: this.Auszahlunsbetrag = XML.ToDecimal(reader.ReadElementString());
          break;
        // A fresh Kreditkondition reads its own content, with the reader positioned on the Kredit
        // element.
        case 4: this.KreditKonditionen = new Kreditkondition() { }; this.KreditKonditionen.ReadXml(reader); 
          break;
        case 5: this.Jahr = XML.ToInt32(reader.ReadElementString()); 
          break;
        case 6: this.Variante = XML.ToInt32(reader.ReadElementString());
          break;
        default: return false;
      }

      return true;
    }

    /// <summary>
    /// Only child elements are written; the caller writes the enclosing element. If
    /// KreditKonditionen is null, no Kredit element is written, and reading that output leaves the
    /// conditions unchanged.
    /// </summary>
    public void WriteXml(XmlWriter writer)
    {
      writer.WriteElementString("Auszahlunsbetrag", XmlConvert.ToString(this.Auszahlunsbetrag));

      if (this.KreditKonditionen != null)
      {
        writer.WriteStartElement("Kredit");
        this.KreditKonditionen.WriteXml(writer);
        writer.WriteEndElement();
      }

      writer.WriteElementString("Jahr", XmlConvert.ToString(this.Jahr));
      writer.WriteElementString("KreditTypKey", XmlConvert.ToString(this.Variante));

    }


    public bool Equals(Kredit p_obj)
    {
      return Kredit.Equals(this, p_obj);
    }
    public static bool Equals(Kredit p_objA, Kredit p_objB)
    {
      if ((object)p_objA == null && (object)p_objB == null)
        return true;
      if ((object)p_objA == null)
        return false;
      if ((object)p_objB == null)
        return false;
      if (p_objA.Auszahlunsbetrag != p_objB.Auszahlunsbetrag)
        return false;
      // Conditions are compared with the Kreditkondition != operator.
      if (p_objA.KreditKonditionen != p_objB.KreditKonditionen)
        return false;
      if (p_objA.Jahr != p_objB.Jahr)
        return false;

      if (p_objA.Variante != p_objB.Variante)
        return false;

      return true;

    }
    public object Copy()
    {
      return new Kredit(this);
    }

    public static bool operator ==(Kredit p_objA, Kredit p_objB)
    {
      return Kredit.Equals(p_objA, p_objB);
    }
    public static bool operator !=(Kredit p_objA, Kredit p_objB)
    {
      return !Kredit.Equals(p_objA, p_objB);
    }

    public override bool Equals(object obj)
    {
      return base.Equals(obj);
    }
    public override int GetHashCode()
    {
      return base.GetHashCode();
    }
    public override string ToString()
    {
      return base.ToString();
    }

    #endregion

    #region "Properties"

    public decimal Auszahlunsbetrag
    {
      get { return m_Auszahlungsbetrag; }
      set { m_Auszahlungsbetrag = value; }
    }

    public Kreditkondition KreditKonditionen
    {
      get { return m_KreditKonditionen; }
      set { m_KreditKonditionen = value; }
    }

    public int Jahr
    {
      get { return m_Jahr; }
      set { m_Jahr = value; }
    }


    public int Variante
    {
      get { return m_Variante; }
      set { m_Variante = value; }
    }


    #endregion

    #region "Functions"

    /// <summary>
    /// Gibt die derzeitig gewählte Kreditvariante zurück
    /// </summary>
    /// <returns>Gewählte Kreditvariante</returns>
    public Variante GetVariante()
    {
      // Count >= Variante + 1 keeps the index within the list, e.g. with Count 3, Variante 2
      // passes and returns the last entry; otherwise null is returned.
      if (this.KreditKonditionen != null)
        if (this.KreditKonditionen.VariantenListe != null)
          if (this.KreditKonditionen.VariantenListe.Count >= this.Variante + 1)
            return this.KreditKonditionen.VariantenListe[this.Variante];
      return null;
    }

    /// <summary>
    /// Berechnet den prozentualen Anteil der Finanzierung
    /// </summary>
    /// <param name="p_Investitionssumme">Betrachtete Gesamtinvestitionssumme</param>
    /// <returns>Prozentualer Anteil der Finanzierung</returns>
    public decimal GetFinanzierungsanteil(decimal p_Investitionssumme)
    {
      // A zero or negative investment sum returns 0 instead of dividing. Example: payout 50000 of
      // investment 200000 gives 50000 / 200000 * 100 = 25.
      if (p_Investitionssumme > 0)
      {
        return this.Auszahlunsbetrag / p_Investitionssumme * 100;
      }
      else
      {
        return 0;
      }
    }

    /// <summary>
    /// Berechnet die Darlehnsauszahlungssumme anhand der Gesamtinvestitionssumme und des Finanzierungs-Prozentsatzes
    /// </summary>
    /// <param name="p_Investitionssumme">Gesamtinvestitionssumme</param>
    /// <param name="p_Finanzierungsanteil">Finanzierungsanteil</param>
    public void SetBetragPerProzent(decimal p_Investitionssumme, decimal p_Finanzierungsanteil)
    {
      // Inverse of GetFinanzierungsanteil: investment 200000 at 25 percent gives 200000 / 100 * 25
      // = 50000.
      this.Auszahlunsbetrag = (p_Investitionssumme / 100) * p_Finanzierungsanteil;
    }

    public decimal GetKreditsumme()
    {
      // Needs KreditKonditionen to be set. It grosses the payout up by the payout rate, e.g.
      // payout 47500 at rate 95 gives 47500 / 95 * 100 = 50000.
      return (((this.Auszahlunsbetrag) / this.KreditKonditionen.Auszahlungskurs) * 100);
    }

    #endregion



  }
}
