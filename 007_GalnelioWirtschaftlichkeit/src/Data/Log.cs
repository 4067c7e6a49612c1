using System;
using System.IO;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>Protokoll der Fehler der Berechnung</summary>
    internal static class Log
    {
        /// <summary>Hängt die Meldung mit Zeitstempel an die Protokolldatei im Temp-Verzeichnis an.</summary>
        public static void WriteToFile(string p_Meldung)
        {
            try
            {
                File.AppendAllText(Path.Combine(Path.GetTempPath(), "Wirtschaftlichkeit.log"), DateTime.Now.ToString("s") + " " + p_Meldung + Environment.NewLine);
            }
            catch (IOException)
            {
            }
        }
    }
}
