using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.Table;

namespace Galnelio.Wirtschaftlichkeit
{
    /// <summary>
    /// Einstellungen, die das Hauptprogramm dem Wirtschaftlichkeitsmodul beim Start übergibt
    /// (Texte, Präfixe der Textschlüssel, Pfad der Einspeisevergütungsdatei, Tabellenfarben).
    /// Das Hauptprogramm setzt <see cref="Init"/> auf eine abgeleitete Klasse.
    /// </summary>
    public class InitKlasse
    {
        private static InitKlasse s_Init = new InitKlasse();

        /// <summary>die beim Start gesetzte Instanz</summary>
        public static InitKlasse Init
        {
            get { return s_Init; }
            set { s_Init = value ?? new InitKlasse(); }
        }

        /// <summary>die gültige Instanz</summary>
        public static InitKlasse Instance
        {
            get { return Init; }
        }

        public virtual string GetPfadEinspeiseverguetungsdatei()
        {
            return string.Empty;
        }

        /// <summary>Übersetzungsfunktion; ohne sie gelten die eigenen Tabellen</summary>
        public virtual delegateGetText GetText()
        {
            return null;
        }

        public delegateGetText GetGetText()
        {
            return GetText();
        }

        /// <summary>Präfixe, die den Textschlüsseln vorangestellt werden</summary>
        public virtual List<string> GetPrefix()
        {
            return null;
        }

        /// <summary>Zeilen ohne Werte in den Plänen anzeigen</summary>
        public virtual bool NichtgefuellteTabellenzeilenSichtbar()
        {
            return false;
        }

        public virtual TableColor FarbeFinanzplan()
        {
            return TableColor.Blue;
        }

        public virtual TableColor FarbeErfolgsrechnung()
        {
            return TableColor.Orange;
        }

        public virtual TableColor FarbeLiquiditaetsplan()
        {
            return TableColor.Purple;
        }
    }
}
