/*
 * Declares an empty StringTable part, a language enum and a text-lookup delegate.
 */
using System.Windows.Forms;

namespace Galnelio.Wirtschaftlichkeit
{
    public partial class StringTable
    {
    }

    public enum LanguageId : int { De = 0, En = 1, Tr = 2 };

    public delegate string delegateGetText(string ID);
}
