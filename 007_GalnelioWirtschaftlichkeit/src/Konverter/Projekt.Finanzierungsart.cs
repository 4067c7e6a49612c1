namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    // Written from its caller (008 GUI/Service UserWirtschaftlichkeitsFinanzierung.5): the kind of
    // financing the economics page chose, a held value (empty until the page sets it).
    public partial class Projekt
    {
        public string Finanzierungsart { get; set; } = string.Empty;
    }
}
