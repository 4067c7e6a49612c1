namespace Galnelio.Wirtschaftlichkeit.Konverter
{
  using System;
  using System.Collections.Generic;
  using System.Xml;
  using System.Xml.Serialization;

  /// <summary>
  /// Finanzierungsdaten einer Investition.
  /// </summary>
  public partial class Finanzierung
  {
    private const string XmlElementInvestitionskostenInhalt = "InvestitionskostenInhalt";
    private const string XmlElementKreditEintrag = "KreditEintrag";
    private const string XmlElementKalkulationszinsfussAlt = "KalkulationszinsfussAlt";

    private Investitionskosten m_Investitionssumme;
    private Steuer m_Steuern;
    private decimal m_Kalkulationszinsfuss;
    private bool m_UmsatzsteuerZzglBeruecksichtigen;
    private decimal m_UmsatzsteuerZzgl_Prozent;
    private decimal m_Habenzinsfuss;
    private List<Kredit> m_KreditListe;

    #region Standard_ConstructorRegion

    /// <summary>
    /// Initializes a new instance of the <see cref="Finanzierung"/> class.
    /// </summary>
    public Finanzierung()
    {
      this.Investitionskosten = new Investitionskosten();
      this.Steuer = new Steuer();
      this.Kalkulationszinsfuss = new decimal();
      this.Habenzinsfuss = new decimal();
      // KreditListe starts as null, not as an empty list. Code that reads it must check for null.
      KreditListe = null;
      UmsatzsteuerZzglBeruecksichtigen = false;
      UmsatzsteuerZzgl_Prozent = new decimal();
    }

    /// <summary>
    /// Erstellt neues Object basierend auf der übergebenen Instanz.
    /// </summary>
    /// <param name="p_Finanzierung">Finanzierung, das kopiert werden soll.</param>
    public Finanzierung(Finanzierung p_Finanzierung)
    {
      this.Investitionskosten = new Investitionskosten(p_Finanzierung.Investitionskosten);
      this.Steuer = new Steuer(p_Finanzierung.Steuer);
      this.Kalkulationszinsfuss = p_Finanzierung.Kalkulationszinsfuss;
      this.Habenzinsfuss = p_Finanzierung.Habenzinsfuss;

      if (p_Finanzierung.KreditListe != null)
      {
        KreditListe = new List<Kredit>(p_Finanzierung.KreditListe);
      }

      UmsatzsteuerZzglBeruecksichtigen = p_Finanzierung.UmsatzsteuerZzglBeruecksichtigen;
      UmsatzsteuerZzgl_Prozent = p_Finanzierung.UmsatzsteuerZzgl_Prozent;
    }

    /// <summary>
    /// Erstellt neues Object basierend auf der übergebenen Instanz.
    /// </summary>
    /// <param name="p_Investitionskosten">Investitionskosten für ...</param>
    /// <param name="p_Umsatzsteuersatz">Umsatzsteuersatz in Prozent.</param>
    /// <param name="p_Kalkulationszinsfuss">Kalkulationszinsfuß in Prozent.</param>
    /// <param name="p_Habenzinsfuss">Habenzinsfuß in Prozent.</param>
    /// <param name="p_KreditListe">Liste der Kredite.</param>
    public Finanzierung(
      Investitionskosten p_Investitionskosten,
      Steuer p_Umsatzsteuersatz,
      decimal p_Kalkulationszinsfuss,
      decimal p_Habenzinsfuss,
      List<Kredit> p_KreditListe,
      bool p_UmsatzsteuerZzglBeruecksichtigen,
      decimal p_UmsatzsteuerZzgl_Prozent)
    {
      // Takes over the passed objects and the list as they are, so later changes made through the
      // caller's references also show up here.
      this.Investitionskosten = p_Investitionskosten;
      this.Steuer = p_Umsatzsteuersatz;
      this.Kalkulationszinsfuss = p_Kalkulationszinsfuss;
      this.Habenzinsfuss = p_Habenzinsfuss;
      this.KreditListe = p_KreditListe;
      this.UmsatzsteuerZzglBeruecksichtigen = p_UmsatzsteuerZzglBeruecksichtigen;
      this.UmsatzsteuerZzgl_Prozent = p_UmsatzsteuerZzgl_Prozent;
    }

    #endregion Standard_ConstructorRegion

    #region IXmlSerializable_ImplementationRegion
    /// <summary>
    /// Lies Objekt aus XML.
    /// </summary>
    /// <param name="reader">XML-Quelle</param>
    public void ReadXml(XmlReader reader)
    {
      try
      {
        // A self-closing element carries no data, so it is only consumed and every field keeps its
        // current value.
        if (reader.IsEmptyElement)
        {
          reader.ReadElementString();
        }
        else
        {
          string startElementName = reader.LocalName;
          reader.ReadStartElement(startElementName);
          // The loop runs until it reaches the end tag whose local name matches the start element
          // just consumed, so nested child elements with other names do not stop it early.
          while (!(reader.LocalName == startElementName && reader.NodeType == XmlNodeType.EndElement))
          {
            if (reader.NodeType == XmlNodeType.Element)
            {
              // Elements that ReadXmlSelect does not recognise are skipped whole with
              // ReadInnerXml, which also moves the reader past them, so unknown content from other
              // formats does not stall the loop.
              if (!ReadXmlSelect(reader))
              {
                reader.ReadInnerXml();
              }
            }
            else if (!reader.Read())
            {
              return;
            }
          }

          reader.ReadEndElement();
        }
      }
      catch (Exception)
      {
        return;
      }
    }

    /// <summary>
    /// Reads one child element at the reader's current position and returns true if it was
    /// recognised, false if it was left unread. This is public so that a containing reader can hand
    /// elements to it.
    /// </summary>
    public bool ReadXmlSelect(XmlReader reader)
    {
      switch (reader.LocalName)
      {
        // This case lets the Investitionskosten content appear without its own wrapper element. A
        // fresh object reads just this one element, so any value read earlier is replaced.
        case XmlElementInvestitionskostenInhalt:
          {
            this.Investitionskosten = new Investitionskosten();
            this.Investitionskosten.ReadXmlSelect(reader);
            break;
          }

        case "Investitionskosten":
          {
            this.Investitionskosten = new Investitionskosten();
            this.Investitionskosten.ReadXml(reader);
            break;
          }

        case "Umsatzsteuersatz":
          {
            this.Steuer = new Steuer();
            this.Steuer.ReadXml(reader);
            break;
          }

        // Files may hold the interest rate under either element name. Both are read into the same
        // property, and the last one read wins.
        case XmlElementKalkulationszinsfussAlt:
        case "Kalkulationszinsfuss":
          {
            Kalkulationszinsfuss = Galnelio.Wirtschaftlichkeit.Helper.XML.ToDecimal(reader.ReadElementString());
            break;
          }

        case "Habenzinsfuss":
          {
            Habenzinsfuss = Galnelio.Wirtschaftlichkeit.Helper.XML.ToDecimal(reader.ReadElementString());
            break;
          }

        // Each loan is written as its own "KreditListe" element, so every occurrence adds one loan
        // rather than replacing the list. The list is created on the first loan only, which leaves
        // it null when a file has no loans.
        case XmlElementKreditEintrag:
        case "KreditListe":
          {
            if (KreditListe == null)
            {
              KreditListe = new List<Kredit>();
            }

            Kredit kred = new Kredit();
            kred.ReadXml(reader);
            KreditListe.Add(kred);
            break;
          }

        // der feste Kredit der Finanzierung (Kredit, Finanzierung.2), neben den Krediten der Liste
        case "Kredit":
          {
            this.m_Kredit = new Kredit();
            this.m_Kredit.ReadXml(reader);
            break;
          }

        case "UmsatzsteuerZzglBeruecksichtigen":
          {
            UmsatzsteuerZzglBeruecksichtigen = Galnelio.Wirtschaftlichkeit.Helper.XML.ToBoolean(reader.ReadElementString());
            break;
          }

        case "UmsatzsteuerZzgl_Prozent":
          {
            UmsatzsteuerZzgl_Prozent = Galnelio.Wirtschaftlichkeit.Helper.XML.ToDecimal(reader.ReadElementString());
            break;
          }

        default:
          {
            return false;
          }
      }

      return true;
    }

    /// <summary>
    /// Schreibe Objekt in XML.
    /// </summary>
    /// <param name="writer">XML-Ziel</param>
    public void WriteXml(XmlWriter writer)
    {
      // A null Investitionskosten or Steuer is left out completely. After reading such a file
      // back, the freshly constructed default objects stay in place.
      if (this.Investitionskosten != null)
      {
        writer.WriteStartElement("Investitionskosten");
        this.Investitionskosten.WriteXml(writer);
        writer.WriteEndElement();
      }

      if (this.Steuer != null)
      {
        writer.WriteStartElement("Umsatzsteuersatz");
        this.Steuer.WriteXml(writer);
        writer.WriteEndElement();
      }

      // XmlConvert writes decimals and booleans in invariant form, for example 5.5 and true,
      // independent of the current culture.
      writer.WriteElementString("Kalkulationszinsfuss", XmlConvert.ToString(Kalkulationszinsfuss));
      writer.WriteElementString("UmsatzsteuerZzgl_Prozent", XmlConvert.ToString(UmsatzsteuerZzgl_Prozent));
      writer.WriteElementString("UmsatzsteuerZzglBeruecksichtigen", XmlConvert.ToString(UmsatzsteuerZzglBeruecksichtigen));
      writer.WriteElementString("Habenzinsfuss", XmlConvert.ToString(Habenzinsfuss));

      // No loan element is written for a null or empty list. Reading such a file therefore leaves
      // KreditListe null in both cases.
      if (KreditListe != null)
      {
        if (KreditListe.Count > 0)
        {
          foreach (Kredit kred in KreditListe)
          {
            writer.WriteStartElement("KreditListe");
            kred.WriteXml(writer);
            writer.WriteEndElement();
          }
        }
      }

      if (this.m_Kredit != null)
      {
        writer.WriteStartElement("Kredit");
        this.m_Kredit.WriteXml(writer);
        writer.WriteEndElement();
      }
    }
    #endregion IXmlSerializable_ImplementationRegion

    #region IEquatable_ImplementationRegion

    /// <summary>
    /// Object ist gleich.
    /// </summary>
    /// <param name="p_obj">Stellt das zu vergleichende Objekt dar</param>
    /// <returns>Das Ergebnis des Vergleichs.</returns>
    public bool Equals(Finanzierung p_obj)
    {
      return Equals(this, p_obj);
    }

    /// <summary>
    /// Object ist gleich.
    /// </summary>
    /// <param name="p_objA">Objekt A</param>
    /// <param name="p_objB">Objekt B</param>
    /// <returns>Ergebnis , ob gleich oder nicht.</returns>
    public static bool Equals(Finanzierung p_objA, Finanzierung p_objB)
    {
      if ((object)p_objA == null && (object)p_objB == null)
      {
        return true;
      }

      if ((object)p_objA == null || (object)p_objB == null)
      {
        return false;
      }

      if (p_objA.Investitionskosten != p_objB.Investitionskosten)
      {
        return false;
      }

      if (p_objA.Steuer != p_objB.Steuer)
      {
        return false;
      }

      if (p_objA.Kalkulationszinsfuss != p_objB.Kalkulationszinsfuss)
      {
        return false;
      }

      if (p_objA.Habenzinsfuss != p_objB.Habenzinsfuss)
      {
        return false;
      }

      // Loans are compared by position, so the same loans in a different order count as unequal.
      if ((p_objA.KreditListe == null ? 0 : p_objA.KreditListe.Count)
        != (p_objB.KreditListe == null ? 0 : p_objB.KreditListe.Count))
      {
        return false;
      }

      if (p_objA.KreditListe != null && p_objB.KreditListe != null)
      {
        for (int i = 0; i <= p_objA.KreditListe.Count - 1; i++)
        {
          if (p_objA.KreditListe[i] != p_objB.KreditListe[i])
          {
            return false;
          }
        }
      }

      if (p_objA.UmsatzsteuerZzglBeruecksichtigen != p_objB.UmsatzsteuerZzglBeruecksichtigen)
      {
        return false;
      }

      if (p_objA.UmsatzsteuerZzgl_Prozent != p_objB.UmsatzsteuerZzgl_Prozent)
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// Copy Object
    /// </summary>
    public object Copy()
    {
      return new Finanzierung(this);
    }

    /// <summary>
    /// Object ist gleich.
    /// </summary>
    /// <param name="p_objA">Objekt A</param>
    /// <param name="p_objB">Objekt B</param>
    /// <returns>Ergebnis , ob gleich oder nicht.</returns>
    public static bool operator ==(Finanzierung p_objA, Finanzierung p_objB)
    {
      return Equals(p_objA, p_objB);
    }

    /// <summary>
    /// Object ist ungleich.
    /// </summary>
    /// <param name="p_objA">Objekt A</param>
    /// <param name="p_objB">Objekt B</param>
    /// <returns>Ergebnis , ob gleich oder nicht.</returns>
    public static bool operator !=(Finanzierung p_objA, Finanzierung p_objB)
    {
      return !Equals(p_objA, p_objB);
    }

    /// <summary>
    /// Object ist gleich.
    /// </summary>
    /// <param name="obj">Objekt zum vergleich.</param>
    /// <returns>Ergebnisbool.</returns>
    public override bool Equals(object obj)
    {
      return base.Equals(obj);
    }

    /// <summary>
    /// Serves as a hash function for a particular type.
    /// </summary>
    /// <returns>
    /// A hash code for the current <see cref="T:System.Object"/>.
    /// </returns>
    public override int GetHashCode()
    {
      return base.GetHashCode();
    }

    /// <summary>
    /// Gibt den Objektstring zurück.
    /// </summary>
    /// <returns>Ergebnis string</returns>
    public override string ToString()
    {
      return base.ToString();
    }
    #endregion IEquatable_ImplementationRegion

    #region PropertyRegion
    /// <summary>
    /// Investitionskosten.
    /// </summary>
    public Investitionskosten Investitionskosten
    {
      get
      {
        return this.m_Investitionssumme;
      }

      set
      {
        this.m_Investitionssumme = value;
      }
    }

    /// <summary>
    /// Steuerangaben.
    /// </summary>
    public Steuer Steuer
    {
      get
      {
        return this.m_Steuern;
      }

      set
      {
        this.m_Steuern = value;
      }
    }

    /// <summary>
    /// Kalkulationszinsfuß in Prozent.
    /// </summary>
    public decimal Kalkulationszinsfuss
    {
      get
      {
        return this.m_Kalkulationszinsfuss;
      }

      set
      {
        this.m_Kalkulationszinsfuss = value;
      }
    }

    /// <summary>
    /// Gibt an, ob die zuzügliche Umsatzsteuer berücksichtigt wird.
    /// </summary>
    public bool UmsatzsteuerZzglBeruecksichtigen
    {
      get
      {
        return this.m_UmsatzsteuerZzglBeruecksichtigen;
      }

      set
      {
        this.m_UmsatzsteuerZzglBeruecksichtigen = value;
      }
    }

    /// <summary>
    /// Zuzügliche Umsatzsteuer in Prozent.
    /// </summary>
    public decimal UmsatzsteuerZzgl_Prozent
    {
      get
      {
        return this.m_UmsatzsteuerZzgl_Prozent;
      }

      set
      {
        this.m_UmsatzsteuerZzgl_Prozent = value;
      }
    }

    /// <summary>
    /// Habenzinsfuß in Prozent.
    /// </summary>
    public decimal Habenzinsfuss
    {
      get
      {
        return this.m_Habenzinsfuss;
      }

      set
      {
        this.m_Habenzinsfuss = value;
      }
    }

    /// <summary>
    /// Liste der Kredite.
    /// </summary>
    public List<Kredit> KreditListe
    {
      get
      {
        return this.m_KreditListe;
      }

      set
      {
        this.m_KreditListe = value;
      }
    }

    /// <summary>
    /// Berechnet die Umsatzsteuer auf den Gesamtbetrag der Investitionskosten.
    /// </summary>
    [Obsolete("Wurde ins Projekt verschoben")]
    public decimal GetUmsatzsteuer()
    {
      if (this.Steuer.UmsatzsteuerAbzug)
      {
        return (this.Investitionskosten.GetGesamtbetrag() / 100m) * this.Steuer.Steuersatz;
      }

      return 0m;
    }

    /// <summary>
    /// Berechnet den Finanzierungsbedarf inklusive Umsatzsteuer.
    /// </summary>
    [Obsolete("Wurde ins Projekt verschoben")]
    public decimal GetFinanzierungsbedarf()
    {
      return this.Investitionskosten.GetGesamtbetrag() + GetUmsatzsteuer();
    }

    /// <summary>
    /// Berechnet das benötigte Eigenkapital in Euro.
    /// </summary>
    [Obsolete("Wurde ins Projekt verschoben")]
    public decimal GetBenoetigtesEigenkapitalInEuro()
    {
      decimal eigenkapitalGesamt = 0;
      if (KreditListe != null)
      {
        for (int i = 0; i < KreditListe.Count; i++)
        {
          eigenkapitalGesamt += GetAuszahlungsbetragByIndex(i);
        }
      }

      return this.Investitionskosten.GetGesamtbetrag() - eigenkapitalGesamt;
    }

    /// <summary>
    /// Berechnet das benötigte Eigenkapital in Prozent.
    /// </summary>
    [Obsolete("Wurde ins Projekt verschoben")]
    public decimal GetBenoetigtesEigenkapitalInProzent()
    {
      decimal eigenkapitalGesamt = 0;
      if (KreditListe != null)
      {
        for (int i = 0; i < KreditListe.Count; i++)
        {
          eigenkapitalGesamt += GetFinanzierungsanteilByIndex(i);
        }
      }

      return 100 - Math.Min(eigenkapitalGesamt, 100);
    }

    /// <summary>
    /// Liefert den Finanzierungsanteil des Kredits am angegebenen Index.
    /// </summary>
    public decimal GetFinanzierungsanteilByIndex(int p_Index)
    {
      // An index past the end of the list, or a missing list, yields 0 instead of an exception.
      if (KreditListe == null || KreditListe.Count <= p_Index)
      {
        return 0;
      }

      Kredit kred = KreditListe[p_Index];

      // The share is taken relative to the total including subsidies, whereas
      // GetBenoetigtesEigenkapitalInEuro uses GetGesamtbetrag.
      return kred.GetFinanzierungsanteil(this.Investitionskosten.GetGesamtbetragMitZuschuessen());
    }

    /// <summary>
    /// Liefert den Auszahlungsbetrag des Kredits am angegebenen Index.
    /// </summary>
    public decimal GetAuszahlungsbetragByIndex(int p_Index)
    {
      // An index past the end of the list, or a missing list, yields 0 instead of an exception.
      if (KreditListe == null || KreditListe.Count <= p_Index)
      {
        return 0;
      }

      Kredit kred = KreditListe[p_Index];

      return kred.Auszahlunsbetrag;
    }

    #endregion PropertyRegion
  }
}
