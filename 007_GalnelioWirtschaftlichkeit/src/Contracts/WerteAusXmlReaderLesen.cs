using System.Collections.Generic;
using System.Xml;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Contracts.adapter
{
    internal static class WerteAusXmlReaderLesen
    {
        /// <summary>
        /// Übernimmt das Attribut, auf dem der Reader steht, als Text der Sprache mit dem
        /// Attributnamen (z. B. de="Deutschland"). Gibt die Meldungen des Lesens zurück.
        /// </summary>
        public static List<string> ReadMehrsprachlichkeitFromXmlReader(XmlReader p_XmlReader, IMehrsprachlichkeit p_Mehrsprachlichkeit)
        {
            List<string> meldungen = new List<string>();
            if (p_Mehrsprachlichkeit == null)
            {
                meldungen.Add("WerteAusXmlReaderLesen::" + p_XmlReader.Name + "::no target");
                return meldungen;
            }
            p_Mehrsprachlichkeit.Texte[p_XmlReader.Name] = p_XmlReader.Value;
            return meldungen;
        }
    }
}
