/*
 * Holds the input and result values of one solar installation, tracks whether they changed, and
 * moves them into and out of XML child elements. Most setters store the value, set the local
 * modified flag and call DataChanged. IsModified also asks the investment and running cost
 * objects, which the constructor creates with this instance as their parent. Write emits scalars,
 * three per-year tables and the nested cost objects in a fixed order, then clears the local flag;
 * Read accepts the same children in any order, assigns fields without going through the tracked
 * setters, and clears the flag too. Two static helpers map installation types to string table keys
 * and map displayed type texts back to types.
 */
using System;
using System.Text;
using System.Xml;
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Installation, die die Solaranlage repräsentiert.
    /// </summary>
    public partial class Installation : DocData
    {
        /// <summary>
        /// Sets the defaults a new installation starts with: InstallationType.RoofInstallation, EEG
        /// duration mode with a duration of 20, empty per-year tables and the gesamt power loss
        /// mode. Month and year keep their -1 initialisers, so Month and Year fall back to the
        /// current date. Both cost objects must exist before IsModified is read, because that
        /// getter dereferences them without a null check.
        /// </summary>
        public Installation(DocData parent, bool isDemo)
            : base(parent)
        {
            _isDemo = isDemo;
            type = InstallationType.RoofInstallation;
            durationType = DurationType.EegDuration;
            duration = 20;
            // The detail tables are created here and are replaced only through their setters;
            // Write enumerates all three without checking for null.
            profitDetail = new Hashtable();
            paymentDetail = new Hashtable();
            powerlossDetail = new Hashtable();
            paymentAfterEegDetails = new Hashtable();
            artLeistungsminderung = ArtLeistungsminderungTyp.gesamt;
            // Starts as an empty string rather than null; EnterZuErsatzZeichenfolge would also
            // turn null into an empty string on Write.
            _Projektnotiz = string.Empty;
            investmentCosts = new InvestmentCosts(this);
            runningCosts = new RunningCosts(this);
        }


        #region Felder

        /// <summary>
        /// Gibt an, ob die Daten dieser Installation seit dem letzen Speicheren verändert wurden.
        /// </summary>
        private bool isModified;

        /// <summary>
        /// Typ der Installation.
        /// </summary>
        private InstallationType type;

        /// <summary>
        /// Größe der Solaranlage in kWp
        /// </summary>
        private decimal size;

        /// <summary>
        /// Inbetriebnahmemonat. Falls Monat="-1", gilt der aktuelle Monat 
        /// </summary>
        private int month = -1;

        /// <summary>
        /// Inbetriebnahmejahr. Falls Jahr="-1", gilt das aktuelle Jahr 
        /// </summary>
        private int year = -1;

        /// <summary>
        /// Gewinn in EUR
        /// </summary>
        private decimal profit;

        /// <summary>
        /// Gewinn monatsweise in EUR
        /// </summary>
        private Hashtable profitDetail;

        /// <summary>
        /// Leistungsminderung in %.
        /// Hinweis: Bereits mit "/100" multipliziert!
        /// </summary>
        private decimal powerLoss;

        /// <summary>
        /// Automatische Berechnung der Vergütung ("EEG-Modus")
        /// </summary>
        private bool autoPayment;

        /// <summary>
        /// Manueller Input für die Vergütung ("EEG-Modus")
        /// </summary>
        private bool userPayment;

        /// <summary>
        /// Einspeisevergütung in EUR
        /// </summary>
        private decimal payment;

        /// <summary>
        /// Einspeisevergütung nach Gegenrechnung mit Eigenverbrauch in EUR
        /// </summary>
        private decimal paymentAfterEeg;

        /// <summary>
        /// Enthält die einzelnen monatsweisen Einspeisevergütungen, falls <seealso cref="autoPayment"/> false ist.
        /// </summary>
        private Hashtable paymentDetail;

        /// <summary>
        /// Art der Rechnung (Jahr/Monat)
        /// </summary>
        private DurationType durationType;

        /// <summary>
        /// Rechnungszeitraum.
        /// </summary>
        private int duration;

        /// <summary>
        /// Investment-Kosten
        /// </summary>
        private InvestmentCosts investmentCosts;

        /// <summary>
        /// Laufende Kosten
        /// </summary>
        private RunningCosts runningCosts;

        /// <summary>
        /// Istdemo
        /// </summary>
        private bool _isDemo;

        /// <summary>
        /// PowerLossDetail
        /// </summary>
        private Hashtable powerlossDetail;

        /// <summary>
        /// Per-year payment values after own consumption, keyed by the int taken from the year
        /// attribute and written back under that same attribute name.
        /// </summary>
        private Hashtable paymentAfterEegDetails;

        /// <summary>
        /// Datenfeld für Nutzer-Eingabe Vergütungsmodell.
        /// </summary>
        private int _VerguetungsModell;

        /// <summary>
        /// Datenfeld für Nutzer-Eingabe Art der Leistungsminderung
        /// </summary>
        private ArtLeistungsminderungTyp artLeistungsminderung;

        /// <summary>
        /// Datenfeld für Nutzer-Eingabe Projektnotiz
        /// </summary>
        private string _Projektnotiz;

        /// <summary>
        /// Restriction choices for 2009, 2010 and 2011. Until they are set or read they hold the
        /// enum's zero value, and Write compares the 2009 choice against zero for its first
        /// attribute.
        /// </summary>
        private PaymentEegRestrictionAfter2009 paymentEegRestrictionAfter2009_2009;
        private PaymentEegRestrictionAfter2009 paymentEegRestrictionAfter2009_2010;
        private PaymentEegRestrictionAfter2009 paymentEegRestrictionAfter2009_2011;

        #endregion
        #region Eigenschaften

        /// <summary>
        /// Eigenschaft; Wert für isDemo
        /// </summary>
        /// <value>isDemo</value>
        public bool isDemo
        {
            get { return _isDemo; }
            // Switching this flag changes how Year and AutoPayment behave, but it neither sets
            // isModified nor calls DataChanged.
            set { _isDemo = value; }
        }

        /// <summary>
        /// Eigenschaft PaymentEegRestrictionAfter2009_2009 (er codiert den Grad der Einschränkung in 2009)
        /// </summary>
        /// <value>PaymentEegRestrictionAfter2009_2009</value>
        public PaymentEegRestrictionAfter2009 PaymentEegRestrictionAfter2009_2009
        {
            get
            {
                return paymentEegRestrictionAfter2009_2009;
            }
            set
            {
                // Same order as the other tracked setters: the value is stored and the flag set
                // before DataChanged runs, so code reacting to DataChanged already sees the new
                // value.
                paymentEegRestrictionAfter2009_2009 = value;
                isModified = true;

                this.DataChanged();
            }
        }

        public PaymentEegRestrictionAfter2009 PaymentEegRestrictionAfter2009_2010
        {
            get
            {
                return paymentEegRestrictionAfter2009_2010;
            }
            set
            {
                paymentEegRestrictionAfter2009_2010 = value;
                isModified = true;

                this.DataChanged();
            }
        }

        public PaymentEegRestrictionAfter2009 PaymentEegRestrictionAfter2009_2011
        {
            get
            {
                return paymentEegRestrictionAfter2009_2011;
            }
            set
            {
                paymentEegRestrictionAfter2009_2011 = value;
                isModified = true;

                this.DataChanged();
            }
        }

        /// <summary>
        /// Property IsModified
        /// </summary>
        /// <remarks>
        /// Wenn Investmentcosts.IsModified ungleich null ist,
        /// dann wird es genau dann auf true gesetzt, wenn IsModified
        /// von Investmentcosts gleich true ist.
        /// Hier dasselbe für RunningCosts.
        /// </remarks>
        public override bool IsModified
        {
            get
            {
                // True when any of three flags is set: the local one, or either cost object's own
                // IsModified. Write and Read in this class reset only the local flag.
                return isModified || this.investmentCosts.IsModified || this.runningCosts.IsModified;
            }
        }

        /// <summary>
        /// Typ der Installation (Aufdachanlage etc.)
        /// </summary>
        public InstallationType Type
        {
            get { return type; }
            set
            {
                type = value;
                isModified = true;

                this.DataChanged();
            }
        }

        public decimal Profit
        {
            get { return profit; }
            set
            {
                profit = value;
                isModified = true;
                this.DataChanged();
            }
        }

        public Hashtable ProfitDetail
        {
            get { return profitDetail; }
            set
            {
                // Null does not replace the table. The existing instance is emptied, so the field
                // never becomes null; a non-null value replaces the reference, and the caller then
                // shares that table.
                if (value == null)
                    profitDetail.Clear();
                else
                    profitDetail = value;
                isModified = true;
                this.DataChanged();
            }
        }

        public Hashtable PaymentDetail
        {
            get { return paymentDetail; }
            set
            {
                // Same null rule as ProfitDetail. Write casts every value to decimal, so the table
                // must hold boxed decimals keyed by year.
                if (value == null)
                    paymentDetail.Clear();
                else
                    paymentDetail = value;
                isModified = true;
                this.DataChanged();
            }
        }

        public decimal Size
        {
            get { return size; }
            set
            {
                // No range check; zero or negative sizes are stored and written as given.
                size = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Art der Rechnung; pro Jahr oder pro Monat
        /// </summary>
        public DurationType DurationType
        {
            get { return durationType; }
            set
            {
                durationType = value;
                isModified = true;
                this.DataChanged();
            }
        }

        public int Duration
        {
            get { return duration; }
            set
            {
                // No range check. The constructor default is 20, and Write and Read keep it as an
                // int.
                duration = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Wurde die Einspeisevergütung automatisch berechnet?
        /// </summary>
        public bool AutoPayment
        {
            get
            {
                //Demoanlage immer auto;
                if (isDemo)
                    return true;
                return autoPayment;
            }
            set
            {
                // On a demo installation the new value is dropped without setting the modified
                // flag or calling DataChanged.
                if (isDemo)
                    return;
                autoPayment = value;
                isModified = true;
                this.DataChanged();
            }
        }

        public bool UserPayment
        {
            get { return userPayment; }
            set
            {
                userPayment = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Einspeisevergütung
        /// </summary>
        public decimal Payment
        {
            get { return payment; }
            set
            {
                payment = value;
                isModified = true;

                this.DataChanged();
            }
        }

        /// <summary>
        /// Einspeisevergütung nach Genehmigung Eigenverbrauch
        /// </summary>
        public decimal PaymentAfterEeg
        {
            get { return paymentAfterEeg; }
            set
            {
                paymentAfterEeg = value;
                isModified = true;
                this.DataChanged();
            }
        }

        public Hashtable PaymentAfterEegDetails
        {
            get { return paymentAfterEegDetails; }
            set
            {
                // Unlike the other three detail setters, null is stored as given instead of
                // emptying the existing table.
                paymentAfterEegDetails = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Investmentkosten
        /// </summary>
        public InvestmentCosts InvestmentCosts
        {
            // Read-only: the object built in the constructor stays for the lifetime of this
            // installation, and Read fills it in place.
            get { return investmentCosts; }
        }

        /// <summary>
        /// Laufende Kosten
        /// </summary>
        public RunningCosts RunningCosts
        {
            get { return runningCosts; }
        }

        /// <summary>
        /// Inbetriebnahmemonat. Falls Monat="-1", gilt der aktuelle Monat 
        /// </summary>
        public int Month
        {
            get
            {
                // The -1 sentinel is resolved on every read and never stored. Write therefore
                // still saves -1, and a reloaded file keeps following the current month; for
                // example, month = -1 read in March yields 3.
                if (month == -1)
                    return DateTime.Now.Month;
                else
                    return month;
            }
            set
            {
                month = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Inbetriebnahmejahr. Falls Jahr="-1", gilt das aktuelle Jahr, höchstens jedoch 2017.
        /// Demoanlagen liefern immer 2008.
        /// </summary>
        public int Year
        {
            get
            {
                // Demo installations return before the sentinel check, so their stored year is
                // neither used nor changed here.
                if (isDemo)
                    return 2008;
                // Unlike Month, the resolved year is written back into the field, so the first
                // read fixes it. Read in 2015 it becomes 2015; read in 2020 it becomes 2017. From
                // then on Write saves that number instead of -1, while isModified stays as it was.
                if (year == -1)
                {
                    if (DateTime.Now.Year >= 2017)
                        year = 2017;
                    else
                        year = DateTime.Now.Year;
                }
                return year;
            }
            set
            {
                // Ignored for demo installations, matching the getter that always returns 2008.
                if (isDemo)
                    return;
                year = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Jährliche Leistungsminderung
        /// Hinweis: Bereits mit "/100" multipliziert!
        /// </summary>
        public decimal PowerLoss
        {
            get { return powerLoss; }
            set
            {
                // Kept already divided by 100, so 0.5 % is held as 0.005. Neither this setter nor
                // Write converts the value.
                powerLoss = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>
        /// Detaillierte, anteilige Leistungsminderung
        /// </summary>
        public Hashtable PowerLossDetail
        {
            get { return powerlossDetail; }
            set
            {
                // Same null rule as ProfitDetail: null empties the current table rather than
                // replacing it.
                if (value == null)
                    powerlossDetail.Clear();
                else
                    powerlossDetail = value;
                isModified = true;
                this.DataChanged();
            }
        }

        /// <summary>Datenfeld für Nutzer-Eingabe Vergütungsmodell</summary>
        public int VerguetungsModell
        {
            get { return this._VerguetungsModell; }
            // Plain storage. Unlike the tracked properties it neither sets isModified nor calls
            // DataChanged, so a change here does not by itself make IsModified true.
            set { this._VerguetungsModell = value; }
        }

        /// <summary>Eigenschaft Wert für Datenobjekt ArtLeistungsminderung</summary>
        public ArtLeistungsminderungTyp ArtLeistungsminderung
        {
            get { return this.artLeistungsminderung; }
            // Plain storage like VerguetungsModell. Write saves the enum as an integer, and Read
            // casts it back.
            set { this.artLeistungsminderung = value; }
        }

        /// <summary>Datenfeld für Nutzer-Eingabe Projektnotiz</summary>
        public string Projektnotiz
        {
            get { return this._Projektnotiz; }
            // Plain storage without change tracking. Write runs the note through
            // EnterZuErsatzZeichenfolge before saving it.
            set { this._Projektnotiz = value; }
        }

        #endregion
        #region Funktionen
        /// <summary>
        /// Liest den Einspeisevergütungstext anhand der Anlagenart
        /// </summary>
        /// <param name="p_Type">Art der Solaranlage</param>
        /// <param name="p_eeg2012">EEG2012-Mode</param>
        public static string getEinspeiseverguetungsText(InstallationType p_Type, bool p_eeg2012)
        {
            // Returns a string table key, not the looked-up text. getInstallationsType compares
            // against StringTable.GetString results, so a key from here matches only after it has
            // been looked up.
            string retext = string.Empty;

            switch (p_Type)
            {
                // Several types share a key: ClearanceSurface gets the same key as
                // FreiflaecheSonstige, and Facade the same as Aufdach_April2012, so a key alone
                // does not identify the type.
                case InstallationType.Aufdach_April2012:
                    return "hit_installation_type_aufdach_april2012";
                case InstallationType.RoofInstallation:
                    return "hit_installation_type_aufdach";
                case InstallationType.RoofInstallation_September2014:
                    return "hit_installation_type_aufdach_september2014";
                case InstallationType.FreiflaecheSonstige:
                    return "hit_installation_type_freiflaeche_sonstige";
                case InstallationType.NichtBewohntenFlaechen_September2014:
                    return "hit_installation_type_nicht_bewohnte_flaeche_september2014";
                case InstallationType.Inselanlagen_September2014:
                    return "hit_installation_type_inselanlage_september2014";
                case InstallationType.ClearanceSurface:
                    return "hit_installation_type_freiflaeche_sonstige";
                case InstallationType.Facade:
                    return "hit_installation_type_aufdach_april2012";
                case InstallationType.Soundproofing:
                    return "hit_installation_type_schallschutzwand";
                case InstallationType.FreiflaecheAckerflaeche:
                    return "hit_installation_type_freiflaeche_acker_gruenland";
                case InstallationType.FreiflaecheKonversionsflaeche:
                    return "hit_installation_type_freiflaeche_konversionsflaeche";
                case InstallationType.Dachintegriert_April2012:
                    return "hit_installation_type_dachintegriert_april2012";
                case InstallationType.Fassade_April2012:
                    return "hit_installation_type_fassade_april2012";
                case InstallationType.FreiflaecheSonstige_April2012:
                    return "hit_installation_type_freiflaeche_sonstige_april2012_2";
                case InstallationType.FreiflaecheAckerflaeche_April2012:
                    return "hit_installation_type_freiflaeche_acker_gruenland_april2012";
                case InstallationType.FreiflaecheKonversionsflaeche_April2012:
                    return "hit_installation_type_freiflaeche_konversionsflaeche_2010_04_01";
                case InstallationType.FreiflaecheFreiflaeche_April2012:
                    return "hit_installation_type_freiflaeche_april2012_2";
            }
            // Reached only for types without a case; they get the empty string set at the start.
            return retext;
        }

        /// <summary>
        /// Ordnet einen Anlagentyp einem enum zu.
        /// </summary>
        /// <param name="p_eeg2012">EEG2012-Mode</param>
        public static InstallationType getInstallationsType(String p_Type, bool p_eeg2012)
        {
            // The flag selects one of two key sets. Within a set the comparisons run top to bottom
            // with ordinal string equality against the current string table text, so the first
            // match wins.
            if (p_eeg2012)
            {
                if (p_Type == StringTable.GetString("hit_installation_type_aufdach_september2014"))
                {
                    return InstallationType.RoofInstallation_September2014;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_sonstige"))
                {
                    // The same key gives FreiflaecheSonstige here but ClearanceSurface in the
                    // other branch, so the mode changes the result for identical text.
                    return InstallationType.FreiflaecheSonstige;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_nicht_bewohnte_flaeche_september2014"))
                {
                    return InstallationType.NichtBewohntenFlaechen_September2014;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_inselanlage_september2014"))
                {
                    return InstallationType.Inselanlagen_September2014;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_dachintegriert"))
                {
                    return InstallationType.Dachintegriert_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_aufdach_eeg2012"))
                {
                    return InstallationType.Aufdach_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_fassade"))
                {
                    // In this mode the plain fassade text gives Aufdach_April2012; only the
                    // fassade_eeg2012 text gives Fassade_April2012.
                    return InstallationType.Aufdach_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_fassade_eeg2012"))
                {
                    return InstallationType.Fassade_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_sonstige_eeg2012"))
                {
                    return InstallationType.FreiflaecheSonstige_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_acker_gruenland_eeg2012"))
                {
                    return InstallationType.FreiflaecheAckerflaeche_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_konversionsflaeche_eeg2012"))
                {
                    return InstallationType.FreiflaecheKonversionsflaeche_April2012;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_sonstige_september2014"))
                {
                    // This text yields FreiflaecheFreiflaeche_April2012, for which
                    // getEinspeiseverguetungsText returns a different key, so the two methods are
                    // not exact inverses.
                    return InstallationType.FreiflaecheFreiflaeche_April2012;
                }
                else
                {
                    // Unmatched text ends here, including empty or null input, because comparing
                    // null with a string with == is simply false.
                    return InstallationType.RoofInstallation;
                }
            }
            else
            {
                if (p_Type == StringTable.GetString("hit_installation_type_aufdach_april2012"))
                {
                    // Both this text and the fassade text give RoofInstallation in this mode, as
                    // does any unmatched text further down.
                    return InstallationType.RoofInstallation;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_fassade"))
                {
                    return InstallationType.RoofInstallation;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_schallschutzwand"))
                {
                    // Two different texts, schallschutzwand and laermschutzwand, both map to
                    // Soundproofing.
                    return InstallationType.Soundproofing;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_laermschutzwand"))
                {
                    return InstallationType.Soundproofing;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_acker_gruenland"))
                {
                    return InstallationType.FreiflaecheAckerflaeche;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_konversionsflaeche"))
                {
                    return InstallationType.FreiflaecheKonversionsflaeche;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche"))
                {
                    // The plain freiflaeche text gives FreiflaecheSonstige here, while the
                    // freiflaeche_sonstige text checked next gives ClearanceSurface.
                    return InstallationType.FreiflaecheSonstige;
                }
                else if (p_Type == StringTable.GetString("hit_installation_type_freiflaeche_sonstige"))
                {
                    return InstallationType.ClearanceSurface;
                }
                else
                {
                    return InstallationType.RoofInstallation;
                }
            }
        }

        /// <summary>
        /// Writes child elements into an element the caller has already opened; Read expects these
        /// children and stops at that element's end tag. Numbers go through XmlConvert, so they do
        /// not depend on the current culture, and enums other than artLeistungsminderung are
        /// written by name. The final step clears the local modified flag.
        /// </summary>
        public override void Write(XmlWriter p_Writer)
        {
            p_Writer.WriteStartElement("hit_installation_element_name");
            {
                // The enum name; Read parses it back case-insensitively with Enum.Parse.
                p_Writer.WriteString(type.ToString());
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_Size");
            {
                p_Writer.WriteString(XmlConvert.ToString(size));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_Anlage_Month");
            {
                // The raw field, so -1 is saved when the month follows the current date.
                p_Writer.WriteString(XmlConvert.ToString(month));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_Anlage_Year");
            {
                // The raw field: it stays -1 unless the Year getter has already fixed it to a
                // concrete year.
                p_Writer.WriteString(XmlConvert.ToString(year));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_Profit");
            {
                p_Writer.WriteString(XmlConvert.ToString(profit));
            }
            p_Writer.WriteEndElement();

            //Schreibt die einzelnen Monate
            IDictionaryEnumerator enumerator = profitDetail.GetEnumerator();
            // One element per table entry. The key goes through ToString into the year attribute,
            // and the value is cast to decimal, so a value of any other type throws
            // InvalidCastException. Hashtable has no defined order, so entries may appear in any
            // order.
            while (enumerator.MoveNext())
            {
                p_Writer.WriteStartElement("hit_Monatsweise_Gewinn");
                p_Writer.WriteAttributeString("hit_Data_Anlage_Year", enumerator.Key.ToString());
                p_Writer.WriteString(XmlConvert.ToString((decimal)enumerator.Value));
                p_Writer.WriteEndElement();
            }

            p_Writer.WriteStartElement("hit_Data_Anlage_Power_Loss");
            {
                p_Writer.WriteString(XmlConvert.ToString(powerLoss));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_DurationType");
            {
                p_Writer.WriteString(durationType.ToString());
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_Duration");
            {
                p_Writer.WriteString(XmlConvert.ToString(duration));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_Payment");
            {
                p_Writer.WriteString(XmlConvert.ToString(payment));
            }
            p_Writer.WriteEndElement();

            //Schreibt die einzelnen Monate
            enumerator = PaymentDetail.GetEnumerator();
            // Goes through the PaymentDetail property, which returns the same field, and uses the
            // same element-plus-year-attribute form as the profit table.
            while (enumerator.MoveNext())
            {
                p_Writer.WriteStartElement("hit_Einspeiseverguetung_Monatsweise");
                p_Writer.WriteAttributeString("hit_Data_Anlage_Year", enumerator.Key.ToString());
                p_Writer.WriteString(XmlConvert.ToString((decimal)enumerator.Value));
                p_Writer.WriteEndElement();
            }

            p_Writer.WriteStartElement("hit_Data_Payment_After_EEG");
            {
                p_Writer.WriteString(XmlConvert.ToString(paymentAfterEeg));
            }
            p_Writer.WriteEndElement();

            //Schreibt die einzelnen Monate
            enumerator = paymentAfterEegDetails.GetEnumerator();
            // Same form as the other two tables, under its own element name, so Read can route the
            // rows to paymentAfterEegDetails.
            while (enumerator.MoveNext())
            {
                p_Writer.WriteStartElement("hit_Einspeiseverguetung_nach_EEG_Monatsweise");
                p_Writer.WriteAttributeString("hit_Data_Anlage_Year", enumerator.Key.ToString());
                p_Writer.WriteString(XmlConvert.ToString((decimal)enumerator.Value));
                p_Writer.WriteEndElement();
            }

            p_Writer.WriteStartElement("hit_Data_InvestmentCosts");
            {
                // Each cost object writes its own children inside a wrapper element opened and
                // closed here; Read opens the same wrapper before handing over to that object's
                // Read.
                investmentCosts.Write(p_Writer);
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_RunningCosts");
            {
                runningCosts.Write(p_Writer);
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_AutoPayment");
            {
                // The raw field is saved even for demo installations, whose AutoPayment getter
                // always reports true.
                p_Writer.WriteString(XmlConvert.ToString(autoPayment));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Data_UserPayment");
            {
                p_Writer.WriteString(XmlConvert.ToString(userPayment));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_Projektnotiz");
            {
                // Null or empty notes are written as an empty string. Otherwise each occurrence of
                // one token is replaced before writing, and Read applies the reverse replacement.
                p_Writer.WriteString(this.EnterZuErsatzZeichenfolge(this.Projektnotiz));
            }
            p_Writer.WriteEndElement();
            p_Writer.WriteStartElement("hit_leistungsminderung");
            {
                // Saved as the integer value, not the name. Read casts it back without checking,
                // so any integer in the file is accepted.
                p_Writer.WriteString(XmlConvert.ToString((int)this.artLeistungsminderung));
            }
            p_Writer.WriteEndElement();

            // Each restriction element carries three boolean attributes and no content. Each
            // attribute is true exactly when the stored choice equals the value tested for it, and
            // Read turns the true attributes back into that choice.
            p_Writer.WriteStartElement("hit_Data_Anlage_Einspeiseverguetung_2009");
            {
                // This first test compares against zero, the enum default, so a 2009 choice that
                // was never set also writes true here.
                if (paymentEegRestrictionAfter2009_2009 == 0)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_ueber_750_KW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_ueber_750_KW", XmlConvert.ToString(false));
                }
                if (paymentEegRestrictionAfter2009_2009 == PaymentEegRestrictionAfter2009.PaymentEeg2009Between1000MWand1500MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_Unter_750_KW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_Unter_750_KW", XmlConvert.ToString(false));
                }
                if (paymentEegRestrictionAfter2009_2009 == PaymentEegRestrictionAfter2009.PaymentEeg2009Overl1500MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung", XmlConvert.ToString(false));
                }
            }
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("hit_Data_Anlage_Einspeiseverguetung_2010");
            {
                // Same three-attribute pattern for 2010; the attribute names are fixed strings
                // that Read must match exactly.
                if (paymentEegRestrictionAfter2009_2010 == PaymentEegRestrictionAfter2009.PaymentEeg2010Under1100MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_nach_Ablauf_20_Jahre", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_nach_Ablauf_20_Jahre", XmlConvert.ToString(false));
                }
                if (paymentEegRestrictionAfter2009_2010 == PaymentEegRestrictionAfter2009.PaymentEeg2010Between1100MWand1700MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_Unter_2_MW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_Unter_2_MW", XmlConvert.ToString(false));
                }
                if (paymentEegRestrictionAfter2009_2010 == PaymentEegRestrictionAfter2009.PaymentEeg2010Over1700MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_ueber_2_MW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_ueber_2_MW", XmlConvert.ToString(false));
                }
            }
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("hit_Data_Anlage_Einspeiseverguetung_2011");
            {
                // Same pattern for 2011; a choice that matches none of the three tested values
                // writes all three attributes as false.
                if (paymentEegRestrictionAfter2009_2011 == PaymentEegRestrictionAfter2009.PaymentEeg2011Under1200MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_ueber_1_MW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_ueber_1_MW", XmlConvert.ToString(false));
                }
                if (paymentEegRestrictionAfter2009_2011 == PaymentEegRestrictionAfter2009.PaymentEeg2011Between1200MWand1900MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_bis_1_MW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_bis_1_MW", XmlConvert.ToString(false));
                }
                if (paymentEegRestrictionAfter2009_2011 == PaymentEegRestrictionAfter2009.PaymentEeg2011Over1900MW)
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_Unter_1_MW", XmlConvert.ToString(true));
                }
                else
                {
                    p_Writer.WriteAttributeString("hit_Data_Anlage_Einspeiseverguetung_Unter_1_MW", XmlConvert.ToString(false));
                }
            }
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("hit_Verguetungsmodell");
            {
                // Integer model choice, saved last; Read does not rely on this position because it
                // accepts children in any order.
                p_Writer.WriteString(XmlConvert.ToString(this.VerguetungsModell));
            }
            p_Writer.WriteEndElement();

            // Only the local flag is cleared here. IsModified still reports true if a cost object
            // keeps its own flag set.
            this.isModified = false;
        }

        /// <summary>
        /// Expects the reader on the first child of the installation element and consumes children
        /// until it meets an end element, which it leaves for the caller. Fields are assigned
        /// directly, so DataChanged and the demo guards in Year and AutoPayment are bypassed.
        /// </summary>
        public override void Read(XmlReader reader)
        {
            int tmpKey;
            decimal tmpValue;

            // Only the profit table is emptied first. Entries already in the two payment tables
            // stay, and Hashtable.Add throws ArgumentException when a year key read from the file
            // is already present.
            profitDetail.Clear();

            // Every branch advances the reader through ReadElementString, ReadEndElement or Read,
            // which is what lets this loop reach the end tag.
            while (reader.NodeType != XmlNodeType.EndElement)
            {
                if (reader.IsStartElement("hit_installation_element_name"))
                {
                    // Case-insensitive parse of the name that Write stores; a name that is not in
                    // the enum makes Enum.Parse throw ArgumentException.
                    type = (InstallationType)Enum.Parse(typeof(InstallationType), reader.ReadElementString("hit_installation_element_name"), true);
                }
                else if (reader.IsStartElement("hit_Data_Size"))
                {
                    size = XmlConvert.ToDecimal(reader.ReadElementString("hit_Data_Size"));
                }
                else if (reader.IsStartElement("hit_Data_Anlage_Month"))
                {
                    // Read into the field unchanged, so a saved -1 keeps its current-month
                    // meaning.
                    month = XmlConvert.ToInt32(reader.ReadElementString("hit_Data_Anlage_Month"));
                }
                else if (reader.IsStartElement("hit_Data_Anlage_Year"))
                {
                    // Assigned directly, so a demo installation still loads its saved year even
                    // though its getter keeps returning 2008.
                    year = XmlConvert.ToInt32(reader.ReadElementString("hit_Data_Anlage_Year"));
                }
                else if (reader.IsStartElement("hit_Data_Profit"))
                {
                    profit = XmlConvert.ToDecimal(reader.ReadElementString("hit_Data_Profit"));
                }
                else if (reader.IsStartElement("hit_Monatsweise_Gewinn"))
                {
                    //Liest einen einzelnen Monat
                    tmpKey = XmlConvert.ToInt32(reader.GetAttribute("hit_Data_Anlage_Year"));
                    // The year attribute is taken before ReadElementString, because that call
                    // moves the reader past the element and its attributes. A missing attribute
                    // makes the int conversion fail.
                    tmpValue = XmlConvert.ToDecimal(reader.ReadElementString("hit_Monatsweise_Gewinn"));
                    profitDetail.Add(tmpKey, tmpValue);
                }
                else if (reader.IsStartElement("hit_Einspeiseverguetung_Monatsweise"))
                {
                    //Liest einen einzelnen Monat
                    tmpKey = XmlConvert.ToInt32(reader.GetAttribute("hit_Data_Anlage_Year"));
                    tmpValue = XmlConvert.ToDecimal(reader.ReadElementString("hit_Einspeiseverguetung_Monatsweise"));
                    // A year that already appears in paymentDetail makes Add throw, since this
                    // table is not cleared at the start.
                    paymentDetail.Add(tmpKey, tmpValue);
                }
                else if (reader.IsStartElement("hit_Einspeiseverguetung_nach_EEG_Monatsweise"))
                {
                    //Liest einen einzelnen Monat
                    tmpKey = XmlConvert.ToInt32(reader.GetAttribute("hit_Data_Anlage_Year"));
                    // Same attribute-before-content order as the two tables above.
                    tmpValue = XmlConvert.ToDecimal(reader.ReadElementString("hit_Einspeiseverguetung_nach_EEG_Monatsweise"));
                    // Rows of the per-month payment after own consumption are added to
                    // paymentAfterEegDetails here.
                    paymentAfterEegDetails.Add(tmpKey, tmpValue);
                }
                else if (reader.IsStartElement("hit_Data_Anlage_Power_Loss"))
                {
                    powerLoss = XmlConvert.ToDecimal(reader.ReadElementString("hit_Data_Anlage_Power_Loss"));
                }
                else if (reader.IsStartElement("hit_Data_DurationType"))
                {
                    // Parsed case-insensitively from the name that Write stores, just like the
                    // installation type.
                    durationType = (DurationType)Enum.Parse(typeof(DurationType),
                        reader.ReadElementString("hit_Data_DurationType"), true);
                }
                else if (reader.IsStartElement("hit_Data_Duration"))
                {
                    duration = XmlConvert.ToInt32(reader.ReadElementString("hit_Data_Duration"));
                }
                else if (reader.IsStartElement("hit_Data_Payment"))
                {
                    payment = XmlConvert.ToDecimal(reader.ReadElementString("hit_Data_Payment"));
                }
                else if (reader.IsStartElement("hit_Data_Payment_After_EEG"))
                {
                    paymentAfterEeg = XmlConvert.ToDecimal(reader.ReadElementString("hit_Data_Payment_After_EEG"));
                }
                else if (reader.IsStartElement("hit_Data_InvestmentCosts"))
                {
                    // Steps into the wrapper, lets the cost object read its children up to the
                    // wrapper's end tag, then consumes that end tag so the loop continues with the
                    // next sibling.
                    reader.ReadStartElement("hit_Data_InvestmentCosts");
                    this.InvestmentCosts.Read(reader);
                    reader.ReadEndElement();
                }
                else if (reader.IsStartElement("hit_Data_RunningCosts"))
                {
                    reader.ReadStartElement("hit_Data_RunningCosts");
                    this.RunningCosts.Read(reader);
                    reader.ReadEndElement();
                }
                else if (reader.IsStartElement("hit_leistungsminderung"))
                {
                    // The integer is cast straight to the enum, so values that match no named
                    // member are kept as they are.
                    artLeistungsminderung = (ArtLeistungsminderungTyp)XmlConvert.ToInt32(reader.ReadElementString("hit_leistungsminderung"));
                }
                else if (reader.IsStartElement("hit_Data_Anlage_Einspeiseverguetung_2009"))
                {
                    // Attributes are checked in the order they were written, and each true one
                    // overwrites the field, so if several are true the last wins. If none is true,
                    // the field keeps its previous value instead of being reset.
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_ueber_750_KW")))
                        this.paymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Under1000MW;
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_Unter_750_KW")))
                        this.paymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Between1000MWand1500MW;
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung")))
                        this.paymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Overl1500MW;
                    // These elements have no content, so a single Read moves past the empty
                    // element to the next node.
                    reader.Read();
                }
                else if (reader.IsStartElement("hit_Data_Anlage_Einspeiseverguetung_2010"))
                {
                    // Same last-true-wins rule for the 2010 attributes.
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_nach_Ablauf_20_Jahre")))
                        this.paymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Under1100MW;
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_Unter_2_MW")))
                        this.paymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Between1100MWand1700MW;
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_ueber_2_MW")))
                        this.paymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Over1700MW;
                    reader.Read();
                }
                else if (reader.IsStartElement("hit_Data_Anlage_Einspeiseverguetung_2011"))
                {
                    // Same last-true-wins rule for the 2011 attributes.
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_ueber_1_MW")))
                        this.paymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Under1200MW;
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_bis_1_MW")))
                        this.paymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Between1200MWand1900MW;
                    if (XmlConvert.ToBoolean(reader.GetAttribute("hit_Data_Anlage_Einspeiseverguetung_Unter_1_MW")))
                        this.paymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Over1900MW;
                    reader.Read();
                }
                else if (reader.IsStartElement("hit_Data_AutoPayment"))
                {
                    // Assigned to the field, so a demo installation loads the saved value even
                    // though its getter always returns true.
                    autoPayment = XmlConvert.ToBoolean(reader.ReadElementString("hit_Data_AutoPayment"));
                }
                else if (reader.IsStartElement("hit_Data_UserPayment"))
                {
                    userPayment = XmlConvert.ToBoolean(
                        reader.ReadElementString("hit_Data_UserPayment"));
                }
                else if (reader.IsStartElement("hit_Projektnotiz"))
                {
                    // Goes through the property, which neither sets the modified flag nor calls
                    // DataChanged. The reverse replacement undoes the change Write made to the
                    // note.
                    Projektnotiz = this.ErsatzZeichenfolgeZuEnter(reader.ReadElementString("hit_Projektnotiz"));
                }
                else if (reader.IsStartElement("hit_Verguetungsmodell"))
                {
                    VerguetungsModell = XmlConvert.ToInt32(reader.ReadElementString("hit_Verguetungsmodell"));
                }
                else
                {
                    // Any child the loop does not know aborts the load; the string table supplies
                    // the format text, and the unknown element's name is inserted into it.
                    throw new XmlException(string.Format(StringTable.GetString("hit_Data_Fehler_Unbekanntes_Element"), reader.Name));
                }
            }

            // Reset after loading, so the loaded values alone do not set the local modified flag.
            isModified = false;
        }

        /// <summary>
        /// Bei der Umwandlung des Textes in die XML-Datei:
        /// Enter->ERSATZ
        /// </summary>
        private String EnterZuErsatzZeichenfolge(string p_Text)
        {
            // Null and empty input both give an empty string, so Write never passes null to
            // WriteString.
            if (string.IsNullOrEmpty(p_Text))
                return string.Empty;

            //Liefert String zurück, wobei alle Enter-Zeichen durch Ersatz-Zeichenfolgen ersetzt werden
            return p_Text.Replace("hit_newline", "hit_vbcrlf");
        }

        /// <summary>
        /// Bei der Umwandlung der XML-Datei in Text:
        /// ERSATZ->Enter
        /// </summary>
        private String ErsatzZeichenfolgeZuEnter(string p_Text)
        {
            // Mirror of EnterZuErsatzZeichenfolge: null or empty input becomes an empty string,
            // otherwise the replacement runs in the opposite direction.
            if (string.IsNullOrEmpty(p_Text))
                return string.Empty;

            //Liefert String zurück, wobei alle Ersatz-Zeichenfolgen durch Enter-Zeichen ersetzt werden
            return p_Text.Replace("hit_vbcrlf", "hit_newline");
        }

        #endregion
    }
}
