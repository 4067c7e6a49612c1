/*
 * Supplies German EEG feed-in tariff rates and related support rules for a solar plant, based on
 * its commissioning year, month, installation type and size. Rates come from two sources: a
 * Hashtable that the constructor fills with fixed values, and an XML tariff file that is loaded
 * once into a static cache shared by every instance. For commissioning after 2011, the file is
 * used when the cache is loaded and the file still exists; otherwise rates come from the table.
 * The static members that set the file path must run before the cache is read, because the cache
 * only loads while it is null and a path is known.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Xml;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.models;
using System.IO;
using Galnelio.Wirtschaftlichkeit.services;
using System.Xml.Serialization;
using Galnelio.Wirtschaftlichkeit.datacontracts;
using Galnelio.Wirtschaftlichkeit.enums;

namespace Galnelio.Wirtschaftlichkeit.Data
{

    /// <summary>
    /// Preisdaten der EEG
    /// </summary>
    public partial class PaymentEeg : DocData
    {
        /// <summary>Schlüssel des Landes Deutschland in der Einspeisevergütungsdatei</summary>
        public const string Default_Land_Deutschland = "de";

        /// <summary>
        /// Fills the rate table during construction, so every lookup method can index it without
        /// loading first.
        /// </summary>
        public PaymentEeg(DocData parent)
            : base(parent)
        {
            initYears();
        }




        /// <summary>
        /// Enthält die Preisdaten pro Jahr. Denn gegen jedes Jahr der Inbetriebnahme der Anlage wird der Preis 20 Jahre bezahlt.
        /// </summary>
        private Hashtable years;

        /// <summary>
        /// Schlüssel der Vergütungssätze für die Inbetriebnahmemonate April bis Oktober 2012
        /// </summary>
        private const string SchluesselApril2012 = "Wasserkraft";
        /// <summary>
        /// Each month from April to October 2012 has its own string key. The year entries use int
        /// keys, so the two kinds of key never collide in the same Hashtable.
        /// </summary>
        private const string SchluesselMai2012 = "Allgemein";
        private const string SchluesselJuni2012 = "2012-06";
        private const string SchluesselJuli2012 = "2012-07";
        private const string SchluesselAugust2012 = "2012-08";
        private const string SchluesselSeptember2012 = "Sonstige";
        private const string SchluesselOktober2012 = "Wind";

        /// <summary>
        /// Static, so one value is shared across the whole process and is not stored per document.
        /// </summary>
        private static AnlagenZubau _Anlagenzubau2010 = AnlagenZubau.bis6500MW;
        private static AnlagenZubau _Anlagenzubau2011 = AnlagenZubau.bis6500MW;

        public static AnlagenZubau Anlagenzubau2010
        {
            get { return _Anlagenzubau2010; }
            set { _Anlagenzubau2010 = value; }
        }

        public static AnlagenZubau Anlagenzubau2011
        {
            get { return _Anlagenzubau2011; }
            set { _Anlagenzubau2011 = value; }
        }

        /// <summary>
        /// Pfad zu den Einspeiseverguetungsdaten
        /// </summary>
        private static string m_EinspeiseVerguetungsDateiPfad;

        /// <summary>
        /// Hier verbleiben auch die Einspeiseverguetungsdaten, nachdem sie einmal eingelesen wurden, um sie immer bei jeder Neuberechnung wieder zu
        /// sehen zu haben
        /// </summary>
        private static IEinspeiseverguetungsdaten m_MeineEinspeiseverguetungsdatenRev = null;

        /// <summary>
        /// The cache is assigned before the file is read. If reading throws, the exception is
        /// swallowed and the cache is set back to null, so the read is tried again on the next
        /// access.
        /// </summary>
        private static void InitMeineEinspeiseverguetungsdaten()
        {
            // Diese muss erstmal gesetzt worden sein
            try
            {
                // Does nothing when data is already cached or no path is known, so repeated calls
                // are cheap. Setting a different path after a successful load does not trigger a
                // reload.
                if (m_MeineEinspeiseverguetungsdatenRev == null && !string.IsNullOrEmpty(m_EinspeiseVerguetungsDateiPfad))
                {
                    m_MeineEinspeiseverguetungsdatenRev = new Einspeiseverguetungsdaten();

                    ((EinspeiseverguetungService)EinspeiseverguetungService.Instance).LeseXmlDateiDerEinspeiseverguetungEin(new FileInfo(PaymentEeg.m_EinspeiseVerguetungsDateiPfad), true, m_MeineEinspeiseverguetungsdatenRev);
                }
            }
            catch(Exception)
            {
                m_MeineEinspeiseverguetungsdatenRev = null;
            }
        }

        /// <summary>
        /// Hier verbleiben auch die Einspeiseverguetungsdaten, nachdem sie einmal eingelesen wurden, um sie immer bei jeder Neuberechnung wieder zu
        /// sehen zu haben
        /// </summary>
        private static IEinspeiseverguetungsdaten MeineEinspeiseverguetungsdatenRev
        {
            // Reading this property may trigger the file load. The property still returns null
            // when no path is set or the load failed, so callers that dereference it need a path
            // that works.
            get
            {
                // Diese muss erstmal gesetzt worden sein
                if (m_MeineEinspeiseverguetungsdatenRev == null)
                    InitMeineEinspeiseverguetungsdaten();

                return m_MeineEinspeiseverguetungsdatenRev;
            }
        }

        public override bool IsModified
        {
            get
            {
                // Reports false even after Read has added years to the table.
                return false;
            }
        }


        private void initYears()
        {
            // Keys are boxed ints for whole years and strings for the April–October 2012 entries.
            // GetYears and the int and string GetPayment overloads rely on this split.
            years = new Hashtable();



            // Each year passes ten rates to PaymentEegYear by position. Which position answers
            // which AnlagenTyp is decided inside PaymentEegYear.GetVerguetungsSatz.
            years.Add(2001, new PaymentEegYear(
                0.5060M, 0.5060M, 0.5060M, 0.5060M, 0.5060M, 0, 0, 0.5060M, 0.5060M, 0.5060M));

            years.Add(2002, new PaymentEegYear(
                0.4810M, 0.4810M, 0.4810M, 0.4810M, 0.4810M, 0, 0, 0.4810M, 0.4810M, 0.4810M));

            years.Add(2003, new PaymentEegYear(
                0.4570M, 0.4570M, 0.4570M, 0.4570M, 0.4570M, 0, 0, 0.4570M, 0.4570M, 0.4570M));

            years.Add(2004, new PaymentEegYear(
                0.4570M, 0.5740M, 0.5460M, 0.5400M, 0.5400M, 0, 0.05M, 0.4570M, 0.4570M, 0.4570M));

            years.Add(2005, new PaymentEegYear(
                0.4342M, 0.5453M, 0.5187M, 0.5130M, 0.5130M, 0, 0.05M, 0.4342M, 0.4342M, 0.4342M));

            years.Add(2006, new PaymentEegYear(
                0.4060M, 0.5180M, 0.4928M, 0.4874M, 0.4874M, 0, 0.05M, 0.4060M, 0.4060M, 0.4060M));

            years.Add(2007, new PaymentEegYear(
                0.3796M, 0.4921M, 0.4682M, 0.4630M, 0.4630M, 0, 0.05M, 0.3796M, 0.3796M, 0.3796M));

            years.Add(2008, new PaymentEegYear(
                0.3549M, 0.4675M, 0.4448M, 0.4399M, 0.4399M, 0, 0.05M, 0.3549M, 0.3549M, 0.3549M));

            years.Add(2009, new PaymentEegYear(
                0.3194M, 0.4301M, 0.4091M, 0.3958M, 0.3300M, 0.2501M, 0, 0.3194M, 0.3194M, 0.3194M));

            years.Add(2010, new PaymentEegYear(
                 0.2843M, 0.3914M, 0.3723M, 0.3523M, 0.2937M, 0.2276M, 0, 0.2843M, 0.2843M, 0.2843M));

            years.Add(2011, new PaymentEegYear(
                 0.2874M, 0.2874M, 0.2733M, 0.2587M, 0.2156M, 0.0M, 0.0M, 0.0M, 0.2207M, 0.2111M));

            // EEG 2012
            years.Add(2012, new PaymentEegYear(
               0.2443M, 0.2443M, 0.2323M, 0.2198M, 0.1833M, 0.0M, 0.0M, 0.0M, 0.1876M, 0.1794M));

            // The month entries use the constructor overload that takes a leading true. Their
            // values are passed by position, in the same way as the year entries.
            years.Add(SchluesselApril2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.135M, 0.195M, 0.185M, 0.165M, 0.135M, 0.0M));

            years.Add(SchluesselMai2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.1337M, 0.1931M, 0.1831M, 0.1634M, 0.1337M, 0.0M));

            years.Add(SchluesselJuni2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.1323M, 0.1911M, 0.1811M, 0.1617M, 0.1323M, 0.0M));

            years.Add(SchluesselJuli2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.131M, 0.1892M, 0.1792M, 0.1601M, 0.131M, 0.0M));

            years.Add(SchluesselAugust2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.1297M, 0.1873M, 0.1773M, 0.1585M, 0.1297M, 0.0M));

            years.Add(SchluesselSeptember2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.1284M, 0.1854M, 0.1754M, 0.1569M, 0.1284M, 0.0M));

            years.Add(SchluesselOktober2012, new PaymentEegYear(true,
                   0.0M, 0.0M, 0.0M, 0.0M, 0.1271M, 0.1836M, 0.1736M, 0.1553M, 0.1271M, 0.0M));
        }



        /// <summary>
        /// Vergütungs Sätze bezogen auf den Inbetriebnahmezeitpunkt und den Anlagentyp
        /// </summary>
        /// <param name="p_Jahr">Inbetriebnahmejahr </param>
        /// <param name="p_Monat">Inbetriebnahmemonat</param>
        public decimal GetVerguetungsSatz(int p_Jahr, int p_Monat, AnlagenTyp p_Anlagentyp)
        {
            // Rebuilds the table if it is missing, so the Hashtable lookups below always have
            // data.
            if (years == null)
                initYears();

            decimal retValue = 0.0M;

            // Whole years are looked up directly. 2010 adds month-based reductions, 2012 picks a
            // table by month, and any other year yields 0.
            switch (p_Jahr)
            {
                case 2001:
                case 2002:
                case 2003:
                case 2004:
                case 2005:
                case 2006:
                case 2007:
                case 2008:
                        // The int argument is boxed to the same value used in initYears, so the
                        // Hashtable finds the matching year.
                        retValue = ((PaymentEegYear)years[p_Jahr]).GetVerguetungsSatz(p_Anlagentyp);                     
                    break;

                case 2009:
                        retValue = ((PaymentEegYear)years[2009]).GetVerguetungsSatz(p_Anlagentyp);
                    break;

                case 2010:
                    {
                        // Starts from the plain 2010 rate. The month checks below then multiply
                        // it. For example, a rate of 0.30 for Konversionsflaeche commissioned in
                        // October becomes 0.30 × 0.92 = 0.276, then 0.276 × 0.97 = 0.26772.
                        retValue = ((PaymentEegYear)years[2010]).GetVerguetungsSatz(p_Anlagentyp);

                        // Inbetriebnahme ab Juli, verringerte EEG-Vergütung
                        if (p_Monat >= 7)
                        {
                            // Types not listed here, such as bis40kWp_April2012, skip the July cut
                            // and receive only the October factor below.
                            switch (p_Anlagentyp)
                            {
                                // Ackerflaeche drops to 0 from July. The October factor then
                                // leaves it at 0.
                                case AnlagenTyp.Ackerflaeche             : retValue = 0;                 break;
                                case AnlagenTyp.Konversionsflaeche       : retValue *= 0.92M;            break;
                                case AnlagenTyp.Sonstiges                : retValue *= 0.88M;            break;

                                case AnlagenTyp.bis30kWp                 :
                                case AnlagenTyp.bis100kWp                :
                                case AnlagenTyp.bis1000kWp               :
                                case AnlagenTyp.Groesser1000kWp          :
                                case AnlagenTyp.Mindesverguetung         :
                                case AnlagenTyp.Fasade                   :
                                case AnlagenTyp.bis10kWp_April2012       :
                                case AnlagenTyp.bis1000kWp_April2012     :
                                case AnlagenTyp.bis10000kWp_April2012    :
                                case AnlagenTyp.Groesser10000kWp_April2012: { retValue *= 0.87M; break; }
                            }
                        }

                        // Inbetriebnahme ab Oktober, weitere Degression
                        if (p_Monat >= 10)
                            retValue *= 0.97M;

                        break;
                    }

                case 2011:
                        retValue = ((PaymentEegYear)years[2011]).GetVerguetungsSatz(p_Anlagentyp);
                    break;

                case 2012:
                    {
                        // Any month below 4, including 0 or negative values, uses the
                        // start-of-2012 table. Months above 10 match no branch and keep 0.
                        if (p_Monat < 4)
                            retValue = ((PaymentEegYear)years[2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 4)
                            retValue = ((PaymentEegYear)years[SchluesselApril2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 5)
                            retValue = ((PaymentEegYear)years[SchluesselMai2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 6)
                            retValue = ((PaymentEegYear)years[SchluesselJuni2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 7)
                            retValue = ((PaymentEegYear)years[SchluesselJuli2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 8)
                            retValue = ((PaymentEegYear)years[SchluesselAugust2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 9)
                            retValue = ((PaymentEegYear)years[SchluesselSeptember2012]).GetVerguetungsSatz(p_Anlagentyp);
                        else if (p_Monat == 10)
                            retValue = ((PaymentEegYear)years[SchluesselOktober2012]).GetVerguetungsSatz(p_Anlagentyp);
                        break;
                    }

                default:
                    retValue = 0.0M;
                    break;
            }

            return retValue;
        }


        /// <summary>
        /// Holt je nach Inbetriebnahmedatum und zugehörigem Vergütungssatz die EEG-Vergütung (€/kWh)
        /// </summary>
        public decimal GetPayment(int month_1_bis_12, int year, InstallationType type, decimal size_kW, string p_EinspeiseVerguetungsDateiPfad)
        {
            // Adopts the caller's path only if no path is stored yet and the file exists. Once a
            // path is set, later paths passed here are ignored.
            if (!string.IsNullOrEmpty(p_EinspeiseVerguetungsDateiPfad))
                if (string.IsNullOrEmpty(m_EinspeiseVerguetungsDateiPfad))
                    if (File.Exists(p_EinspeiseVerguetungsDateiPfad))
                        m_EinspeiseVerguetungsDateiPfad = p_EinspeiseVerguetungsDateiPfad;

            // Loads the cache now, because the four-argument GetPayment reads the field directly
            // and never triggers a load itself.
            InitMeineEinspeiseverguetungsdaten();

            // This overload takes the month first, but the one it calls takes the year first, so
            // the arguments are swapped here.
            return GetPayment(year, month_1_bis_12, type, size_kW);
        }

        /// <summary>
        /// Die gesetzlich geförderte Einspeisevergütung (ct/kWh) nach Inbetriebnahmedatum, Anlagentyp
        /// und Anlagengröße, wie GetPayment mit Vergütungsdatei.
        /// </summary>
        public decimal get_gefoerderte_einspeisevergütung_in_ct_je_kWh(int p_Jahr, int p_Monat, InstallationType p_Typ, decimal p_Anlagengroesse_kWp, string p_EinspeiseVerguetungsDateiPfad)
        {
            // Converts the €/kWh result to ct/kWh. For example, 0.1271 € becomes 12.71 ct.
            return GetPayment(p_Monat, p_Jahr, p_Typ, p_Anlagengroesse_kWp, p_EinspeiseVerguetungsDateiPfad) * 100M;
        }


        /// <summary>
        /// Returns €/kWh. For years after 2011, with the cache loaded, the rate comes from the XML
        /// file; every other case builds a PaymentEegYear from the hard-coded rates.
        /// </summary>
        public decimal GetPayment(int p_jahrDerInbetriebnahme, int p_monatDerInbetriebnahme, InstallationType type, decimal size)
        {
            double payment = 0.0;


            // Checks the field, not the property, so an unloaded cache sends the call to the table
            // path below instead of starting a load.
            if (p_jahrDerInbetriebnahme > 2011 && m_MeineEinspeiseverguetungsdatenRev != null)
            {
                // If the file has disappeared since loading, payment stays 0 and 0 is returned.
                // The method does not fall back to the table.
                if (!string.IsNullOrEmpty(m_EinspeiseVerguetungsDateiPfad) && File.Exists(m_EinspeiseVerguetungsDateiPfad))
                {
                    try
                    {
                        // For any normal month this is true in 2012. Together with the later-year
                        // test below, the newer type text is requested for every year from 2012
                        // on.
                        bool eeg2012 = p_jahrDerInbetriebnahme == 2012 && p_monatDerInbetriebnahme >= 0;

                        Land land = new Land();
                        land.Key = PaymentEeg.Default_Land_Deutschland;

                        InstallationType installationType;
                        // Maps the newer installation types onto the types the file knows about.
                        // Roof and uninhabited-area variants become RoofInstallation, and island
                        // plants become FreiflaecheSonstige.
                        switch (type)
                        {
                            case InstallationType.NichtBewohntenFlaechen_September2014:
                            case InstallationType.RoofInstallation_September2014:
                            case InstallationType.Aufdach_April2012:
                                installationType = InstallationType.RoofInstallation;
                                break;

                            case InstallationType.Inselanlagen_September2014:
                                installationType = InstallationType.FreiflaecheSonstige;
                                break;

                            default:
                                installationType = type;
                                break;
                        }

                        // A month outside 1 to 12 makes DateTime throw. The catch below then
                        // leaves payment at 0.
                        DateTime inbetriebnahme = new DateTime(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, 1);
                        Anlagentyp anlagenTyp = new Anlagentyp();
                        anlagenTyp.Key = Installation.getEinspeiseverguetungsText(installationType, eeg2012 || p_jahrDerInbetriebnahme > 2012);

                        double p_NennleistungSolargenerator_kWp = (double)size;

                        // The service works in euro cents per kWh, as its name says, which is why
                        // the result is divided by 100 before it is returned.
                        payment = ((EinspeiseverguetungService)EinspeiseverguetungService.Instance).CalcGesetzlicheVerguetungNetzeinspeisungEurocentProkWh(MeineEinspeiseverguetungsdatenRev.Laender, land, inbetriebnahme, anlagenTyp, p_NennleistungSolargenerator_kWp);
                    }
                    catch (Exception)
                    {
                    }
                }

                return ((decimal)(payment / 100.00));

            }

            // Table path: asks GetVerguetungsSatz once for each AnlagenTyp. Years without a case
            // in that switch give 0 for every rate.
            PaymentEegYear paymentEegYear = new PaymentEegYear();

            paymentEegYear.PaymentUnder30 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis30kWp);
            paymentEegYear.Payment30Until100 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis100kWp);
            paymentEegYear.Payment100Until1000 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis1000kWp);
            paymentEegYear.PaymentOver1000 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Groesser1000kWp);
            paymentEegYear.PaymentUnder10_April2012 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis10kWp_April2012);
            paymentEegYear.Payment10Until40_April2012 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis40kWp_April2012);
            paymentEegYear.Payment10Until1000_April2012 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis1000kWp_April2012);
            paymentEegYear.Payment1000Until10000_April2012 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis10000kWp_April2012);
            paymentEegYear.PaymentOver10000_April2012 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Groesser10000kWp_April2012);
            paymentEegYear.PaymentBase = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Mindesverguetung);
            paymentEegYear.PaymentAckerflaeche = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Ackerflaeche);
            paymentEegYear.PaymentKonversionsflaeche = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Konversionsflaeche);
            paymentEegYear.PaymentSonstigeFlaeche = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Sonstiges);
            paymentEegYear.PaymentFacade = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Fasade);

            // PaymentEegYear selects or blends the rate for the type and size from these fields.
            return paymentEegYear.GetPayment(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, type, size);
        }
        /// <summary>
        /// Lists the display names of the plant types the tariff file offers for Germany on the
        /// given commissioning date. Paths are adopted the same way as in GetPayment.
        /// </summary>
        public List<string> GetAnlagentypenVonDatei(string p_EinspeiseVerguetungsDateiPfad, DateTime p_Inbetriebnahmedatum)
        {
            if (!string.IsNullOrEmpty(p_EinspeiseVerguetungsDateiPfad) && string.IsNullOrEmpty(m_EinspeiseVerguetungsDateiPfad) && File.Exists(p_EinspeiseVerguetungsDateiPfad))
                m_EinspeiseVerguetungsDateiPfad = p_EinspeiseVerguetungsDateiPfad;

            InitMeineEinspeiseverguetungsdaten();

            List<string> retValue = new List<string>();
            // The list stays empty when the file could not be loaded or defines no allowed plant
            // types.
            if (m_MeineEinspeiseverguetungsdatenRev != null && m_MeineEinspeiseverguetungsdatenRev.ErlaubteWerteVonAnlagentyp != null)
            {
                List<IAnlagentyp> liste = m_MeineEinspeiseverguetungsdatenRev.GetAlleAnlagentypenOhneGruppentypen(Default_Land_Deutschland, p_Inbetriebnahmedatum);
                // Each type's Name is cast to IMehrsprachlichkeit, and that object's Name string
                // is collected.
                retValue.AddRange(from _Typ in liste select ((IMehrsprachlichkeit)_Typ.Name).Name);
            }

            return retValue;
        }

        /// <summary>
        /// Only int keys are collected, so the string-keyed 2012 month entries never appear. The
        /// order is whatever the Hashtable enumerates.
        /// </summary>
        public List<int> GetYears()
        {
            List<int> list = new List<int>();

            IDictionaryEnumerator enumerator = years.GetEnumerator();
            while (enumerator.MoveNext())
                if (enumerator.Key is int)
                    list.Add((int)enumerator.Key);

            return list;
        }
        public PaymentEegYear GetPayment(int jahrDerInbetriebnahme, InstallationType type)
        {
            // The Hashtable indexer returns null for a missing key, so years outside the table
            // give null.
            PaymentEegYear retValue = ((PaymentEegYear)years[jahrDerInbetriebnahme]);
            if (retValue == null)
                return null;

            return retValue;
        }
        public PaymentEegYear GetPayment(string jahrDerInbetriebnahme, InstallationType type)
        {
            // String keys reach only the 2012 month entries. A string such as "2012" does not
            // match the int key 2012.
            PaymentEegYear retValue = ((PaymentEegYear)years[jahrDerInbetriebnahme]);
            if (retValue == null)
                return null;

            return retValue;
        }


        /// <summary>
        /// Fortschreibung der Vergütungssätze ab 2010 ausgehend von 2009, abhängig vom Zubau des jeweiligen Vorjahres
        /// </summary>
        public PaymentEegYear GetPayment(int jahrDerInbetriebnahme, InstallationType type, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2009, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2010, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2011, int monatDerInbetriebnahme)
        {
            // Years before 2010 come straight from the table. Later years are derived step by step
            // from 2009, using each previous year's expansion band.
            if (jahrDerInbetriebnahme < 2010)
                return GetPayment(jahrDerInbetriebnahme, type);

            // Always starts from the 2009 roof entry in the table.
            PaymentEegYear paymentEegYear2009 = GetPayment(2009, InstallationType.RoofInstallation);

            // Degression für 2010 nach dem Zubau in 2009
            decimal faktorKlein2010 = 0;
            decimal faktorGross2010 = 0;
            // An enum value not listed here leaves both factors at 0, which makes every derived
            // 2010 rate 0.
            switch (p_PaymentEegRestrictionAfter2009)
            {
                case PaymentEegRestrictionAfter2009.None: faktorKlein2010 = 0.93M; faktorGross2010 = 0.91M; break;
                case PaymentEegRestrictionAfter2009.PaymentEeg2009Between1000MWand1500MW: faktorKlein2010 = 0.92M; faktorGross2010 = 0.9M; break;
                case PaymentEegRestrictionAfter2009.PaymentEeg2009Overl1500MW: faktorKlein2010 = 0.91M; faktorGross2010 = 0.89M; break;
            }

            // Degression für 2011 nach dem Zubau in 2010
            decimal faktorKlein2011 = 0;
            decimal faktorGross2011 = 0;
            switch (p_PaymentEegRestrictionAfter2010)
            {
                // All three 2010 expansion bands give the same 0.87 factor, and the 2011 bands
                // below all give 0.97.
                case PaymentEegRestrictionAfter2009.PaymentEeg2010Under1100MW:
                case PaymentEegRestrictionAfter2009.PaymentEeg2010Between1100MWand1700MW:
                case PaymentEegRestrictionAfter2009.PaymentEeg2010Over1700MW: faktorKlein2011 = 0.87M; faktorGross2011 = 0.87M; break;
            }

            // Degression für 2012 nach dem Zubau in 2011
            decimal faktorKlein2012 = 0;
            decimal faktorGross2012 = 0;
            switch (p_PaymentEegRestrictionAfter2011)
            {
                case PaymentEegRestrictionAfter2009.PaymentEeg2011Under1200MW:
                case PaymentEegRestrictionAfter2009.PaymentEeg2011Between1200MWand1900MW:
                case PaymentEegRestrictionAfter2009.PaymentEeg2011Over1900MW: faktorKlein2012 = 0.97M; faktorGross2012 = 0.97M; break;
            }

            PaymentEegYear paymentEegYear2010 = new PaymentEegYear();
            // Rounds the previous year's rate to four decimals before applying the factor. For
            // example, 0.43014 becomes 0.4301, and 0.4301 × 0.93 = 0.399993. The next year then
            // rounds that product again.
            paymentEegYear2010.PaymentUnder30 = Math.Round(paymentEegYear2009.PaymentUnder30, 4) * faktorKlein2010;
            paymentEegYear2010.Payment30Until100 = Math.Round(paymentEegYear2009.Payment30Until100, 4) * faktorKlein2010;
            paymentEegYear2010.Payment100Until1000 = Math.Round(paymentEegYear2009.Payment100Until1000, 4) * faktorGross2010;
            paymentEegYear2010.PaymentOver1000 = Math.Round(paymentEegYear2009.PaymentOver1000, 4) * faktorGross2010;
            // Only the fields assigned here are derived. Every other field keeps whatever a new
            // PaymentEegYear holds.
            paymentEegYear2010.PaymentEigenstromverbrauch = Math.Round(paymentEegYear2009.PaymentEigenstromverbrauch, 4) * faktorKlein2010;
            paymentEegYear2010.PaymentBase = Math.Round(paymentEegYear2009.PaymentBase, 4) * faktorGross2010;

            if (jahrDerInbetriebnahme == 2010)
                return paymentEegYear2010;

            PaymentEegYear paymentEegYear2011 = new PaymentEegYear();
            paymentEegYear2011.PaymentUnder30 = Math.Round(paymentEegYear2010.PaymentUnder30, 4) * faktorKlein2011;
            paymentEegYear2011.Payment30Until100 = Math.Round(paymentEegYear2010.Payment30Until100, 4) * faktorKlein2011;
            paymentEegYear2011.Payment100Until1000 = Math.Round(paymentEegYear2010.Payment100Until1000, 4) * faktorGross2011;
            paymentEegYear2011.PaymentOver1000 = Math.Round(paymentEegYear2010.PaymentOver1000, 4) * faktorGross2011;
            // In 2011 and 2012 this rate is set to a fixed value instead of being derived by a
            // factor.
            paymentEegYear2011.PaymentEigenstromverbrauch = 0.1767M;
            paymentEegYear2011.PaymentBase = Math.Round(paymentEegYear2010.PaymentBase, 4) * faktorGross2011;

            if (jahrDerInbetriebnahme == 2011)
                return paymentEegYear2011;

            PaymentEegYear paymentEegYear2012 = new PaymentEegYear();
            paymentEegYear2012.PaymentUnder30 = Math.Round(paymentEegYear2011.PaymentUnder30, 4) * faktorKlein2012;
            paymentEegYear2012.Payment30Until100 = Math.Round(paymentEegYear2011.Payment30Until100, 4) * faktorKlein2012;
            paymentEegYear2012.Payment100Until1000 = Math.Round(paymentEegYear2011.Payment100Until1000, 4) * faktorGross2012;
            paymentEegYear2012.PaymentOver1000 = Math.Round(paymentEegYear2011.PaymentOver1000, 4) * faktorGross2012;
            paymentEegYear2012.PaymentEigenstromverbrauch = 0.1665M;
            paymentEegYear2012.PaymentBase = Math.Round(paymentEegYear2011.PaymentBase, 4) * faktorGross2012;

            // The three restriction arguments are applied in full only for commissioning from
            // January to March 2012.
            if (jahrDerInbetriebnahme == 2012 && monatDerInbetriebnahme < 4)
                return paymentEegYear2012;

            // Ab April 2012
            PaymentEegYear paymentEegYearApril2012 = GetPayment(SchluesselApril2012, InstallationType.RoofInstallation);
            PaymentEegYear retValue = new PaymentEegYear();
            retValue.PaymentUnder10_April2012 = Math.Round(paymentEegYearApril2012.PaymentUnder10_April2012, 4);
            retValue.Payment10Until40_April2012 = Math.Round(paymentEegYearApril2012.Payment10Until40_April2012, 4);
            retValue.Payment10Until1000_April2012 = Math.Round(paymentEegYearApril2012.Payment10Until1000_April2012, 4);
            retValue.Payment1000Until10000_April2012 = Math.Round(paymentEegYearApril2012.Payment1000Until10000_April2012, 4);
            retValue.PaymentOver10000_April2012 = Math.Round(paymentEegYearApril2012.PaymentOver10000_April2012, 4);
            retValue.PaymentEigenstromverbrauch = Math.Round(paymentEegYearApril2012.PaymentEigenstromverbrauch, 4);
            retValue.PaymentBase = Math.Round(paymentEegYearApril2012.PaymentBase, 4);

            if (jahrDerInbetriebnahme == 2012 && monatDerInbetriebnahme >= 4)
                return retValue;

            // Years after 2012 do a plain lookup by int key. This returns null, because the table
            // ends at 2012.
            return GetPayment(jahrDerInbetriebnahme, type);
        }


        /// <summary>
        /// Holt je nach Inbetriebnahmedatum und zugehörigem Vergütungssatz die EEG-Vergütung (€/kWh)
        /// </summary>
        public decimal GetPayment(int p_jahrDerInbetriebnahme, int p_monatDerInbetriebnahme, InstallationType type,
            PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2009, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2010, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2011, decimal p_plantSize_kWp)
        {
            // Returns €/kWh. The rates come from GetVerguetungsSatz, so 2010 month reductions
            // apply and the 2012 rates depend on the month.
            decimal paymentUnder30;
            decimal payment30Under100;
            decimal payment100Under1000;
            decimal paymentOver1000;
            decimal paymentBase;
            decimal paymentFacade;
            decimal payment;

            paymentUnder30 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis30kWp);
            payment30Under100 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis100kWp);
            payment100Under1000 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.bis1000kWp);
            paymentOver1000 = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Groesser1000kWp);
            paymentBase = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Mindesverguetung);
            paymentFacade = GetVerguetungsSatz(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, AnlagenTyp.Fasade);

            switch (type)
            {
                case InstallationType.Facade:
                    {
                        // Fassadenbonus für Inbetriebnahmen von 2004 bis 2008
                        if (p_jahrDerInbetriebnahme >= 2004 && p_jahrDerInbetriebnahme <= 2008)
                            return GetPayment(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, InstallationType.RoofInstallation, p_plantSize_kWp) + paymentFacade;
                        else
                            return GetPayment(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, InstallationType.RoofInstallation, p_plantSize_kWp);
                    }
                // Ground-mounted plants get the base rate, whatever their size. The default case
                // below does the same for any other type.
                case InstallationType.ClearanceSurface: return paymentBase;
                case InstallationType.RoofInstallation:
                case InstallationType.Soundproofing:
                    {
                        // Mischpreis über die Leistungsstufen der Anlage
                        if (p_plantSize_kWp <= 30)
                            payment = paymentUnder30;
                        else if (p_plantSize_kWp <= 100)
                            payment = ((30M * paymentUnder30) + ((p_plantSize_kWp - 30M) * payment30Under100)) / p_plantSize_kWp;
                        else if (p_plantSize_kWp <= 1000)
                            payment = ((30M * paymentUnder30) + (70M * payment30Under100) + ((p_plantSize_kWp - 100M) * payment100Under1000)) / p_plantSize_kWp;
                        else
                            payment = ((30M * paymentUnder30) + (70M * payment30Under100) + (900M * payment100Under1000) + ((p_plantSize_kWp - 1000M) * paymentOver1000)) / p_plantSize_kWp;
                        break;
                    }
                default: return paymentBase;
            }

            return payment;
        }

        [Obsolete("Hat keinerlei Funktion mehr. Die Payments sind jetzt hart in der dll hinterlegt.")]
        public void ReadFromFile(string dir)
        {

        }

        public override void Write(XmlWriter p_Writer)
        {
        }

        #region Read Write
        public override void Read(XmlReader reader)
        {
            int year;
            PaymentEegYear paymentEegYear;

            // Expects the structure Year, then Key, then PaymentEeg, repeated. Reading stops at
            // the first element that is not Year.
            while (reader.IsStartElement("Year"))
            {
                // Moves past the Year start tag. The Key text is then parsed as an int, and the
                // PaymentEegYear reads its own content.
                reader.Read();
                year = XmlConvert.ToInt32(reader.ReadElementString("Key"));
                reader.ReadStartElement("PaymentEeg");
                paymentEegYear = new PaymentEegYear();
                paymentEegYear.Read(reader);
                // Hashtable.Add throws ArgumentException for a key that already exists. That
                // includes every year from 2001 to 2012 filled by the constructor.
                years.Add(year, paymentEegYear);
                // Closes PaymentEeg first, then Year, leaving the reader on the next sibling.
                reader.ReadEndElement();
                reader.ReadEndElement();
            }
        }
        #endregion


        /// <summary>
        /// True for commissioning from April 2012 to July 2014. For example, 2012/3 gives false,
        /// any month of 2013 gives true, and 2014/8 gives false.
        /// </summary>
        public static bool VergueteteEinspeisungReduziert(int p_InbetriebnahmeJahr, int p_InbetriebnahmeMonat)
        {
            switch (p_InbetriebnahmeJahr)
            {
                case 2012: return p_InbetriebnahmeMonat >= 4;
                case 2013: return true;
                case 2014: return p_InbetriebnahmeMonat <= 7;
                default: return false;
            }
        }

        /// <summary>
        /// Gesetzliche Dauer in Jahren
        /// </summary>
        public static int GetGesetzlicheDauerDerFoerderungInJahren(string p_LandKey, int p_InbetriebnahmeJahr, string p_EinspeiseVerguetungsDateiPfad)
        {
            // Overwrites the shared path without any check. This matters only while the cache is
            // still empty, because loading happens only once.
            m_EinspeiseVerguetungsDateiPfad = p_EinspeiseVerguetungsDateiPfad;

            // Returns the first matching year for the country key. If the duration's start is
            // counted from the commissioning year, one year is added, so a duration of 20 becomes
            // 21.
            foreach (IJahr jahr in from land in MeineEinspeiseverguetungsdatenRev.Laender where land.Key == p_LandKey from jahr in land.Jahre where jahr.Name == p_InbetriebnahmeJahr.ToString() select jahr)
            {
                if (jahr.GesetzlicheDauer == null)
                    return 0;

                if (jahr.GesetzlicheDauer.Startgenauigkeit == Startgenauigkeit.Inbetriebnahmejahr)
                    return jahr.GesetzlicheDauer.Jahre + 1;

                return jahr.GesetzlicheDauer.Jahre;
            }

            // Wenn für das Inbetriebnahmejahr kein Wert gefunden wurde, dann den Wert des Vorjahres nehmen.
            foreach (IJahr jahr in from land in MeineEinspeiseverguetungsdatenRev.Laender where land.Key == p_LandKey from jahr in land.Jahre where jahr.Name == (p_InbetriebnahmeJahr - 1).ToString() select jahr)
            {
                if (jahr.GesetzlicheDauer == null)
                    return 0;

                if (jahr.GesetzlicheDauer.Startgenauigkeit == Startgenauigkeit.Inbetriebnahmejahr)
                    return jahr.GesetzlicheDauer.Jahre + 1;

                return jahr.GesetzlicheDauer.Jahre;
            }

            return 0;
        }

        

        /// <summary>
        /// Die dem Anlagen-Typ zugeordnete prozentuale Quote an zu vergütender Energiemenge
        /// </summary>
        /// <param name="p_InbetriebnahmeJahr">0 wenn nicht bekannt</param>
        public static double GetQuoteDerMaximalGesetzlichGefoerdertenEnergieFuerDeutschlandInProzent(double p_Anlagengroesse, int p_InbetriebnahmeJahr, int p_InbetriebnahmeMonat, int p_JahresIndex, string p_EinspeiseVerguetungsDateiPfad)
        {
            // Years up to 2010, or an unknown month of 0 or less, are always fully supported.
            if (p_InbetriebnahmeJahr <= 2010 || p_InbetriebnahmeMonat <= 0)
                return 100;

            // Inbetriebnahme ab August 2014
            if (p_InbetriebnahmeJahr >= 2015 || (p_InbetriebnahmeJahr >= 2014 && p_InbetriebnahmeMonat >= 8))
            {
                // From August 2014, size alone decides: below 500 gives full support, 500 or more
                // gives none. A NaN size fails both tests and goes on to the file lookup.
                if (p_Anlagengroesse < 500)
                    return 100;

                if (p_Anlagengroesse >= 500)
                    return 0;
            }

            m_EinspeiseVerguetungsDateiPfad = p_EinspeiseVerguetungsDateiPfad;

            // A month above 12 makes DateTime throw here.
            DateTime inbetriebnahme = new DateTime(p_InbetriebnahmeJahr, p_InbetriebnahmeMonat, 1);
            ISchwelleList meinAktuellerSchwelleList = (ISchwelleList)MeineEinspeiseverguetungsdatenRev.GetSchwellenMaximalerProzentsatzDerFoerderung(Default_Land_Deutschland, inbetriebnahme);

            // The year being evaluated is the commissioning date shifted by the year index. For
            // example, 2012/6 with index 3 gives 2015-06-01.
            DateTime selectedDate = new DateTime(p_InbetriebnahmeJahr + p_JahresIndex, p_InbetriebnahmeMonat, 1);

            // Years before the threshold rule came into force are fully supported.
            if (selectedDate < meinAktuellerSchwelleList.DatumDesInkrafttretens)
                return 100;

            // Asks for JahresIndex + 1 yearly quotas and returns the last one, which is the quota
            // for the evaluated year.
            return ((double[])((MarktintegrationsmodelService)MarktintegrationsmodelService.Instance).GetQuotenDerMaximalGesetzlichGefoerdertenEnergieInProzent(null, meinAktuellerSchwelleList, inbetriebnahme, p_Anlagengroesse, p_JahresIndex + 1))[p_JahresIndex];
        }

        /// <summary>
        /// Ist der gesetzliche Schwellenwert überschritten? Dann soll angegeben werden welchen Relativen Anteil der Ertrag
        /// unter der möglichen Maximalen Dauer hat, d.h. 80% im Jahr i bedeutet, dass 20% des Ertrages nicht vergütet wird.
        /// </summary>
        public static double GetBegrenztenErtrag(double p_Anlagengroesse, double p_Ertrag, int p_InbetriebnahmeJahr, int p_InbetriebnahmeMonat, int p_JahresIndex, string p_EinspeiseVerguetungsDateiPfad)
        {
            // A size of zero or less gives no supported yield, before any quota lookup.
            if (p_Anlagengroesse <= 0)
                return 0;

            // Scales the yield by the quota as a percentage. For example, a quota of 80 with a
            // yield of 1000 gives 800.
            return (GetQuoteDerMaximalGesetzlichGefoerdertenEnergieFuerDeutschlandInProzent(p_Anlagengroesse, p_InbetriebnahmeJahr, p_InbetriebnahmeMonat, p_JahresIndex, p_EinspeiseVerguetungsDateiPfad) * p_Ertrag / 100.0);
        }
    }
}
