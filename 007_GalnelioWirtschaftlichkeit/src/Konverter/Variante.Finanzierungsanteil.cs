namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    // Written from its caller (008 GUI/Service UserWirtschaftlichkeitsFinanzierung.8): the share of
    // the investment (percent) a loan of this variant finances; a held value, 0 until it is set.
    public partial class Variante
    {
        public decimal Finanzierungsanteil { get; set; }
    }
}
