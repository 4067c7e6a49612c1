namespace Galnelio.Wirtschaftlichkeit.models
{
    /// <summary>Aufteilung der erzeugten Energie in Netzeinspeisung, Eigenverbrauch und Direktvermarktung</summary>
    public class ProzentualeVerteilungDerProduziertenEnergie : IProzentualeVerteilungDerProduziertenEnergie
    {
        public double NetzeinspeisungInProzent { get; set; }
        public double EigenverbrauchInProzent { get; set; }
        public double DirektvermarktungInProzent { get; set; }
    }
}
