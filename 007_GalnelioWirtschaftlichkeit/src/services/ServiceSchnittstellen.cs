/*
 * Service contracts for the economics calculation. They cover yearly operating-cost and
 * cost-escalation series over a runtime, a yield factor for the commissioning year weighted by the
 * commissioning month, and the quota of legally funded energy and the energy split. A further
 * contract reads the tariff XML file and computes the legal feed-in rate for a country, date,
 * plant type and power.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public interface IBetriebskostenService
    {
        double[] CalcBetriebskosten(IBetriebskosten p_Betriebskosten, int p_LaufzeitInJahren);
    }

    public interface IKostenentwicklungService
    {
        double[] CalcKostenentwicklung(double p_Startwert, double p_AnpassungDesStartwertesProJahrinProzent, int p_LaufzeitInJahren);
    }

    public interface IMonatsgewichtungService
    {
        double BerechneErtragsfaktorFuersInbetriebnahmejahr(int p_Inbetriebnahmemonat, double[] p_Monatsverteilung);
    }

    public interface IMarktintegrationsmodelService
    {
        double GetQuoteDerMaximalGesetzlichGefoerdertenEnergieInProzent(IAnlagentyp p_anlagentyp, List<ISchwelle> p_ListeSchwelleMaximaleFoerderquote, DateTime p_Inbetriebnahme, double p_NennleistungSolargenerator_kWp);
        IProzentualeVerteilungDerProduziertenEnergie CalcProzentualeVerteilungDerProduziertenEnergie(double p_MaximalquoteFuerNetzeinspeisungInProzent, double p_EigenverbrauchsAnteilInProzent);
    }

    public interface IEinspeiseverguetungService
    {
        /// <summary>
        /// Raised with a list of strings once reading of the countries with legal funding is
        /// finished.
        /// </summary>
        event Action<List<string>> EinlesenDerLaenderMitGesetzlicherFoerderungFertig;
        /// <summary>
        /// Returns nothing; it takes the target data object as a parameter, and
        /// p_UseByteTransformation selects whether the file bytes go through the byte
        /// transformation.
        /// </summary>
        void LeseXmlDateiDerEinspeiseverguetungEin(FileInfo p_Dateiname, bool p_UseByteTransformation, IEinspeiseverguetungsdaten p_Einspeiseverguetungsdaten);
        double CalcGesetzlicheVerguetungNetzeinspeisungEurocentProkWh(List<ILand> p_Laender, ILand p_Land, DateTime p_Inbetriebnahme, IAnlagentyp p_Anlagentyp, double p_NennleistungSolargenerator_kWp);
    }
}
