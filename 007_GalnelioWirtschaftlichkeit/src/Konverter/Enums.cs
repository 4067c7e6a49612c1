/*
 * Option sets that state how investment costs, dismantling costs, operating costs and the feed-in
 * tariff are given or computed.
 */
namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public enum BerechnungInvestitionskosten
    {
        Detailliert,
        Pauschal,
        Spezifisch
    }

    public enum AngabeRueckbaukosten
    {
        Einmalbetrag,
        Rueckstellung
    }

    public enum BetriebskostenAngabe
    {
        Pauschal,
        Absolut
    }

    public enum EinspeiseverguetungBerechnenAus
    {
        ManuelleEingabe,
        Voreinstellungen
    }
}
