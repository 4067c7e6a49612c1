/*
 * Holds the feed-in tariff data: a list of countries with per-year entries, plus four lists of
 * allowed values. The constructor creates every list empty, so none is null unless a setter later
 * assigns null. Both lookups select countries by Key and then years whose Name equals the
 * four-digit year of the commissioning date. They then read data stored on those year entries.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.datacontracts
{
    public class Einspeiseverguetungsdaten : IEinspeiseverguetungsdaten
    {
        public Einspeiseverguetungsdaten()
        {
            ErlaubteWerteVonSchwellentyp = new List<IErlaubterWert>();
            ErlaubteWerteVonAnlagentyp = new List<IErlaubterWert>();
            ErlaubteWerteVonLand = new List<IErlaubterWert>();
            ErlaubteWerteVonStartgenauigkeit = new List<IErlaubterWert>();
            Laender                     = new List<ILand>();
        }
        /// <summary>
        /// Can be replaced through the setter, but both lookup methods enumerate this list, so
        /// assigning null makes them throw.
        /// </summary>
        private List<ILand> _Laender;
        public List<ILand> Laender
        {
            get { return _Laender; }
            set { _Laender = value; }
        }

        private List<IErlaubterWert> _ErlaubteWerteVonAnlagentyp;
        public List<IErlaubterWert> ErlaubteWerteVonAnlagentyp
        {
            get { return _ErlaubteWerteVonAnlagentyp; }
            set { _ErlaubteWerteVonAnlagentyp = value; }
        }
        private List<IErlaubterWert> _ErlaubteWerteVonStartgenauigkeit;
        public List<IErlaubterWert> ErlaubteWerteVonStartgenauigkeit
        {
            get { return _ErlaubteWerteVonStartgenauigkeit; }
            set { _ErlaubteWerteVonStartgenauigkeit = value; }
        }
        private List<IErlaubterWert> _ErlaubteWerteVonLand;
        public List<IErlaubterWert> ErlaubteWerteVonLand
        {
            get { return _ErlaubteWerteVonLand; }
            set { _ErlaubteWerteVonLand = value; }
        }

        private List<IErlaubterWert> _ErlaubteWerteVonSchwellentyp;
        public List<IErlaubterWert> ErlaubteWerteVonSchwellentyp
        {
            get { return _ErlaubteWerteVonSchwellentyp; }
            set { _ErlaubteWerteVonSchwellentyp = value; }
        }

        /// <summary>
        /// Returns null when no country with this key has a year entry for the date's year. For
        /// example, 15 March 2021 is compared as the string "2021".
        /// </summary>
        public ISchwelleList GetSchwellenMaximalerProzentsatzDerFoerderung(string p_LandKey
                                                                         , DateTime p_Inbetriebnahmedatum)
        {
            ISchwelleList _ReturnValue = null;
            foreach (ILand _Land in Laender.Where(p_Land => p_Land.Key == p_LandKey))
            {
                foreach (IJahr _Jahr in _Land.Jahre.Where(p_Jahr => p_Jahr.Name == p_Inbetriebnahmedatum.ToString("yyyy")))
                {
                    _ReturnValue = _Jahr.MaximalerProzentsatzDerFoerderung;
                    // This break only leaves the year loop and the country loop keeps going. If
                    // several countries share the key, the last one with a matching year decides
                    // the result.
                    break;
                }
            }
            return _ReturnValue;
        }

        /// <summary>
        /// Never returns null; when no country or year matches, the result is an empty list.
        /// Entries from every matching country and year are appended in enumeration order, and
        /// duplicates are kept.
        /// </summary>
        public List<IAnlagentyp> GetAlleAnlagentypenOhneGruppentypen(string p_LandKey
                                                                   , DateTime p_Inbetriebnahmedatum)
        {
            List<IAnlagentyp> _ReturnValue = new List<IAnlagentyp>();

            foreach (ILand _Land in Laender.Where(p_Land => p_Land.Key == p_LandKey))
            {
                foreach (IJahr _Jahr in _Land.Jahre.Where(p_Jahr => p_Jahr.Name == p_Inbetriebnahmedatum.ToString("yyyy")))
                {
                    foreach (IAnlagentyp _AE in _Jahr.Anlagentypen)
                    {
                        if (_AE.Gruppe != null)
                        {
                            _ReturnValue.Add(_AE);
                        }
                    }
                }
            }
            return _ReturnValue;
        }
    }
}
