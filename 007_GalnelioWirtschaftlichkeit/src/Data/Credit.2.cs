/*
 * Read-only aliases under which the project calculation reads a credit: they point to Condition,
 * Variant, Year and Amount. The three methods pass year and starting month unchanged to the
 * credit's own Tilgung, Zinsen and Ansparung calculations.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Kreditdaten liest.
    /// </summary>
    public partial class Credit
    {
        public CreditCondition Conditions { get { return Condition; } }
        public CreditCondition Darlehensbedingung { get { return Condition; } }
        /// <summary>
        /// Without a condition the type reads as Kredit, not Standard; with one it is the
        /// condition's own type.
        /// </summary>
        public CreditConditionTyp ConditionTyp { get { return Condition == null ? CreditConditionTyp.Kredit : Condition.ConditionTyp; } }

        /// <summary>Tilgungsplan der gewählten Variante</summary>
        public CreditVariant Amortisation { get { return Variant; } }

        /// <summary>Jahr der Auszahlung</summary>
        public int Start { get { return Year; } }
        /// <summary>
        /// Start and StartYear both give the payout year.
        /// </summary>
        public int StartYear { get { return Year; } }

        /// <summary>ausgezahlter Betrag</summary>
        public decimal Capital { get { return Amount; } }
        public decimal Sum { get { return Amount; } }
        /// <summary>
        /// Capital, Sum and CreditAmount are the same amount under three names.
        /// </summary>
        public decimal CreditAmount { get { return Amount; } }

        public decimal BausparerAmortisation(int year, int monthBegin)
        {
            return GetTilgung(year, monthBegin);
        }

        public decimal BausparerInterest(int year, int monthBegin)
        {
            return GetZinsen(year, monthBegin);
        }

        public decimal BausparangebotAnsparung(int year, int monthBegin)
        {
            return GetAnsparung(year, monthBegin);
        }
    }
}
