using System;
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.datacontracts;
using Galnelio.Wirtschaftlichkeit.models;
using Galnelio.Helper;
using System.Xml;

namespace Galnelio.Wirtschaftlichkeit.adapter
{
    /// <summary>
    /// EIV aus der XML-Datei lesen.
    /// </summary>
    public class EinspeiseverguetungFromXml
    {
        /// <summary>
        /// Wird ausgelöst, wenn das Lesen abgeschlossen ist.
        /// </summary>
        public event Action<List<string>> Eingelesen;
        /// <summary>
        /// Ansammlung von Fehlmeldungen.
        /// </summary>
        private readonly List<string> m_Logging;
        /// <summary>
        /// Dependencyinjection.
        /// </summary>
        private IEinspeiseverguetungsdaten m_Einspeiseverguetungsdaten;

        /// <summary>
        /// Default CTOR.
        /// </summary>
        public EinspeiseverguetungFromXml() {
            m_Logging = new List<string>();
        }

        /// <summary>
        /// DI.
        /// </summary>
        /// <param name="p_Injection"></param>
        public void Inject(IEinspeiseverguetungsdaten p_Injection) {
            m_Einspeiseverguetungsdaten = p_Injection;
        }

        /// <summary>
        /// Die zu verwendente XML-Datei setzen. Und die Revision ermitteln.
        /// </summary>
        /// <param name="p_XmlReader">Die gefüllte OperationXmlReader-Instanz.</param>
        /// <param name="p_Revision">Die Revision, wenn sie so in der XML-Datei steht.</param>
        public void Einlesen(XmlReader p_XmlReader, int p_Revision = 0) {
            // The reader is disposed when this block ends, even if a revision method throws.
            // Eingelesen is raised only after a complete read, with every message collected so
            // far.
            using (p_XmlReader) {
                // Revision precedence: a non-zero "revision" attribute on the root element wins
                // over the parameter. The parameter wins over the default of 1. For example,
                // parameter 2 with attribute "3" reads revision 3, and parameter 0 with no
                // attribute reads revision 1.
                if (p_Revision == 0) {
                    p_Revision = 1; //Default
                }
                // MoveToContent skips the declaration, comments and whitespace, so GetAttribute
                // reads from the root element and not from a prolog node.
                p_XmlReader.MoveToContent(); //file attribute content sets XmlReader to root-element wirtschaftlichkeit
                // A missing or unparsable attribute yields 0, which means "not stated" and leaves
                // p_Revision unchanged.
                int revision = p_XmlReader.GetAttribute("revision").XMLStringToInt32(0);
                if (revision != 0) {
                    p_Revision = revision;
                }
                // A revision other than 1, 2 or 3 reads nothing. Eingelesen is still raised, with
                // an empty message list.
                switch (p_Revision) {
                    case 1:
                        this.ReadXmlElementeRev1(p_XmlReader);
                        break;
                    case 2:
                        this.ReadXmlElementeRev2(p_XmlReader);
                        break;
                    case 3:
                        this.ReadXmlElementeRev3(p_XmlReader);
                        break;
                }
            }

            // Subscribers receive the list instance itself, so they see every message added during
            // the read.
            if (Eingelesen != null) {
                Eingelesen(m_Logging);
            }
        }

        /// <summary>
        /// XML-Datei einlesen und die Eigenschaften füllen.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        private void ReadXmlElementeRev1(XmlReader p_XmlReader) {
            // The loop ends on the end tag of the element the reader started on, which is the root
            // element after MoveToContent.
            string StartNode = p_XmlReader.LocalName;

            while (!(p_XmlReader.LocalName == StartNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) { //wenn man unter StartNode angekommen ist
                // Text, whitespace and end tags of the helpers' elements land here. The helpers
                // return positioned on their own end tag, and this branch steps past it. Returning
                // at end of stream stops an endless loop on input that is cut off.
                if (p_XmlReader.NodeType != XmlNodeType.Element) //wenn es nach unten geht bis zur letzten node, fail safe
                {
                    if (!p_XmlReader.Read()) {
                        return;
                    }
                    continue;
                }
                // Names in the allowed-value lists are resolved while the Land elements are read.
                // The ErlaubterWertVon... blocks must therefore come before the Land elements, or
                // Land.Name and Anlagentyp.Name stay unset.
                switch (p_XmlReader.LocalName) {
                    case "ErlaubteWerteVonStartgenauigkeit"://Erlaubten Wert von Startgenauigkeit einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonStartgenauigkeit, m_Logging);
                        break;
                    case "ErlaubterWertVonLand"://Erlaubten Wert von Land einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonLand, m_Logging);
                        break;
                    case "ErlaubterWertVonAnlagentyp"://Erlaubten Wert von Anlagentypen einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonAnlagentyp, m_Logging);
                        break;
                    case "ErlaubterWertVonSchwellentyp"://Erlaubten Wert von Schwellentypen einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonSchwellentyp, m_Logging);
                        break;
                    case "Land":
                        // A Land without a usable key is not added. The reader then steps into its
                        // children, so its Jahr elements are met by this loop and logged as
                        // undefined elements.
                        if (!string.IsNullOrEmpty(p_XmlReader.GetAttribute("key"))) {//key-Attribut hat gültigen Wert
                            Land land = new Land();
                            land.Key = p_XmlReader.GetAttribute("key");

                            // The first allowed value with the same key supplies the name. Without
                            // a match, Name is left as the Land constructor set it.
                            foreach (IErlaubterWert item in m_Einspeiseverguetungsdaten.ErlaubteWerteVonLand) {
                                if (item.Key == land.Key) {//hat den erlaubten Wert als Namen
                                    land.Name = item.Name;
                                    break;
                                }
                            }

                            FillLandFromXmlRev1(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonAnlagentyp, land);
                            m_Einspeiseverguetungsdaten.Laender.Add(land);
                        }
                        // This moves off the Land end tag that FillLandFromXmlRev1 stops on.
                        p_XmlReader.Read();
                        break;
                    default:
                        // Unknown elements are logged and stepped into, not skipped. Their child
                        // elements are therefore each logged as well.
                        m_Logging.Add(this.GetType() + "::" + p_XmlReader.LocalName + "::" + "undefined Element");
                        p_XmlReader.Read();
                        break;
                }
            }
        }

