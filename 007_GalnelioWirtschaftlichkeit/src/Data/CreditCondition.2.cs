namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Kreditkondition liest.
    /// </summary>
    public partial class CreditCondition
    {
        public CreditConditionTyp Typ { get { return ConditionTyp; } }
        public CreditConditionTyp TypDarlehensbedingung { get { return ConditionTyp; } }

        /// <summary>Berechnungsweise: Bausparer oder Standardkredit</summary>
        public CreditConditionTyp Method
        {
            get { return ConditionTyp == CreditConditionTyp.Bausparer ? CreditConditionTyp.Bausparer : CreditConditionTyp.Standard; }
        }

        /// <summary>Auszahlungskurs in Prozent</summary>
        public decimal Rate { get { return Payout; } }
        public decimal AdjustedCapital { get { return Payout; } }

        /// <summary>Abstand der Zahlungen als Anteil eines Jahres und in Monaten</summary>
        public decimal Payments { get { return AmortisationFreq; } }
        public decimal PaymentLimit { get { return AmortisationFreq * 12; } }

        /// <summary>Der Zins steigt nach der Zinsbindung um NominalInterest Prozentpunkte</summary>
        public bool VariableInterest { get { return HasInterestInc; } }
        public decimal NominalInterest { get { return InterestInc; } }
    }
}
