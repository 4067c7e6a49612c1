namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Variante liest.
    /// </summary>
    public partial class CreditVariant
    {
        /// <summary>Laufzeit in Jahren und Monaten</summary>
        public int Periods { get { return Period; } }
        public decimal MonthPeriod { get { return Period * 12; } }

        /// <summary>tilgungsfreie Anlaufzeit in Monaten</summary>
        public decimal MonthDelay { get { return PeriodAmortisationFree * 12; } }

        /// <summary>Jahre mit Tilgung</summary>
        public int AnnuityPeriodCount { get { return Period - PeriodAmortisationFree; } }

        /// <summary>Zinsbindung in Monaten</summary>
        public decimal PeriodLock { get { return InterestBinding * 12; } }
    }
}