        /// <summary>
        /// Land aus dem XmlReader heraus füllen. Wird bei Revision 1 aufgerufen.
        /// </summary>
        /// <param name="p_XmlReader">XML-Reader-Objekt.</param>
        /// <param name="p_ListeErlaubteWerteVonAnlagentyp">Anlagentypen-Werteliste.</param>
        /// <param name="p_Land">Die zu füllende Land-Instanz.</param>
        private static void FillLandFromXmlRev1(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerteVonAnlagentyp, Land p_Land) {
            // The method must be called with the reader on the Land start tag. It returns with the
            // reader on the matching end tag, and the caller reads past it.
            string JahrNode = p_XmlReader.LocalName;

            p_XmlReader.ReadStartElement(JahrNode);

            while (!(p_XmlReader.LocalName == JahrNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) { //wenn man unter <Land key="de">...</Land> angekommen ist
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) { //wenn es nach unten geht bis zur letzten node, fail safe
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    // A Jahr without a "value" attribute is not added. The reader still moves past
                    // it.
                    case "Jahr":
                        string jahr = p_XmlReader.GetAttribute("value");
                        if (!string.IsNullOrEmpty(jahr)) {
                            Jahr neuesJahr = new Galnelio.Wirtschaftlichkeit.datacontracts.Jahr() { Name = jahr };
                            FillJahrFromXmlRev1(p_XmlReader, p_ListeErlaubteWerteVonAnlagentyp, neuesJahr);
                            p_Land.Jahre.Add(neuesJahr);
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        // Unknown children are skipped whole, including their subtree, without
                        // being logged. This differs from the top level, which logs them.
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV Definition von Jahr mit allen seinen Eigenschaften und Untereigenschaften lesen Revision 1.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        /// <param name="p_ListeErlaubteWerteVonAnlagentyp">Anlagentypenliste.</param>
        /// <param name="p_Jahr">Die zu füllende Jahr-Instanz.</param>
        private static void FillJahrFromXmlRev1(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerteVonAnlagentyp, Jahr p_Jahr) {
            // The method must be called on the Jahr start tag and returns on its end tag. The
            // element order inside Jahr matters; see the Anlagentyp and default cases.
            string JahrNode = p_XmlReader.LocalName;

            p_XmlReader.ReadStartElement(JahrNode);

            while (!(p_XmlReader.LocalName == JahrNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "Gesetzliche":
                        // Missing or unparsable "Dauer" gives 0 years. The Startgenauigkeit name
                        // is mapped onto the enum by the helper.
                        p_Jahr.GesetzlicheDauer.Jahre = p_XmlReader.GetAttribute("Dauer").XMLStringToInt32(0);
                        p_Jahr.GesetzlicheDauer.Startgenauigkeit = (Galnelio.Wirtschaftlichkeit.enums.Startgenauigkeit)Galnelio.Helper.Enum.getEnumFromName(typeof(Galnelio.Wirtschaftlichkeit.enums.Startgenauigkeit), p_XmlReader.GetAttribute("Startgenauigkeit"));
                        p_XmlReader.Read();
                        break;
                    case "Eigenverbrauchsquote":
                        // Missing or unparsable "Schwelle" gives a quote of 0.
                        p_Jahr.Eigenverbrauchsquote = p_XmlReader.GetAttribute("Schwelle").XMLStringToInt32(0);
                        p_XmlReader.Read();
                        break;
                    case "Anlagentyp":
                        // Each attribute makes one entry. The attribute name becomes the entry
                        // key, and the attribute value becomes the key of its Gruppe. For example,
                        // a="b" adds an Anlagentyp with Key "a" and Gruppe.Key "b". Several
                        // attributes add several entries, and duplicates are not merged.
                        if (p_XmlReader.HasAttributes) {
                            while (p_XmlReader.MoveToNextAttribute()) { //Attribute durchgehen
                                Anlagentyp anlagentyp = new Anlagentyp();
                                anlagentyp.Key = p_XmlReader.Value;

                                foreach (IErlaubterWert item in p_ListeErlaubteWerteVonAnlagentyp) {
                                    if (item.Key == anlagentyp.Key) {//hat den erlaubten Wert als Namen
                                        anlagentyp.Name = item.Name;
                                        break;
                                    }
                                }

                                // Both keys look up their display name independently in the same
                                // allowed-value list. The first match wins, and without a match
                                // the Name is not set.
                                Anlagentyp gruppe = new Anlagentyp() { Key = p_XmlReader.Name, Gruppe = anlagentyp };

                                foreach (IErlaubterWert item in p_ListeErlaubteWerteVonAnlagentyp) {
                                    if (item.Key == gruppe.Key) {//hat den erlaubten Wert als Namen
                                        gruppe.Name = item.Name;
                                        break;
                                    }
                                }
                                //gruppe festhalten für spätere Verwendung bei default
                                p_Jahr.Anlagentypen.Add(gruppe);
                            }
                            // The reader must be back on the element before Read, otherwise Read
                            // would continue from the last attribute.
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_XmlReader.Read();
                        break;
                    // DefaultWert must follow the Anlagentyp element, because it can only flag
                    // entries that already exist.
                    case "DefaultWert"://Es gibt auch Anlagentypen: "StandardGewerbe"
                        if (p_XmlReader.HasAttributes) {
                            // The attribute value is passed as the entry key and the attribute
                            // name as the Gruppe key. That is the reverse of the Anlagentyp
                            // element: for an entry from a="b", the matching default attribute is
                            // b="a".
                            while (p_XmlReader.MoveToNextAttribute()) { //move to gruppe, default 
                                SetzeDefaultWertSpezifizierungDerAnlagentype(p_Jahr, p_XmlReader.Value, p_XmlReader.Name);
                            }
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        // Any other element is taken to be named after an entry key and gets that
                        // entry's thresholds. It must therefore come after the Anlagentyp element
                        // that created the entry. An element with no matching entry is skipped
                        // silently.
                        foreach (Anlagentyp item in p_Jahr.Anlagentypen) {
                            if (item.Key == p_XmlReader.LocalName) {
                                FillSchwellenVomAnlagentypFromXmlRev1(p_XmlReader, item);
                            }
                        }
                        // This skips the rest of the element, including its end tag, after the
                        // thresholds are read or when nothing matched.
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV vom Anlagentyp mit allen seinen Eigenschaften und Untereigenschaften lesen Revision 1.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        /// <param name="p_Anlagentyp">Anlagentyp Instanz.</param>
        private static void FillSchwellenVomAnlagentypFromXmlRev1(XmlReader p_XmlReader, Anlagentyp p_Anlagentyp) {
            // The method must be called on the start tag of the entry element and returns on its
            // end tag.
            string AnlagentypNode = p_XmlReader.LocalName; //merken für Ende des Anlagentypes

            p_XmlReader.ReadStartElement(AnlagentypNode);

            while (!(p_XmlReader.LocalName == AnlagentypNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    // Revision 1 names the grid-feed threshold element in the singular. Revisions
                    // 2 and 3 use "SchwellenNetzeinspeisung".
                    case "SchwelleNetzeinspeisung":
                        // A list is created only when its element is present, and a repeated
                        // element appends to the same list.
                        if (p_Anlagentyp.SchwellenNetzeinspeisung == null) { p_Anlagentyp.SchwellenNetzeinspeisung = new List<ISchwelle>(); }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenNetzeinspeisung);
                        p_XmlReader.Read();
                        break;
                    // Only revision 1 wraps the under/over quota thresholds in a shared
                    // SchwellenEigenverbrauchsquote element. The inner loop reads up to that
                    // wrapper's own end tag.
                    case "SchwellenEigenverbrauchsquote":
                        string EigenverbrauchsquoteNode = p_XmlReader.LocalName; //merken für Ende der Eigenverbrauchsquote

                        p_XmlReader.ReadStartElement(EigenverbrauchsquoteNode);

                        while (!(p_XmlReader.LocalName == EigenverbrauchsquoteNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                            if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                            {
                                p_XmlReader.Read();
                                continue;
                            }
                            switch (p_XmlReader.LocalName) {
                                case "SchwelleEigenverbrauchsquoteUnterschritten":
                                    if (p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten == null) { p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten = new List<ISchwelle>(); }
                                    FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten);
                                    p_XmlReader.Read();
                                    break;
                                case "SchwelleEigenverbrauchsquoteUeberschritten":
                                    if (p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten == null) { p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten = new List<ISchwelle>(); }
                                    FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten);
                                    p_XmlReader.Read();
                                    break;
                                default:
                                    p_XmlReader.ReadInnerXml();
                                    break;
                            }
                        }
                        // This steps past the wrapper's end tag, where the inner loop stopped.
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV Definition von Jahr mit seinen Maxima lesen Revision 3.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        /// <param name="p_ListeErlaubteWerteVonAnlagentyp">Anlagentypenliste.</param>
        /// <param name="p_Jahr">Die zu füllende Jahr-Instanz.</param>
        private static void FillJahrFromXmlRev3(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerteVonAnlagentyp, Jahr p_Jahr) {
            // This is the same as the revision 2 Jahr reader, plus the MaximaleProzentsaetze
            // element.
            string JahrNode = p_XmlReader.LocalName;

            p_XmlReader.ReadStartElement(JahrNode);

            while (!(p_XmlReader.LocalName == JahrNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "Gesetzliche":
                        p_Jahr.GesetzlicheDauer.Jahre = p_XmlReader.GetAttribute("Dauer").XMLStringToInt32(0);
                        p_Jahr.GesetzlicheDauer.Startgenauigkeit = (Galnelio.Wirtschaftlichkeit.enums.Startgenauigkeit)Galnelio.Helper.Enum.getEnumFromName(typeof(Galnelio.Wirtschaftlichkeit.enums.Startgenauigkeit), p_XmlReader.GetAttribute("Startgenauigkeit"));
                        p_XmlReader.Read();
                        break;
                    // Repeated MaximaleProzentsaetze elements add to one SchwelleList. The
                    // effective date comes from the last element that carries one.
                    case "MaximaleProzentsaetze":
                        if (p_Jahr.MaximalerProzentsatzDerFoerderung == null) { p_Jahr.MaximalerProzentsatzDerFoerderung = new SchwelleList(); }
                        if (p_XmlReader.HasAttributes) {
                            string inkrafttretens = p_XmlReader.GetAttribute("DatumDesInkrafttretens");
                            // The date is parsed as xs:dateTime and converted to UTC. An
                            // unparsable value throws a FormatException out of Einlesen.
                            if (!string.IsNullOrWhiteSpace(inkrafttretens)) { p_Jahr.MaximalerProzentsatzDerFoerderung.DatumDesInkrafttretens = XmlConvert.ToDateTime(inkrafttretens, XmlDateTimeSerializationMode.Utc); }
                        }
                        // The Schwelle children are read after the attributes. The reader is still
                        // on the start tag here, because GetAttribute does not move it.
                        FillListeSchwellenFromXml(p_XmlReader, p_Jahr.MaximalerProzentsatzDerFoerderung);
                        p_XmlReader.Read();
                        break;
                    case "Eigenverbrauchsquote":
                        p_Jahr.Eigenverbrauchsquote = p_XmlReader.GetAttribute("Schwelle").XMLStringToInt32(0);
                        p_XmlReader.Read();
                        break;
                    case "Anlagentyp":
                        if (p_XmlReader.HasAttributes) {
                            while (p_XmlReader.MoveToNextAttribute()) { //Attribute durchgehen
                                Anlagentyp anlagentyp = new Anlagentyp();
                                anlagentyp.Key = p_XmlReader.Value;

                                foreach (IErlaubterWert item in p_ListeErlaubteWerteVonAnlagentyp) {
                                    if (item.Key == anlagentyp.Key) {//hat den erlaubten Wert als Namen
                                        anlagentyp.Name = item.Name;
                                        break;
                                    }
                                }

                                Anlagentyp gruppe = new Anlagentyp() { Key = p_XmlReader.Name, Gruppe = anlagentyp };

                                foreach (IErlaubterWert item in p_ListeErlaubteWerteVonAnlagentyp) {
                                    if (item.Key == gruppe.Key) {//hat den erlaubten Wert als Namen
                                        gruppe.Name = item.Name;
                                        break;
                                    }
                                }
                                //gruppe festhalten für spätere Verwendung bei default
                                p_Jahr.Anlagentypen.Add(gruppe);
                            }
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_XmlReader.Read();
                        break;
                    case "DefaultWert"://Es gibt auch Anlagentypen: "StandardGewerbe"
                        if (p_XmlReader.HasAttributes) {
                            while (p_XmlReader.MoveToNextAttribute()) { //move to gruppe, default 
                                SetzeDefaultWertSpezifizierungDerAnlagentype(p_Jahr, p_XmlReader.Value, p_XmlReader.Name);
                            }
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        foreach (Anlagentyp item in p_Jahr.Anlagentypen) {
                            if (item.Key == p_XmlReader.LocalName) {
                                FillSchwellenVomAnlagentypFromXmlRev3(p_XmlReader, item);
                            }
                        }
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV vom Anlagentyp mit seinen Schwellen lesen Revision 3.
        /// </summary>
        /// <param name="p_XmlReader">XML-Reader.</param>
        /// <param name="p_Anlagentyp">Anlagentypinstanz.</param>
        private static void FillSchwellenVomAnlagentypFromXmlRev3(XmlReader p_XmlReader, Anlagentyp p_Anlagentyp) {
            // Revisions 2 and 3 put the three threshold lists directly under the entry element,
            // with no wrapper.
            string AnlagentypNode = p_XmlReader.LocalName; //merken für Ende des Anlagentypes

            p_XmlReader.ReadStartElement(AnlagentypNode);

            while (!(p_XmlReader.LocalName == AnlagentypNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "SchwellenNetzeinspeisung":
                        if (p_Anlagentyp.SchwellenNetzeinspeisung == null) {
                            p_Anlagentyp.SchwellenNetzeinspeisung = new List<ISchwelle>();
                        }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenNetzeinspeisung);
                        p_XmlReader.Read();
                        break;
                    case "SchwellenEigenverbrauchsquoteUnterschritten":
                        if (p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten == null) {
                            p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten = new List<ISchwelle>();
                        }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten);
                        p_XmlReader.Read();
                        break;
                    case "SchwellenEigenverbrauchsquoteUeberschritten":
                        if (p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten == null) {
                            p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten = new List<ISchwelle>();
                        }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten);
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV alle Eigenschaften aus dem XML-Reader ziehen. Revision 3.
        /// </summary>
        /// <param name="p_XmlReader">XML-Reader.</param>
        private void ReadXmlElementeRev3(XmlReader p_XmlReader) {
            // This is the same top-level dispatch as revision 1. Only the Land reader differs,
            // because it calls the revision 3 Jahr reader.
            string StartNode = p_XmlReader.LocalName;

            while (!(p_XmlReader.LocalName == StartNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) { //wenn man unter StartNode angekommen ist
                if (p_XmlReader.NodeType != XmlNodeType.Element) //wenn es nach unten geht bis zur letzten node, fail safe
                {
                    if (!p_XmlReader.Read()) {
                        return;
                    }
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "ErlaubteWerteVonStartgenauigkeit"://Erlaubten Wert von Startgenauigkeit einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonStartgenauigkeit, m_Logging);
                        break;
                    case "ErlaubterWertVonLand"://Erlaubten Wert von Land einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonLand, m_Logging);
                        break;
                    case "ErlaubterWertVonAnlagentyp"://Erlaubten Wert von Anlagentypen einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonAnlagentyp, m_Logging);
                        break;
                    case "ErlaubterWertVonSchwellentyp"://Erlaubten Wert von Schwellentypen einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonSchwellentyp, m_Logging);
                        break;
                    case "Land":
                        if (!string.IsNullOrEmpty(p_XmlReader.GetAttribute("key"))) {//key-Attribut hat gültigen Wert
                            Land land = new Land();
                            land.Key = p_XmlReader.GetAttribute("key");

                            foreach (IErlaubterWert item in m_Einspeiseverguetungsdaten.ErlaubteWerteVonLand) {
                                if (item.Key == land.Key) {//hat den erlaubten Wert als Namen
                                    land.Name = item.Name;
                                    break;
                                }
                            }

                            // Land must come after the allowed values for Land and Anlagentyp,
                            // because names are resolved here and in the Jahr reader.
                            FillLandFromXmlRev3(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonAnlagentyp, land);
                            m_Einspeiseverguetungsdaten.Laender.Add(land);
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        m_Logging.Add(this.GetType() + "::" + p_XmlReader.LocalName + "::" + "undefined Element");
                        p_XmlReader.Read();
                        break;
                }
            }
        }

        /// <summary>
        /// Land aus dem XmlReader heraus füllen. Wird bei Revision 3 aufgerufen.
        /// </summary>
        /// <param name="p_XmlReader">XML-Reader-Objekt.</param>
        /// <param name="p_ListeErlaubteWerteVonAnlagentyp">Anlagentypen-Werteliste.</param>
        /// <param name="p_Land">Die zu füllende Land-Instanz.</param>
        private static void FillLandFromXmlRev3(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerteVonAnlagentyp, Land p_Land) {
            // The method must be called on the Land start tag and returns on its end tag.
            string JahrNode = p_XmlReader.LocalName;

            p_XmlReader.ReadStartElement(JahrNode);

            while (!(p_XmlReader.LocalName == JahrNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) { //wenn man unter <Land key="de">...</Land> angekommen ist
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) { //wenn es nach unten geht bis zur letzten node, fail safe
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "Jahr":
                        string jahr = p_XmlReader.GetAttribute("value");
                        if (!string.IsNullOrEmpty(jahr)) {
                            Jahr neuesJahr = new Galnelio.Wirtschaftlichkeit.datacontracts.Jahr() { Name = jahr };
                            FillJahrFromXmlRev3(p_XmlReader, p_ListeErlaubteWerteVonAnlagentyp, neuesJahr);
                            p_Land.Jahre.Add(neuesJahr);
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV-XML-Datei einlesen und die Eigenschaften füllen. Elemente der Revision 2.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        private void ReadXmlElementeRev2(XmlReader p_XmlReader) {
            // This is the same top-level dispatch as revisions 1 and 3, using the revision 2 Land
            // reader.
            string StartNode = p_XmlReader.LocalName;

            while (!(p_XmlReader.LocalName == StartNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) { //wenn man unter StartNode angekommen ist
                if (p_XmlReader.NodeType != XmlNodeType.Element) //wenn es nach unten geht bis zur letzten node, fail safe
                {
                    if (!p_XmlReader.Read()) {
                        return;
                    }
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "ErlaubteWerteVonStartgenauigkeit"://Erlaubten Wert von Startgenauigkeit einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonStartgenauigkeit, m_Logging);
                        break;
                    case "ErlaubterWertVonLand"://Erlaubten Wert von Land einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonLand, m_Logging);
                        break;
                    case "ErlaubterWertVonAnlagentyp"://Erlaubten Wert von Anlagentypen einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonAnlagentyp, m_Logging);
                        break;
                    case "ErlaubterWertVonSchwellentyp"://Erlaubten Wert von Schwellentypen einlesen
                        FillListeErlaubteWerteFromXml(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonSchwellentyp, m_Logging);
                        break;
                    case "Land":
                        if (!string.IsNullOrEmpty(p_XmlReader.GetAttribute("key"))) {//key-Attribut hat gültigen Wert
                            Land land = new Land();
                            land.Key = p_XmlReader.GetAttribute("key");

                            foreach (IErlaubterWert item in m_Einspeiseverguetungsdaten.ErlaubteWerteVonLand) {
                                if (item.Key == land.Key) {//hat den erlaubten Wert als Namen
                                    land.Name = item.Name;
                                    break;
                                }
                            }

                            FillLandFromXmlRev2(p_XmlReader, m_Einspeiseverguetungsdaten.ErlaubteWerteVonAnlagentyp, land);
                            m_Einspeiseverguetungsdaten.Laender.Add(land);
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        m_Logging.Add(this.GetType() + "::" + p_XmlReader.LocalName + "::" + "undefined Element");
                        p_XmlReader.Read();
                        break;
                }
            }
        }

        /// <summary>
        /// Land aus dem XmlReader heraus füllen. Wird bei Revision 2 aufgerufen.
        /// </summary>
        /// <param name="p_XmlReader">XML-Reader-Objekt.</param>
        /// <param name="p_ListeErlaubteWerteVonAnlagentyp">Anlagentypen-Werteliste.</param>
        /// <param name="p_Land">Die zu füllende Land-Instanz.</param>
        private static void FillLandFromXmlRev2(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerteVonAnlagentyp, Land p_Land) {
            // The method must be called on the Land start tag and returns on its end tag.
            string JahrNode = p_XmlReader.LocalName;

            p_XmlReader.ReadStartElement(JahrNode);

            while (!(p_XmlReader.LocalName == JahrNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) { //wenn man unter <Land key="de">...</Land> angekommen ist
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) { //wenn es nach unten geht bis zur letzten node, fail safe
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "Jahr":
                        string jahr = p_XmlReader.GetAttribute("value");
                        if (!string.IsNullOrEmpty(jahr)) {
                            Jahr neuesJahr = new Galnelio.Wirtschaftlichkeit.datacontracts.Jahr() { Name = jahr };
                            FillJahrFromXmlRev2(p_XmlReader, p_ListeErlaubteWerteVonAnlagentyp, neuesJahr);
                            p_Land.Jahre.Add(neuesJahr);
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV Definition von Jahr mit allen seinen Eigenschaften und Untereigenschaften lesen Revision 2.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        /// <param name="p_ListeErlaubteWerteVonAnlagentyp">Anlagentypenliste.</param>
        /// <param name="p_Jahr">Die zu füllende Jahr-Instanz.</param>
        private static void FillJahrFromXmlRev2(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerteVonAnlagentyp, Jahr p_Jahr) {
            // The method must be called on the Jahr start tag. As in revision 1, Anlagentyp must
            // come before DefaultWert and before the elements named after entry keys.
            string JahrNode = p_XmlReader.LocalName;

            p_XmlReader.ReadStartElement(JahrNode);

            while (!(p_XmlReader.LocalName == JahrNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "Gesetzliche":
                        p_Jahr.GesetzlicheDauer.Jahre = p_XmlReader.GetAttribute("Dauer").XMLStringToInt32(0);
                        p_Jahr.GesetzlicheDauer.Startgenauigkeit = (Galnelio.Wirtschaftlichkeit.enums.Startgenauigkeit)Galnelio.Helper.Enum.getEnumFromName(typeof(Galnelio.Wirtschaftlichkeit.enums.Startgenauigkeit), p_XmlReader.GetAttribute("Startgenauigkeit"));
                        p_XmlReader.Read();
                        break;
                    case "Eigenverbrauchsquote":
                        p_Jahr.Eigenverbrauchsquote = p_XmlReader.GetAttribute("Schwelle").XMLStringToInt32(0);
                        p_XmlReader.Read();
                        break;
                    case "Anlagentyp":
                        if (p_XmlReader.HasAttributes) {
                            while (p_XmlReader.MoveToNextAttribute()) { //Attribute durchgehen
                                Anlagentyp anlagentyp = new Anlagentyp();
                                anlagentyp.Key = p_XmlReader.Value;

                                foreach (IErlaubterWert item in p_ListeErlaubteWerteVonAnlagentyp) {
                                    if (item.Key == anlagentyp.Key) {//hat den erlaubten Wert als Namen
                                        anlagentyp.Name = item.Name;
                                        break;
                                    }
                                }

                                Anlagentyp gruppe = new Anlagentyp() { Key = p_XmlReader.Name, Gruppe = anlagentyp };

                                foreach (IErlaubterWert item in p_ListeErlaubteWerteVonAnlagentyp) {
                                    if (item.Key == gruppe.Key) {//hat den erlaubten Wert als Namen
                                        gruppe.Name = item.Name;
                                        break;
                                    }
                                }
                                //gruppe festhalten für spätere Verwendung bei default
                                p_Jahr.Anlagentypen.Add(gruppe);
                            }
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_XmlReader.Read();
                        break;
                    case "DefaultWert"://Es gibt auch Anlagentypen: "StandardGewerbe"
                        if (p_XmlReader.HasAttributes) {
                            while (p_XmlReader.MoveToNextAttribute()) { //move to gruppe, default 
                                SetzeDefaultWertSpezifizierungDerAnlagentype(p_Jahr, p_XmlReader.Value, p_XmlReader.Name);
                            }
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        foreach (Anlagentyp item in p_Jahr.Anlagentypen) {
                            if (item.Key == p_XmlReader.LocalName) {
                                FillSchwellenVomAnlagentypFromXmlRev2(p_XmlReader, item);
                            }
                        }
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// EIV vom Anlagentyp mit allen seinen Eigenschaften und Untereigenschaften lesen Revision 2.
        /// </summary>
        /// <param name="p_XmlReader">XMLReader.</param>
        /// <param name="p_Anlagentyp">Anlagentyp Instanz.</param>
        private static void FillSchwellenVomAnlagentypFromXmlRev2(XmlReader p_XmlReader, Anlagentyp p_Anlagentyp) {
            // The method must be called on the start tag of the entry element and returns on its
            // end tag.
            string AnlagentypNode = p_XmlReader.LocalName; //merken für Ende des Anlagentypes

            p_XmlReader.ReadStartElement(AnlagentypNode);

            while (!(p_XmlReader.LocalName == AnlagentypNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "SchwellenNetzeinspeisung":
                        if (p_Anlagentyp.SchwellenNetzeinspeisung == null) {
                            p_Anlagentyp.SchwellenNetzeinspeisung = new List<ISchwelle>();
                        }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenNetzeinspeisung);
                        p_XmlReader.Read();
                        break;
                    case "SchwellenEigenverbrauchsquoteUnterschritten":
                        if (p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten == null) {
                            p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten = new List<ISchwelle>();
                        }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenEigenverbrauchsquoteUnterschritten);
                        p_XmlReader.Read();
                        break;
                    case "SchwellenEigenverbrauchsquoteUeberschritten":
                        if (p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten == null) {
                            p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten = new List<ISchwelle>();
                        }
                        FillListeSchwellenFromXml(p_XmlReader, p_Anlagentyp.SchwellenEigenverbrauchsquoteUeberschritten);
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        #region Allgemeine for each-Funktionen r3

        /// <summary>
        /// Liste mit erlaubten Werten aus dem XmlReader füllen. Revision 1, 2 und 3. ListeErlaubteWerte ist nur ein Pointer.
        /// </summary>
        /// <param name="p_XmlReader">Das XmlReader-Objekt.</param>
        /// <param name="p_ListeErlaubteWerte">Die ,zu füllende Liste.</param>
        /// <param name="p_Logging">Die ,zu füllende Meldungenliste.</param>
        private static void FillListeErlaubteWerteFromXml(XmlReader p_XmlReader, List<IErlaubterWert> p_ListeErlaubteWerte, List<string> p_Logging) {
            // The method must be called on the list's start tag and returns on its end tag without
            // reading past it. The top-level loop then steps over that end tag.
            string ErlaubteWerteNode = p_XmlReader.LocalName; //merken für Ende der erlaubten Wert

            p_XmlReader.ReadStartElement(ErlaubteWerteNode);

            while (!(p_XmlReader.LocalName == ErlaubteWerteNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    // An ErlaubterWert is added even when it has no attributes, and then its Key
                    // stays unset. Duplicate keys are kept. Later name lookups use the first one.
                    case "ErlaubterWert":
                        ErlaubterWert erlaubterWert = new ErlaubterWert();
                        if (p_XmlReader.HasAttributes) {
                            while (p_XmlReader.MoveToNextAttribute()) {
                                switch (p_XmlReader.Name) {
                                    case "key":
                                        // GetAttribute works while positioned on an attribute, so
                                        // this reads the key without leaving the attribute walk.
                                        erlaubterWert.Key = p_XmlReader.GetAttribute("key");
                                        break;
                                    default: //Name-Element und Attributsmehrsprachlichkeit füllen
                                        // Every attribute other than "key" is handed to the
                                        // multilingual reader, which fills erlaubterWert.Name. The
                                        // messages it returns are added to the load log.
                                        var mehrsprachlichkeiten = Galnelio.Contracts.adapter.WerteAusXmlReaderLesen.ReadMehrsprachlichkeitFromXmlReader(p_XmlReader, erlaubterWert.Name);
                                        if (mehrsprachlichkeiten.Count > 0) {
                                            p_Logging.AddRange(mehrsprachlichkeiten);
                                        }
                                        break;
                                }
                            }
                            // The reader must be back on the element before Read, otherwise Read
                            // would continue from the last attribute.
                            p_XmlReader.MoveToElement(); //wieder auf den Attribute-besitzenden Knoten stellen
                        }
                        p_ListeErlaubteWerte.Add(erlaubterWert);
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// Eine Liste mit mit Schwellen in einen bestimmten XML-Reader-Kontext füllen. Revision 1, 2 und 3.
        /// </summary>
        /// <param name="p_XmlReader">Der XML-Reader.</param>
        /// <param name="p_ListeSchwellen">Die Liste die gefüllt werden muss.</param>
        private static void FillListeSchwellenFromXml(XmlReader p_XmlReader, List<ISchwelle> p_ListeSchwellen) {
            // This helper is shared by every threshold list and by MaximaleProzentsaetze. It must
            // be called on the list's start tag and returns on its end tag, or on the element
            // itself when it is empty.
            string MaximalerProzentsatzDerFoerderungNode = p_XmlReader.LocalName; //merken für Ende der erlaubten Wert

            if (p_XmlReader.IsEmptyElement) {
                return;
            }
            p_XmlReader.ReadStartElement(MaximalerProzentsatzDerFoerderungNode);

            while (!(p_XmlReader.LocalName == MaximalerProzentsatzDerFoerderungNode && p_XmlReader.NodeType == XmlNodeType.EndElement)) {
                if (p_XmlReader.NodeType == XmlNodeType.EndElement) //wenn es nach unten geht bis zur letzten node
                {
                    p_XmlReader.Read();
                    continue;
                }
                switch (p_XmlReader.LocalName) {
                    case "Schwelle":
                        // A Schwelle without attributes is not added.
                        if (p_XmlReader.HasAttributes) {
                            Schwelle erlaubterWert = new Schwelle();
                            // A missing or unparsable min or max becomes 0.
                            erlaubterWert.Min = p_XmlReader.GetAttribute("min").XMLStringToDouble(0);
                            erlaubterWert.Max = p_XmlReader.GetAttribute("max").XMLStringToDouble(0);
                            // Value and Grenze are kept as raw strings. A missing attribute gives
                            // null.
                            erlaubterWert.Value = p_XmlReader.GetAttribute("value");
                            erlaubterWert.Grenze = p_XmlReader.GetAttribute("grenze");
                            // Anteilig is false unless it parses as true.
                            erlaubterWert.Anteilig = p_XmlReader.GetAttribute("anteilig").XMLStringToBoolean(false);
                            p_ListeSchwellen.Add(erlaubterWert);
                        }
                        p_XmlReader.Read();
                        break;
                    default:
                        p_XmlReader.ReadInnerXml();
                        break;
                }
            }
        }

        /// <summary>
        /// Standardwert des Anlagentyps in allen Anlagentypen in Jahr setzen
        /// </summary>
        /// <param name="p_Jahr">Jahr-Objekt dem der Anlagentyp gehört</param>
        /// <param name="p_KeyAnlagentyp">Key des Anlagentyps</param>
        /// <param name="p_KeyGruppeAnlagentyp">Key des Anlagentyp</param>
        private static void SetzeDefaultWertSpezifizierungDerAnlagentype(Jahr p_Jahr, string p_KeyAnlagentyp, string p_KeyGruppeAnlagentyp) {
            // Every matching entry is flagged, and the flag is never cleared. Gruppe is set on all
            // entries because the Anlagentyp cases always create it. For example, entry Key "a"
            // with Gruppe.Key "b" is flagged by the call ("a", "b").
            foreach (Anlagentyp item in p_Jahr.Anlagentypen) {
                if (item.Key == p_KeyAnlagentyp && item.Gruppe.Key == p_KeyGruppeAnlagentyp) {
                    item.DefaultInGruppe = true;
                }
            }
        }

        #endregion
    }
}
