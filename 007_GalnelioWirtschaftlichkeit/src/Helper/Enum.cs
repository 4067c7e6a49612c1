using System;

namespace Galnelio.Helper
{
    /// <summary>Hilfen für Aufzählungen</summary>
    internal static class Enum
    {
        /// <summary>
        /// Der Wert der Aufzählung mit dem Namen (ohne Beachtung der Groß-/Kleinschreibung);
        /// ohne passenden Namen der erste Wert der Aufzählung.
        /// </summary>
        public static object getEnumFromName(Type p_EnumTyp, string p_Name)
        {
            foreach (string name in System.Enum.GetNames(p_EnumTyp))
            {
                if (string.Equals(name, p_Name, StringComparison.OrdinalIgnoreCase))
                {
                    return System.Enum.Parse(p_EnumTyp, name);
                }
            }
            return System.Enum.GetValues(p_EnumTyp).GetValue(0);
        }
    }
}
