/*
 * Enumerations for how the legal funding period starts (commissioning year or exact day) and for
 * the kind of loan (annuity or installment).
 */
namespace Galnelio.Wirtschaftlichkeit.enums
{
    /// <summary>Beginn der gesetzlichen Förderdauer</summary>
    public enum Startgenauigkeit
    {
        Inbetriebnahmejahr,
        Tagesgenau
    }

    public enum Kreditart
    {
        Annuitaetendarlehen,
        Ratenkredit
    }
}
