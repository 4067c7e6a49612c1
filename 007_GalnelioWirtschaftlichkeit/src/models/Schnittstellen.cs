/*
 * Interfaces of the economics model. The tariff data form a tree of country, year, plant type and
 * thresholds, with lists of allowed values taken from the tariff file. Further interfaces describe
 * the loan definition and its monthly series, the operating costs, and the percentage split of
 * produced energy. IEinspeiseverguetungsdaten also answers threshold and plant-type queries by
 * country key and commissioning date.
 */
using System;
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.enums;

namespace Galnelio.Wirtschaftlichkeit.models
{
    /// <summary>Text in mehreren Sprachen</summary>
    public interface IMehrsprachlichkeit
    {
        /// <summary>Text in der aktuellen Sprache</summary>
        string Name { get; }

        /// <summary>Texte je Sprachkürzel</summary>
        Dictionary<string, string> Texte { get; }
    }

    /// <summary>Erlaubter Wert einer Werteliste der Einspeisevergütungsdatei</summary>
    public interface IErlaubterWert
    {
        string Key { get; set; }
        IMehrsprachlichkeit Name { get; set; }
    }

    public interface IEinspeiseverguetungsdaten
    {
        List<ILand> Laender { get; set; }
        List<IErlaubterWert> ErlaubteWerteVonAnlagentyp { get; set; }
        List<IErlaubterWert> ErlaubteWerteVonStartgenauigkeit { get; set; }
        List<IErlaubterWert> ErlaubteWerteVonLand { get; set; }
        List<IErlaubterWert> ErlaubteWerteVonSchwellentyp { get; set; }
        ISchwelleList GetSchwellenMaximalerProzentsatzDerFoerderung(string p_LandKey, DateTime p_Inbetriebnahmedatum);
        List<IAnlagentyp> GetAlleAnlagentypenOhneGruppentypen(string p_LandKey, DateTime p_Inbetriebnahmedatum);
    }

    public interface ILand
    {
        string Key { get; set; }
        IMehrsprachlichkeit Name { get; set; }
        /// <summary>
        /// Get-only, so callers change the list's contents rather than replace it.
        /// </summary>
        List<IJahr> Jahre { get; }
    }

    public interface IJahr
    {
        string Name { get; set; }
        /// <summary>
        /// Get-only; Startgenauigkeit decides whether the period of Jahre counts from the
        /// commissioning year or from the exact day.
        /// </summary>
        IGesetzlicheDauer GesetzlicheDauer { get; }
        int Eigenverbrauchsquote { get; set; }
        /// <summary>
        /// The Jahr class accepts only its own SchwelleList in this setter.
        /// </summary>
        ISchwelleList MaximalerProzentsatzDerFoerderung { get; set; }
        List<IAnlagentyp> Anlagentypen { get; }
    }

    public interface IGesetzlicheDauer
    {
        int Jahre { get; set; }
        Startgenauigkeit Startgenauigkeit { get; set; }
    }

    public interface IAnlagentyp
    {
        string Key { get; set; }
        IMehrsprachlichkeit Name { get; set; }
        IAnlagentyp Gruppe { get; set; }
        bool DefaultInGruppe { get; set; }
        /// <summary>die Schwellen wurden im Jahr vor dem Inbetriebnahmejahr gefunden</summary>
        bool zusatzlichesJahr { get; set; }
        List<ISchwelle> SchwellenNetzeinspeisung { get; set; }
        List<ISchwelle> SchwellenEigenverbrauchsquoteUnterschritten { get; set; }
        List<ISchwelle> SchwellenEigenverbrauchsquoteUeberschritten { get; set; }
    }

    public interface ISchwelle
    {
        double Min { get; set; }
        double Max { get; set; }
        string Value { get; set; }
        string Grenze { get; set; }
        bool Anteilig { get; set; }
    }

    /// <summary>
    /// A complete IList of thresholds plus the date on which they took effect.
    /// </summary>
    public interface ISchwelleList : IList<ISchwelle>
    {
        DateTime DatumDesInkrafttretens { get; set; }
    }

    /// <summary>Monatswerte eines Kredits</summary>
    public interface IKreditMonatswerte
    {
        /// <summary>
        /// In KreditMonatswerte all eight arrays of one instance have the same length.
        /// </summary>
        double[] Darlehensstand { get; }
        double[] Annuitaet { get; }
        double[] TilgungsRaten { get; }
        double[] Zinszahlung { get; }
        double[] Restschuld { get; }
        double[] TilgungsRatenKumuliert { get; }
        double[] ZinszahlungKumuliert { get; }
        double[] ZinsenUndTilgung { get; }
    }

    public interface IKreditDefinition
    {
        double Kredithoehe { get; }
        int LaufzeitInJahren { get; }
        double ZinssatzInProzent { get; }
        /// <summary>
        /// Two rates: ZinssatzInProzent for the ZinsbindungInJahre years of fixed interest,
        /// ZinssatzNachZinsbindungInProzent after them.
        /// </summary>
        int ZinsbindungInJahre { get; }
        double ZinssatzNachZinsbindungInProzent { get; }
        int TilgungsfreieJahre { get; }
        Konverter.Typ.Tilgungsfrequenz Tilgungsfrequenz { get; }
        int Startmonat { get; }
    }

    public interface IBetriebskosten
    {
        double KostenInEuro { get; }
        double ProzentualeTeuerungProJahr { get; }
    }

    /// <summary>Aufteilung der erzeugten Energie in Prozent</summary>
    public interface IProzentualeVerteilungDerProduziertenEnergie
    {
        /// <summary>
        /// These setters accept any value; a sum of 100 holds only when the values are computed by
        /// the class's constructor.
        /// </summary>
        double NetzeinspeisungInProzent { get; set; }
        double EigenverbrauchInProzent { get; set; }
        double DirektvermarktungInProzent { get; set; }
        /// <summary>Anteil des Eigenverbrauchs</summary>
        double ProzentSelbstVerbrauch { get; }
        /// <summary>Anteil der Netzeinspeisung</summary>
        double Prozent { get; }
        /// <summary>Anteil, der nicht direkt vermarktet wird (Einspeisung und Eigenverbrauch)</summary>
        double ProzentProduzierteEnergieKleiner10kWp { get; }
    }
}
