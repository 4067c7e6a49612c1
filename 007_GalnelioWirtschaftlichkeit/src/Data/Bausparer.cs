/*
 * Plain data holder for one year of a building-savings contract, with saving-phase and loan-phase
 * values side by side. It has no logic, so keeping the fields consistent is up to the caller.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Eine Zahlung eines Bausparvertrags (Ansparrate oder Tilgungsrate)
    /// </summary>
    public class Bausparer
    {
        public int Jahr { get; set; }
        public decimal Ansparrate { get; set; }
        public decimal Ansparsumme { get; set; }
        public decimal ZinsGuthaben { get; set; }
        public decimal ZinsZwFinanz { get; set; }
        public decimal Kreditsumme { get; set; }
        public decimal Zins { get; set; }
        public decimal Tilgung { get; set; }
    }
}
