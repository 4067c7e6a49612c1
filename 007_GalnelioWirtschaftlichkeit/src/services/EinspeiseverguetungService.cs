using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using Galnelio.Wirtschaftlichkeit.adapter;
using Galnelio.Wirtschaftlichkeit.datacontracts;
using Galnelio.Wirtschaftlichkeit.enums;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public partial class EinspeiseverguetungService : IEinspeiseverguetungService
    {
        private static EinspeiseverguetungService s_Instance;

        private EinspeiseverguetungService()
        {
        }

        #region Properties

        /// <summary>
        /// Liefert die Singleton Instanize. 
        /// </summary>
        public static EinspeiseverguetungService Instance
        {
            // Lazy creation without a lock; the first instance stored atomically is kept and
            // returned to every caller.
            get
            {
                if (s_Instance == null)
                {
                    System.Threading.Interlocked.CompareExchange(ref s_Instance, new EinspeiseverguetungService(), null);
                }
                return s_Instance;
            }
        }
        #endregion


        #region readDatafromBasicFileSource

        private Action<List<string>> _Eingelesen;

        public event Action<List<string>> EinlesenDerLaenderMitGesetzlicherFoerderungFertig
        {
            add
            {
                Action<List<string>> wasTheValueBeforeMyWrite;
                Action<List<string>> currentValue = this._Eingelesen;
                Action<List<string>> shallBeNewValue;
                // Lock-free add: retry the combine until no other thread changed _Eingelesen
                // between the read and the CompareExchange. Adding the same handler twice
                // registers it twice.
                do
                {
                    wasTheValueBeforeMyWrite = currentValue;
                    // 1. copy value 
                    shallBeNewValue = (Action<List<string>>)Delegate.Combine(currentValue, value);
                    // 2. add observer - leave; another thread could have modified     
                    // 3. write new value if the existing value is still the 
                    // same as when we started --> but the write is a 
                    // so called 'interlocked' write
                    currentValue = System.Threading.Interlocked.CompareExchange<Action<List<string>>>(
                        ref this._Eingelesen, shallBeNewValue, wasTheValueBeforeMyWrite);
                    // 4. if another thread has changed the value in the meantime, 
                    // we do repeat our job until we add the observer 
                    // successfull   
                } while (currentValue != wasTheValueBeforeMyWrite);
            } 
            remove
            {
                Action<List<string>> wasTheValueBeforeMyWrite;
                Action<List<string>> currentValue = this._Eingelesen;
                Action<List<string>> shallBeNewValue;
                // Same retry loop as add. Delegate.Remove drops only the last occurrence of the
                // handler and leaves the list unchanged if it is absent.
                do
                {
                    wasTheValueBeforeMyWrite = currentValue;
                    shallBeNewValue = 
                        (Action<List<string>>)Delegate.Remove(currentValue, value);
                    currentValue = System.Threading.Interlocked.CompareExchange<Action<List<string>>>(
                        ref this._Eingelesen, shallBeNewValue, wasTheValueBeforeMyWrite);
                } while (currentValue != wasTheValueBeforeMyWrite);
            } 

        }
        /// <summary>
        /// Liest die Daten der Einspeisevergütung aus einer XML-Datei mit den gesetzlichen Förderungen.
        /// </summary>
        /// <param name="p_Dateiname">Der Gesamtname der XML-Datei</param>
        /// <param name="p_UseByteTransformation">True wenn die Daten verschlüsselt sind</param>
        /// <param name="p_Einspeiseverguetungsdaten">Wird mit den Daten der gesetzlichen Förderung
        /// aus der XML-Datei befüllt</param>
        public void LeseXmlDateiDerEinspeiseverguetungEin(FileInfo p_Dateiname, 
            Boolean p_UseByteTransformation, IEinspeiseverguetungsdaten p_Einspeiseverguetungsdaten)
        {
            if (p_Dateiname == null)
            {
                // The argument passed is used as the parameter name, not as the message.
                throw new ArgumentNullException("FileName is null.");
            }

            if (!p_Dateiname.Exists)
            {
                throw new FileNotFoundException("Die Datei konnte nicht gefunden werden.", p_Dateiname.FullName);
            }

            //eine .dat ist ByteTransformed, eine .xml aber nicht
            XmlReader myReader = p_UseByteTransformation 
                ? EinspeiseverguetungService.ToXmlReader(p_Dateiname.FullName) 
                : new XmlTextReader(p_Dateiname.FullName) { XmlResolver = null };

            // A new adapter is created on every call. Its Eingelesen handler forwards to this
            // service's own event.
            var laenderAdapter = new EinspeiseverguetungFromXml();
            laenderAdapter.Eingelesen += Laender_Eingelesen;

            //Führt man Inject() an den Beginn dieser Methode, so kann der
            //Observer "Einlesen_Changed" nicht sauber hinzugefügt werden.
            //Daher das Vorgehen: erst Observer hinzufügen, dann injection.
            laenderAdapter.Inject(p_Einspeiseverguetungsdaten);
            // Reads the whole document into p_Einspeiseverguetungsdaten. The reader is created
            // here and not disposed here.
            laenderAdapter.Einlesen(myReader, 0);
        }

        /// <summary>
        /// Liefert einen XmlReader für die relevanten Daten der EinspeiseverguetungsXmlDatei.
        /// Bei der Konversion der Daten wird eine ByteTransformation mit festgelegtem Schlüssel verwendet.
        /// </summary>
        /// <param name="p_Dateiname">Der Pfad und der Name der Datei mit den Einspeiseverguetungsdaten im ByteFormat.</param>
        /// <returns>Der XmlReader mit den entschlüsselten und entpackten Daten.</returns>
        internal static XmlReader ToXmlReader(String p_Dateiname)
        {
            byte[] data = File.ReadAllBytes(p_Dateiname);

            // The order is fixed: the bytes are first decrypted and then decompressed. The whole
            // file is held in memory twice.
            MemoryStream myStream = new MemoryStream(ByteTransformation.Decompress(EinspeiseverguetungService.EinspeiseverguetungByteTransformation.Singleton.Decrypt(data)));
            myStream.Position = 0;

            return XmlReader.Create(myStream);
        }

        #endregion readDatafromBasicFileSource

        /// <summary>
        /// Berechnet den Wert der gesetzten Förderung 
        /// bezogen auf die Mitternacht des Folgetages des servertime des Parameter p_Inbetriebnahme.
        /// </summary>
        /// <param name="p_anlagentyp">Der Anlagentyp mit den damit verbundenen Einspeiseverguetungsschwellen</param>
        /// <param name="p_ListeSchwellen">Der Liste der Schwellen gegen welche die gesetzte Förderung am Ende berechnet
        /// wird. Die Liste kann eine oder mehrere Schwellen enthalten.</param>
        /// <param name="p_Inbetriebnahme">Datum ab dem die gesetzte Förderung gelten soll.</param>
        /// <param name="p_NennleistungSolargenerator_kWp">Die Nennleistung des PV-Generators in kW.</param>
        /// <returns>Die Höhe der gesetzten Förderung in €cent.</returns>
        public double CalcEinspeiseverguetung(IAnlagentyp p_anlagentyp, List<ISchwelle> p_ListeSchwellen, DateTime p_Inbetriebnahme, double p_NennleistungSolargenerator_kWp)
        {
            return SchwelleList.BerechneWertAusSchwellenListe(p_anlagentyp, p_ListeSchwellen, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme);
        }

        /// <summary>
        /// Berechnet den Wert der gesetzten Förderung für den Eigenverbrauch.
        /// bezogen auf die Mitternacht des Folgetages des servertime des Parameter p_Inbetriebnahme.
        /// </summary>
        /// <param name="p_anlagentyp">Der Anlagentyp mit den damit verbundenen Einspeiseverguetungsschwellen</param>
        /// <param name="p_ListeSchwellenUnterhalb">Die Liste der Schwellen die Berechnung erfolgt wenn der Eigenverbrauch unterhalb oder gleich der Prozentschwelle liegt.</param>
        /// <param name="p_ListeSchwellenOberhalb">Die Liste der Schwellen die Berechnung erfolgt wenn der Eigenverbrauch oberhalb der Prozentschwelle liegt.</param>
        /// <param name="p_EigenverbrauchsSchwelleIndemJahr_prozent">Limit on Eigenverbrauch between both groups of lists.</param>
        /// <param name="p_Inbetriebnahme">Das Startdatum.</param>
        /// <param name="p_NennleistungSolargenerator_kWp">Die Nennleistung des PV-Generators in kW.</param>
        /// <param name="p_EigenverbrauchsAnteil_prozent">Der prozentuale Eigenverbrauchsanteil.</param>
        /// <returns>Der Wert der gesetzten Förderung für den angegebenen Eigenverbrauchsanteil.</returns>
        public double CalcEinspeiseverguetung(IAnlagentyp p_anlagentyp, List<ISchwelle> p_ListeSchwellenUnterhalb, List<ISchwelle> p_ListeSchwellenOberhalb, double p_EigenverbrauchsSchwelleIndemJahr_prozent, DateTime p_Inbetriebnahme, double p_NennleistungSolargenerator_kWp, double p_EigenverbrauchsAnteil_prozent)
        {
            // A share equal to the threshold still counts as below, so only the "Unterhalb" list
            // is used and no weighting takes place.
            if (p_EigenverbrauchsAnteil_prozent <= p_EigenverbrauchsSchwelleIndemJahr_prozent)
            {
                //Eigenverbrauch unterhalb der EigenverbrauchsSchwelleIndemJahr
                return SchwelleList.BerechneWertAusSchwellenListe(p_anlagentyp, p_ListeSchwellenUnterhalb, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme);
            }
            else
            {
                //Eigenverbrauch oberhalb der EigenverbrauchsSchwelleIndemJahr
                double parWithin = SchwelleList.BerechneWertAusSchwellenListe(p_anlagentyp, p_ListeSchwellenUnterhalb, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme);
                double parOutside = SchwelleList.BerechneWertAusSchwellenListe(p_anlagentyp, p_ListeSchwellenOberhalb, p_NennleistungSolargenerator_kWp, p_Inbetriebnahme);
                // Weighted mean of both tariffs over the share: the part up to the threshold earns
                // parWithin, the rest parOutside. Example: threshold 30, share 50, within 12,
                // outside 8 gives (30*12 + 20*8)/50 = 10.4. The divisor is never zero here,
                // because this branch needs share > threshold, so it is 0 only for a negative
                // threshold.
                return (p_EigenverbrauchsSchwelleIndemJahr_prozent * parWithin + (p_EigenverbrauchsAnteil_prozent - p_EigenverbrauchsSchwelleIndemJahr_prozent) * parOutside) /p_EigenverbrauchsAnteil_prozent;
            }
        }


        /// <summary>
        /// Berechnet den aktuellen Wert der gesetzten Förderung (bundeslandunabhängig) für
        /// Netzeinspeisung bezogen auf die Mitternacht des Folgetages des servertime 
        /// des Parameter p_Inbetriebnahme.
        /// </summary>
        /// <param name="p_Laender">Die zu berücksichtigenden Länder und deren Wert der Gesetzgebung für die gesetzte Förderung.</param>
        /// <param name="p_Land">Das Land vom Typ ILand aus der Liste der Länder (p_Laender), unter welchem die gesetzte Förderung 
        /// berechnet werden soll.</param>
        /// <param name="p_Inbetriebnahme">Datum und Zeit vom Typ DateTime, ab welchem bis 1 Sekunde vor 24 Stunden (um Mitternacht, servertime) des aktuellen Tages 
        /// die Vergütung bestimmt wird.</param>
        /// <param name="p_Anlagentyp">Der Anlagentyp vom Typ IAnlagentyp mit den Schwellwerten der gesetzlichen Förderung.</param>
        /// <param name="p_NennleistungSolargenerator_kWp">Die Nennleistung des PV-Generators in kWp
        /// vom Typ double.</param>
        /// <returns>Die Höhe der gesetzlichen förderung in €cent oder 0, wenn kein passender Anlagentyp gefunden wird.</returns>
        public double CalcGesetzlicheVerguetungNetzeinspeisungEurocentProkWh(List<ILand> p_Laender, ILand p_Land, DateTime p_Inbetriebnahme, IAnlagentyp p_Anlagentyp, double p_NennleistungSolargenerator_kWp)
        {
            if (p_Laender == null)
            {
                throw new ArgumentNullException("p_Laender");
            }
            if (p_Land == null)
            {
                throw new ArgumentNullException("p_Land");
            }
            if (p_Anlagentyp == null)
            {
                throw new ArgumentNullException("p_Anlagentyp");
            }
            IAnlagentyp anlagentypMitSchwellen = GetAnlagentypMitSchwellen(p_Laender, p_Land, p_Inbetriebnahme, p_Anlagentyp);
            // 0 means no type was found for this country in the commissioning year or the year
            // before.
            if (anlagentypMitSchwellen == null)
            {
                return 0;
            }
            // Always uses the grid-feed thresholds of the type that was found, which may belong to
            // the previous year.
            return SchwelleList.BerechneWertAusSchwellenListe(anlagentypMitSchwellen, anlagentypMitSchwellen.SchwellenNetzeinspeisung,  p_NennleistungSolargenerator_kWp, p_Inbetriebnahme);
        }

        /// <summary>
        /// Berechnet den aktuellen Wert der gesetzten Förderung (bundeslandunabhängig) für den Direktverbrauch
        /// bezogen auf die Mitternacht des Folgetages des servertime des Parameter p_Inbetriebnahme.
        /// </summary>
        /// <param name="p_Laender">Die zu berücksichtigenden Länder und deren Wert der Gesetzgebung für die gesetzte Förderung.</param>
        /// <param name="p_Land">Das Land vom Typ ILand aus der Liste der Länder (p_Laender), unter welchem die gesetzte Förderung 
        /// berechnet werden soll.</param>
        /// <param name="p_Inbetriebnahme">Datum und Zeit vom Typ DateTime, ab welchem bis 1 Sekunde vor 24 Stunden (um Mitternacht, server time) des aktuellen Tages 
        /// die Vergütung bestimmt wird.</param>
        /// <param name="p_Anlagentyp">Der Anlagentyp vom Typ IAnlagentyp mit den Schwellwerten der gesetzlichen Förderung.</param>
        /// <param name="p_NennleistungSolargenerator_kWp">Die Nennleistung des PV-Generators in kWp vom Typ double.</param>
        /// <param name="p_EigenverbrauchsAnteil_prozent">Der prozentuale Eigenverbrauchsanteil.</param>
        /// <returns>Der Wert der gesetzten Förderung für den angegebenen Eigenverbrauchsanteil oder 0, wenn kein passendes
        /// Jahr oder kein passender Anlagentyp gefunden wird.</returns>
        public double CalcGesetzlicheVerguetungDirektverbrauchEurocentProkWh(List<ILand> p_Laender, ILand p_Land, DateTime p_Inbetriebnahme, IAnlagentyp p_Anlagentyp, double p_NennleistungSolargenerator_kWp, double p_EigenverbrauchsAnteil_prozent)
        {
            if (p_Laender == null)
            {
                throw new ArgumentNullException("p_Laender");
            }
            if (p_Land == null)
            {
                throw new ArgumentNullException("p_Land");
            }

            if (p_Anlagentyp == null)
            {
                throw new ArgumentNullException("p_Anlagentyp");
            }

            // The year gives the self-consumption threshold (Eigenverbrauchsquote). It is looked
            // up separately because the type lookup may return a type from the previous year.
            IJahr jahr = GetJahr(p_Laender, p_Land, p_Inbetriebnahme);
            if (jahr == null)
            {
                return 0;
            }
            IAnlagentyp anlagentypMitSchwellen = GetAnlagentypMitSchwellen(p_Laender, p_Land, p_Inbetriebnahme, p_Anlagentyp);
            if (anlagentypMitSchwellen == null)
            {
                return 0;
            }
            return CalcEinspeiseverguetung(anlagentypMitSchwellen, anlagentypMitSchwellen.SchwellenEigenverbrauchsquoteUnterschritten, anlagentypMitSchwellen.SchwellenEigenverbrauchsquoteUeberschritten, jahr.Eigenverbrauchsquote, p_Inbetriebnahme, p_NennleistungSolargenerator_kWp,p_EigenverbrauchsAnteil_prozent);
        }

        /// <summary>
        /// Liefert anhand der Parameter den Zeitraum der gesetzlichen Förderung in Jahren.
        /// </summary>
        /// <param name="p_Inbetriebnahmedatum">Das Datum der Inbetriebnahme</param>
        /// <param name="p_Startgenauigkeit">Die Genauigkeit der Startdatum</param>
        /// <returns>Der Zeitraum der gesetzlichen Förderung in Jahren.</returns>
        public int GetZeitraumDerGesetzlichenFoerderunginJahren(DateTime p_Inbetriebnahmedatum, Startgenauigkeit p_Startgenauigkeit)
        {
            switch (p_Startgenauigkeit)
            {
                case Startgenauigkeit.Inbetriebnahmejahr:
                    {
                        return 21;
                    }

                case Startgenauigkeit.Tagesgenau:
                    {
                        // With day precision, a January start gets 20 years and every other month
                        // 21. With only the year known, 21 is always assumed.
                        if (p_Inbetriebnahmedatum.Month == 1)
                        {
                            return 20;
                        }
                        return 21;
                    }

                // Any other precision value yields a period of 0 years.
                default:
                    {
                        return 0;
                    }
            }
        }

        /// <summary>
        /// Returns the first type found for the country and year of p_Inbetriebnahme, or else for
        /// the year before. Returns null when neither year has the type. A country listed twice is
        /// searched again in list order.
        /// </summary>
        private IAnlagentyp GetAnlagentypMitSchwellen(IEnumerable<ILand> p_Laender, ILand p_Land, DateTime p_Inbetriebnahme, IAnlagentyp p_Anlagentyp)
        {
            //Iteration over all Countries
            foreach (ILand land in from land in p_Laender where !(string.CompareOrdinal(land.Key, p_Land.Key) != 0) select land)
            {
                //Search for the Right Year suitable for p_Inbetriebnahme
                string s_Inbetriebnahme = p_Inbetriebnahme.ToString("yyyy");

                // Only the first matching year is used; duplicate year names after it are ignored.
                foreach (IJahr jahr in from jahr in land.Jahre where !(string.CompareOrdinal(jahr.Name, s_Inbetriebnahme) != 0) select jahr)
                {
                    //Get the right Anlagentyp within the right year for the given Einspeiseverguetungsque key.
                    foreach (IAnlagentyp anlagentyp2 in from anlagentyp2 in jahr.Anlagentypen where !(string.CompareOrdinal(anlagentyp2.Key.ToUpper(), p_Anlagentyp.Key.ToUpper()) != 0) select anlagentyp2)
                    {
                        // Writes into the shared data object itself, so this flag holds the result
                        // of the latest lookup for every caller holding the same instance.
                        anlagentyp2.zusatzlichesJahr = false;
                        return anlagentyp2;
                    }
                }
                // Falls back to the previous calendar year when the commissioning year has no
                // matching type. The flag set on the result tells callers which year was used.
                // int.Parse cannot fail because "yyyy" always yields digits.
                s_Inbetriebnahme = (int.Parse(s_Inbetriebnahme) - 1).ToString();

                foreach (IJahr jahr in from jahr in land.Jahre where !(string.CompareOrdinal(jahr.Name, s_Inbetriebnahme) != 0) select jahr)
                {
                    //Get the right Anlagentyp within the right year for the given Einspeiseverguetungsque key.
                    foreach (IAnlagentyp anlagentyp2 in from Anlagentyp2 in jahr.Anlagentypen where !(string.CompareOrdinal(Anlagentyp2.Key.ToUpper(), p_Anlagentyp.Key.ToUpper()) != 0) select Anlagentyp2)
                    {
                        anlagentyp2.zusatzlichesJahr = true;
                        return anlagentyp2;
                    }
                }
            } //End Loop Through All Countries
            // Es wurde kein passender Anlagentyp in einem der zur Verfügung stehenden Jahre gefunden
            return null;
        }
        /// <summary>
        /// Unlike GetAnlagentypMitSchwellen, this looks only at the exact commissioning year with
        /// no fallback. So the direct-consumption tariff is 0 when only the previous year exists.
        /// </summary>
        private IJahr GetJahr(IEnumerable<ILand> p_Laender, ILand p_Land, DateTime p_Inbetriebnahme)
        {
            //Iteration over all Countries
            foreach (ILand land in from land in p_Laender where !(string.CompareOrdinal(land.Key, p_Land.Key) != 0) select land)
            {
                //Search for the Right Year suitable for p_Inbetriebnahme
                string s_Inbetriebnahme = p_Inbetriebnahme.ToString("yyyy");

                foreach (IJahr jahr in from jahr in land.Jahre where !(string.CompareOrdinal(jahr.Name, s_Inbetriebnahme) != 0) select jahr)
                {
                    return jahr;
                }
            } //End Loop Through All Countries
            // no year at hand
            return null;
        }
        

        // ReSharper disable once InconsistentNaming
        private void Laender_Eingelesen(List<string> p_Logging)
        {
            // Reads the field once into a local, so a concurrent remove cannot make it null
            // between the check and the call.
            Action<List<string>> handler = this._Eingelesen;
            if (handler != null)
            {
                handler(p_Logging);
            }
        }

    }
}
