/*
 * Looks up display text for a key in one of two ways: through an external text delegate with
 * optional key prefixes, or, when no delegate is set, through an in-memory table built on first
 * use by the per-language init methods. GetString is the lookup path, and WriteString(int)
 * rebuilds the table and writes one language's entries to a file. Both use the static table field,
 * so writing a file also replaces the cache that later lookups read.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Galnelio.Wirtschaftlichkeit
{
    /// <summary>
    /// Verwaltet deutsche und englische Übersetzungen
    /// </summary>
    public partial class StringTable
    {
        /// <summary>
        /// Shared cache, created on the first fallback lookup and replaced on each call to
        /// WriteString(int).
        /// </summary>
        static StringTable table;
        /// <summary>
        /// One hashtable per language index, keyed by source text. The constructor fills each slot
        /// through its init method.
        /// </summary>
        Hashtable[] strings;
        private static Hashtable Tabelle;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public StringTable()
        {
            strings = new Hashtable[5];
            InitTableDE(0);
            InitTableEN(1);
            InitTableFR(3);
            InitTableIT(4);
        }

        /// <summary>
        /// Marked obsolete with error set to true, so any call fails to compile. The body does
        /// nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [Obsolete("Bitte Init-Klasse und Init() verwenden", true)]
        public static void Init(delegateGetText p_GetText) { }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [Obsolete("Bitte Init-Klasse und Init() verwenden", true)]
        public static void Init(delegateGetText p_GetText, string p_prefix) { }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [Obsolete("Bitte Init-Klasse und Init() verwenden", true)]
        public static void Init(delegateGetText p_GetText, List<string> p_ListPrefixe) { }

        /// <summary>
        /// Gibt den gewünschten String in der Spracheinstellung zurück
        /// </summary>
        /// <param name="desc">Der zu übersetzende String</param>
        /// <returns>Die übersetzte Zeichenfolge falls verfügbar ansonsten die Originalzeichenfolge</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetString(string desc)
        {
            string ss = desc;

            if (InitKlasse.Instance.GetGetText() != null)
            {
                if (InitKlasse.Instance.GetPrefix() != null && InitKlasse.Instance.GetPrefix().Count != 0)
                {
                    // Tries the prefixes in order and stops at the first one whose result differs,
                    // ignoring case, from the prefixed key. For example, with prefixes A_ and B_
                    // and key X, if the delegate returns "A_X" unchanged, it goes on to "B_X". If
                    // no prefix matches, the last delegate result is returned.
                    foreach (string prefix in InitKlasse.Instance.GetPrefix())
                    {
                        ss = InitKlasse.Instance.GetGetText()(prefix + desc);
                        if (!ss.Equals(prefix + desc, StringComparison.CurrentCultureIgnoreCase))
                            break;
                    }
                    return ss;
                }
                ss = InitKlasse.Instance.GetGetText()(desc);
                return ss;
            }

            int i = 0;
            if (table == null) table = new StringTable();
            // The fallback always reads index 0. A missing or empty entry returns the key itself.
            ss = string.IsNullOrEmpty((string)table.strings[i][desc]) ? desc : (string)table.strings[i][desc];
            // These are verbatim strings, so the two-character sequence backslash-n becomes
            // backslash-r-backslash-n, not a real line break.
            ss = ss.Replace(@"\n", @"\r\n");
            ss = ss.Replace("{T1}", "{T2}");
            ss = ss.Replace("{T3}", "{T4}");
            ss = ss.Replace("{T5}", "{T6}");
            return ss;
        }
        /// <summary>
        /// Gibt einen leeren String zurück
        /// </summary>
        /// <param name="desc">Der zu Übersetzende Text</param>
        /// <returns>leerer String</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string WriteString(string desc)
        {
            // Ignores its argument.
            return "";
        }
        /// <summary>
        /// Schreibt die Strings anhand der gewählten Sprache in eine Datei.
        /// </summary>
        /// <param name="language">
        /// Auswahl der Priorisierte Sprache der Datei.
        /// 0 = Deutsch
        /// 1 = Englisch
        /// 2 = Spanisch
        /// 3 = Französisch
        /// 4 = Italienisch
        /// </param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string WriteString(int language)
        {
            table = new StringTable();
            // Creates or overwrites Strings.txt in the current working directory. The finally
            // block closes the writer even if enumeration throws.
            TextWriter ts = new StreamWriter("Strings.txt");
            try
            {
            var tmp = table.strings[language].GetEnumerator();
                while (tmp.MoveNext())
                {
                    string def = ((DictionaryEntry)tmp.Current).Value.ToString().Replace("{T6}", "{T7}");
                    // Each line holds the key, an equals sign, the value, then the quoted marker
                    // and a semicolon.
                    ts.WriteLine("{0} = {1} \"#_#_#_0\";", ((DictionaryEntry)tmp.Current).Key, def);
                }
            }
            finally
            {
                ts.Close();
            }
            return "";
        }
    }
}
