using System.Collections;

namespace Galnelio.Wirtschaftlichkeit
{
    public partial class StringTable
    {
        // The built-in tables hold no entries of their own, so a key without a registered
        // callback is shown as it is.
        /// <summary>
        /// Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
        /// returned as text.
        /// </summary>
        public static string GetString(int p_Nummer)
        {
            return p_Nummer.ToString();
        }

        private void InitTableDE(int index)
        {
            strings[index] = new Hashtable();
        }

        private void InitTableEN(int index)
        {
            strings[index] = new Hashtable();
        }

        private void InitTableFR(int index)
        {
            strings[index] = new Hashtable();
        }

        private void InitTableIT(int index)
        {
            strings[index] = new Hashtable();
        }
    }
}
