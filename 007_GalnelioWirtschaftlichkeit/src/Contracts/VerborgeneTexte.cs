namespace Galnelio.Practices.Helper
{
    /// <summary>
    /// Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
    /// returned as text.
    /// </summary>
    internal static class StringTable
    {
        public static string GetString(int p_Nummer)
        {
            return p_Nummer.ToString();
        }
    }
}

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
    /// returned as text.
    /// </summary>
    internal static class Resources
    {
        public static string GetString(int p_Nummer)
        {
            return p_Nummer.ToString();
        }
    }
}

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
    /// returned as text.
    /// </summary>
    internal class GalnelioMessages
    {
        public static readonly GalnelioMessages Default = new GalnelioMessages();

        public string GetString(int p_Nummer)
        {
            return p_Nummer.ToString();
        }
    }
}
