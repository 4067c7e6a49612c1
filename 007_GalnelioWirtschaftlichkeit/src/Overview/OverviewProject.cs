/*
 * Turns a Data.Project into display data for an overview. A derived class implements Generate and
 * fills three ordered lists of OverviewBlock items (head, main and foot), which callers read
 * through BlockCount and GetBlock. Assigning Project clears all three lists and runs Generate
 * again, so the lists only ever hold blocks built from the project assigned last. The protected
 * Create helpers each read one figure from the project, look up the label and unit in StringTable,
 * format numbers with Decimal2String and return an OverviewValue. The helpers read project without
 * a null check, so they only give results while a project is set, which GenerateOverview checks
 * before it calls Generate.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.Controls;

namespace Galnelio.Wirtschaftlichkeit.Overview
{
    /// <summary>
    /// Implements IOverviewData on top of the three block lists. A subclass supplies only the Title
    /// and the Generate step, and reuses the Create helpers to build the values inside its blocks.
    /// </summary>
    public abstract class OverviewProject : IOverviewData
    {
        /// <summary>
        /// Source of every figure the helpers print. It is null until Project is first assigned,
        /// and it can be set back to null, which leaves all three lists empty.
        /// </summary>
        private Data.Project project;
        /// <summary>
        /// Heading of the overview, supplied by each concrete subclass.
        /// </summary>
        public abstract string Title { get; }
        /// <summary>
        /// Blocks of the Main section, held as untyped ArrayList entries. Only OverviewBlock
        /// instances are ever added, which is what the casts in GetBlock rely on.
        /// </summary>
        private ArrayList blocks;
        /// <summary>
        /// Blocks of the Head section, filled through AddBlockHead.
        /// </summary>
        private ArrayList blocksHead;
        /// <summary>
        /// Blocks of the Foot section, filled through AddBlockFoot.
        /// </summary>
        private ArrayList blocksFoot;

        /// <summary>
        /// Subclass hook that adds blocks through AddBlockHead, AddBlock and AddBlockFoot. It runs
        /// only from GenerateOverview, after the lists have been cleared and only when project is
        /// not null, so it may use project freely.
        /// </summary>
        protected abstract void Generate();


        /// <summary>
        /// Assigning a project, even the same one again, always rebuilds the block lists at once.
        /// Callers therefore see up-to-date blocks without a separate call.
        /// </summary>
        public Data.Project Project
        {
            get
            {
                return project;
            }
            set
            {
                // The field must be stored before GenerateOverview runs, because Generate and
                // every Create helper read it.
                project = value;
                GenerateOverview();
            }
        }

        /// <summary>
        /// The three lists are created before GenerateOverview runs, because that method clears
        /// them and would fail on null lists.
        /// </summary>
        public OverviewProject()
        {
            blocks = new ArrayList();
            blocksHead = new ArrayList();
            blocksFoot = new ArrayList();

            // No project is assigned yet, so the lists stay empty until Project is set.
            GenerateOverview();
        }

        /// <summary>
        /// Thin wrapper so subclasses and the helpers format numbers the same way DocDataControl
        /// does. The digits argument is passed through unchanged.
        /// </summary>
        protected string Decimal2String(decimal val, int digits)
        {
            return Galnelio.Wirtschaftlichkeit.Controls.DocDataControl.Decimal2String(val, digits);
        }
        
        /// <summary>
        /// Rebuild order: empty all three lists first, then let Generate refill them. Calling it
        /// twice in a row therefore never duplicates blocks, and with no project the result is
        /// three empty sections.
        /// </summary>
        public void GenerateOverview()
        {
            blocksHead.Clear();
            blocks.Clear();
            blocksFoot.Clear();
            // Without a project there is nothing to read, so the lists are left empty rather than
            // calling Generate.
            if (project != null)
            {
                Generate();
            }
        }

        /// <summary>
        /// Adds to the end of the Head list; blocks keep the order in which Generate adds them,
        /// which is the index order GetBlock returns.
        /// </summary>
        protected void AddBlockHead(OverviewBlock block)
        {
            blocksHead.Add(block);
        }

        /// <summary>
        /// Adds to the end of the Main list, in the same order Generate adds them.
        /// </summary>
        protected void AddBlock(OverviewBlock block)
        {
            blocks.Add(block);
        }

        /// <summary>
        /// Adds to the end of the Foot list, in the same order Generate adds them.
        /// </summary>
        protected void AddBlockFoot(OverviewBlock block)
        {
            blocksFoot.Add(block);
        }

        /// <summary>
        /// Maps each section to the length of its list; callers can loop from 0 to this count and
        /// pass each index to GetBlock.
        /// </summary>
        public int BlockCount(OverviewSection section)
        {
            switch (section)
            {
                case OverviewSection.Main:
                    return blocks.Count;
                case OverviewSection.Foot:
                    return blocksFoot.Count;
                case OverviewSection.Head:
                    return blocksHead.Count;
                // A section value outside the three known ones counts as empty.
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Returns the block at a position in one section. An index at or past the end yields null
        /// instead of an exception; a negative index still reaches the ArrayList indexer, which
        /// throws ArgumentOutOfRangeException.
        /// </summary>
        public OverviewBlock GetBlock(OverviewSection section, int index)
        {
            switch (section)
            {
                case OverviewSection.Main:
                    // Only the upper bound is checked here; see the method comment for negative
                    // indices.
                    if (index >= blocks.Count)
                        return null;
                    return (OverviewBlock)blocks[index];
                case OverviewSection.Foot:
                    if (index >= blocksFoot.Count)
                        return null;
                    return (OverviewBlock)blocksFoot[index];
                case OverviewSection.Head:
                    if (index >= blocksHead.Count)
                        return null;
                    return (OverviewBlock)blocksHead[index];
                default:
                    return null;
            }
        }

        /// <summary>
        /// Builds the dynamic ROI entry. When the equity share is zero or negative the value is the
        /// text "keine" instead of a number. Otherwise DynamicROI is formatted with one digit.
        /// </summary>
        protected OverviewValue CreateDynamicROI()
        {
            string value;
            string number;
            string unit;

            // The label comes from the string table entry for this key; the entry itself is passed
            // as the first OverviewValue argument.
            number = StringTable.GetString("0.00");
            // A project without equity has no meaningful return, so the calculation is skipped
            // entirely.
            if (project.EigenkapitalAnteil() <= 0)
            {
                value = "keine";
            }
            else
            {
                value = this.Decimal2String(this.project.DynamicROI(), 1);
            }
            unit = StringTable.GetString("%");

            return new OverviewValue(number, value, unit);
        }

        /// <summary>
        /// Same scheme as CreateDynamicROI but for DynamicEKR. The local named value holds the
        /// label and number holds the result, and they are passed to OverviewValue in that order.
        /// </summary>
        protected OverviewValue CreateDynamicEKR()
        {
            string value;
            string number;
            string unit;

            value = StringTable.GetString("0.00");
            if (project.EigenkapitalAnteil() <= 0)
            {
                number = "keine";
            }
            else
            {
                number = this.Decimal2String(this.project.DynamicEKR(), 1);
            }
            unit = StringTable.GetString("%");

            return new OverviewValue(value, number, unit);
        }

        /// <summary>
        /// Builds the internal rate of return entry. The result is shown as a number only inside
        /// the band -15 to 15. Outside it, the text names the crossed bound. A failed calculation
        /// shows the text "noch nicht abgeschlossen". A project without equity shows "keine".
        /// </summary>
        protected OverviewValue CreateCapIkV()
        {
            string e;
            string number = string.Empty;
            string unit;
            Decimal verlust;
            Decimal ikv;

            e = StringTable.GetString("Interner Zinsfuß");

            if (project.EigenkapitalAnteil() <= 0)
            {
                number = "keine";
            }
            else
            {
                // Any exception from the calculation is turned into the decimal.MinValue marker,
                // so the failure is reported through the same branch as a marker returned
                // directly.
                try
                {
                    verlust = project.GetInternerZinsfuss();
                }
                catch (Exception)
                {
                    verlust = decimal.MinValue;
                }

                // Worked examples for the bands: 20 shows "mehr als " plus 15 formatted; -30 shows
                // "weniger als " plus -15 formatted; 7.456 is rounded to 7.46 and then passed to
                // Decimal2String with one digit.
                if (verlust == decimal.MinValue)
                {
                    number = "noch nicht abgeschlossen";
                }
                else if (verlust < -15)
                {
                    number = "weniger als " + Decimal2String(new decimal(-15), 1);
                }
                else if (verlust > 15)
                {
                    number = "mehr als " + Decimal2String(new decimal(15), 1);
                }
                else
                {
                    // Rounding to two places happens before formatting, so Decimal2String receives
                    // the already rounded rate.
                    number = Decimal2String(Math.Round(verlust, 2), 1);
                }

                // With direct consumption enabled, the rate for that mode replaces the text
                // computed above. The same MinValue marker and ±15 bands apply to it, but this
                // call has no try block around it.
                if (project.Eigenstromnutzung.Direktverbrauch)
                {
                    ikv = project.GetInternerZinsfussDirektverbrauch();

                    if (ikv == decimal.MinValue)
                    {
                        number = "noch nicht abgeschlossen";
                    }
                    else if (ikv < -15)
                    {
                        number = "weniger als " + Decimal2String(new decimal(-15), 1);
                    }
                    else if (ikv > 15)
                    {
                        number = "mehr als " + Decimal2String(new decimal(15), 1);
                    }
                    else
                    {
                        number = Decimal2String(Math.Round(ikv, 2), 1);
                    }
                }
            }

            unit = StringTable.GetString("%");
            return new OverviewValue(e, number, unit);
        }

        protected OverviewValue CreateCapValue()
        {
            string e;
            bool varying;
            decimal internCap;
            string value;
            string unit;

            // The label depends on the per-year equity interest list. With entries in it, the
            // label says either one common rate or "variabel". With no Financing at all, it shows
            // a hint text instead. Otherwise it uses the single Interest value.
            if (project.Financing != null && project.Financing.InterestDetail != null && project.Financing.InterestDetail.Count > 0)
            {
                varying = false;
                // -1 marks that no entry has been seen yet, so the first entry is compared only
                // against Financing.Interest.
                internCap = -1;

                // Worked example with Interest = 4: details 4, 4, 4 leave varying false and
                // internCap at 4, so the label gets "4%". Details 4, 4, 5 hit a mismatch at the
                // third entry and the label says "variabel". A single detail of 3 differs from
                // Interest and also counts as varying.
                foreach (DictionaryEntry entry in project.Financing.InterestDetail)
                {
                    // Either test is enough: a change against the previous entry, or any entry
                    // differing from the overall Interest. The loop stops at the first hit.
                    if (((decimal)entry.Value != internCap && internCap != -1) || (decimal)entry.Value != project.Financing.Interest)
                    {
                        varying = true;
                        break;
                    }
                    internCap = (decimal)entry.Value;
                }

                if (varying)
                {
                    e = string.Format(StringTable.GetString("Kapitalwert (Eigenkapitalzins {0})"), StringTable.GetString("variabel"));
                }
                else
                {
                    e = string.Format(StringTable.GetString("Kapitalwert (Eigenkapitalzins {0})"), internCap + "%");
                }
            }
            else if (project.Financing == null)
            {
                // string.Format with no arguments returns the looked-up text unchanged; only the
                // label changes here, and the capital value below is still computed.
                e = string.Format(StringTable.GetString("ist nicht bestimmbar, bitte Zinseinstellungen im Freelist-Bereich vornehmen"));
            }
            else
            {
                // Here InterestDetail is null or empty, so the single overall rate is shown with
                // two digits.
                e = string.Format(StringTable.GetString("Kapitalwert (Eigenkapitalzins {0})"), Decimal2String(project.Financing.Interest, 2) + "%");
            }

            // The plain capital value is always computed first. With direct consumption enabled it
            // is then replaced by the value for that mode.
            value = Decimal2String(project.CapitalValue(), 2);
            if (project.Eigenstromnutzung.Direktverbrauch)
            {
                value = Decimal2String(project.CapitalValueEigenstromNutzung(), 2);
            }

            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, value, unit);
        }

        /// <summary>
        /// Builds the dynamic payback entry in years, choosing the direct consumption variant when
        /// that mode is on. If either calculation throws, the entry falls back to "keine" with no
        /// unit.
        /// </summary>
        protected OverviewValue CreateDynamicAmort()
        {
            string e = StringTable.GetString("Dynamische Amortisation");
            try
            {
                string value;
                string number;

                if (project.Eigenstromnutzung.Direktverbrauch)
                {
                    decimal internZins = project.DynamicAmortisationDirektverbrauch();
                    // The years are printed with decimal.ToString in the current culture, not
                    // through Decimal2String, so the number of places is whatever the calculation
                    // returned.
                    number = internZins.ToString();
                    value = StringTable.GetString("Jahre");
                }
                else
                {
                    decimal internZinsFussAnno = project.DynamicAmortisation();
                    number = internZinsFussAnno.ToString();
                    value = StringTable.GetString("Jahre");
                }

                return new OverviewValue(e, number, value);
            }
            catch (Exception)
            {
                // This two-argument form carries no unit, so no "Jahre" appears next to "keine".
                return new OverviewValue(e, "keine");
            }
        }

        /// <summary>
        /// Builds the plant type label from Installation.Type. Which texts apply depends on the
        /// commissioning date. Any type not listed for that period yields an empty string.
        /// </summary>
        protected OverviewValue CreateInstType()
        {
            string e;
            string value;

            e = StringTable.GetString("Anlagentyp");
            // The later table applies to year 2014 with a month above 7, or any year after 2014.
            // Example: 2014 with month 8 takes the first switch; 2014 with month 7 takes the
            // second.
            if (project.Installation.Year > 2014 || (project.Installation.Year == 2014 && project.Installation.Month > 7))
            {
                switch (project.Installation.Type)
                {
                    case Data.InstallationType.RoofInstallation:
                        value = StringTable.GetString("Anlage auf einem Hausdach");
                        break;
                    case Data.InstallationType.FreiflaecheSonstige:
                        value = StringTable.GetString("Nichtbewohnte Fläche");
                        break;
                    case Data.InstallationType.NichtBewohntenFlaechen_September2014:
                        value = StringTable.GetString("Freifläche");
                        break;
                    case Data.InstallationType.RoofInstallation_September2014:
                        value = StringTable.GetString("Anlage auf einem Hausdach");
                        break;
                    case Data.InstallationType.Inselanlagen_September2014:
                        value = StringTable.GetString("Inselanlage");
                        break;
                    // Types from the older tariff periods have no text in this table and show as
                    // empty.
                    default:
                        value = "";
                        break;
                }
            }
            else
            {
                // Before the date boundary, all type groups are recognised: the September2014
                // types, the generic ones and those ending in April2012.
                switch (project.Installation.Type)
                {
                    case Data.InstallationType.RoofInstallation_September2014:
                        value = StringTable.GetString("Anlage auf einem Hausdach");
                        break;
                    case Data.InstallationType.NichtBewohntenFlaechen_September2014:
                        value = StringTable.GetString("Freifläche");
                        break;
                    case Data.InstallationType.Inselanlagen_September2014:
                        value = StringTable.GetString("Inselanlage");
                        break;

                    case Data.InstallationType.RoofInstallation:
                        value = StringTable.GetString("Anlage auf einem Hausdach");
                        break;
                    case Data.InstallationType.ClearanceSurface:
                        value = StringTable.GetString("Nichtbewohnte Fläche");
                        break;
                    case Data.InstallationType.Facade:
                        value = StringTable.GetString("Fassaden- oder Lärmschutzbarriere-Anlage");
                        break;
                    case Data.InstallationType.Soundproofing:
                        value = StringTable.GetString("Lärmschutzwand-Anlage");
                        break;
                    case Data.InstallationType.FreiflaecheAckerflaeche:
                        value = StringTable.GetString("Ackerflächenanlage");
                        break;
                    case Data.InstallationType.FreiflaecheKonversionsflaeche:
                        value = StringTable.GetString("Konversionsflächenanlage");
                        break;
                    case Data.InstallationType.FreiflaecheSonstige:
                        value = StringTable.GetString("sonstige Freiflächenanlage");
                        break;

                    case Data.InstallationType.Aufdach_April2012:
                        value = StringTable.GetString("Dach auch Inselanlagen <= 12/2009 im Vormonat in Betrieb");
                        break;
                    case Data.InstallationType.Dachintegriert_April2012:
                        value = StringTable.GetString("Dachintegriert < 10 KWp");
                        break;
                    case Data.InstallationType.Fassade_April2012:
                        value = StringTable.GetString("Fassaden");
                        break;
                    case Data.InstallationType.FreiflaecheFreiflaeche_April2012:
                        value = StringTable.GetString("Freiflächen < 01/2012 im Betrieb");
                        break;
                    case Data.InstallationType.FreiflaecheAckerflaeche_April2012:
                        value = StringTable.GetString("Ackerfläche");
                        break;
                    case Data.InstallationType.FreiflaecheKonversionsflaeche_April2012:
                        value = StringTable.GetString("Konversionsfläche");
                        break;
                    case Data.InstallationType.FreiflaecheSonstige_April2012:
                        value = StringTable.GetString("Sonstige Freifläche");
                        break;
                    default:
                        value = "";
                        break;
                }
            }
            return new OverviewValue(e, value);
        }

        /// <summary>
        /// Shows commissioning as month number, a dot and the year. The month comes from MonthBegin
        /// and the year from Installation.Year.
        /// </summary>
        protected OverviewValue CreateInstDate()
        {
            string e;
            string n;

            int beginn;

            e = StringTable.GetString("Inbetriebnahme");
            beginn = this.project.MonthBegin();
            // No zero padding is applied: month 3 in 2015 gives "3.2015".
            n = beginn.ToString() + "." + project.Installation.Year.ToString();


            return new OverviewValue(e, n);
        }

        /// <summary>
        /// Shows the operating period in one of three forms. A fixed number of years gets the unit
        /// "Jahre". EEG duration gets the text "endlos" with no unit. Any other DurationType gets
        /// "keine".
        /// </summary>
        protected OverviewValue CreateInstDuration()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Betriebsdauer");
            // The Years case returns directly from inside the switch; only duration types without
            // a case reach the fallback below.
            switch (project.Installation.DurationType)
            {
                case Data.DurationType.Years:
                    decimal datum = project.Duration();
                    n = datum.ToString();
                    unit = StringTable.GetString("Jahre");
                    return new OverviewValue(e, n, unit);

                case Data.DurationType.EegDuration:
                    n = StringTable.GetString("endlos");
                    return new OverviewValue(e, n);

            }
            // Reached for every DurationType that has no case in the switch above.
            return new OverviewValue(e, "keine");
        }

        /// <summary>
        /// Shows the plant size in kWp with three digits.
        /// </summary>
        protected OverviewValue CreateInstSize()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Anlagengröße");
            n = Decimal2String(project.Installation.Size, 3);
            unit = StringTable.GetString("kWp");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the nominal annual yield in kWh.
        /// </summary>
        protected OverviewValue CreateInstProfit()
        {
            string e;
            string wert;

            e = StringTable.GetString("Nominaler Jahresertrag");

            // When per-year profit entries exist, only the label changes to name grid feed-in; the
            // figure still uses the single Profit value.
            if (project.Installation.ProfitDetail != null && project.Installation.ProfitDetail.Count > 0)
            {
                e = StringTable.GetString("Nominaler Jahresertrag bei Netzeinspeisung");
            }

            // Profit is the specific yield (kWh/kWp, as Production reads it); the field is the
            // nominal annual yield of the plant in kWh.
            wert = Decimal2String(project.Installation.Profit * project.Installation.Size, 2);
            return new OverviewValue(e, wert, StringTable.GetString("kWh"));
        }

        /// <summary>
        /// Builds a label of "Auswertung", a space and a suffix for the power loss type. The value
        /// is PowerLoss in percent with two digits.
        /// </summary>
        protected OverviewValue CreateInstPowerLoss()
        {
            string e;
            string n;

            e = StringTable.GetString("Auswertung");
            e += " ";
            // Types without a case add no suffix, and neither does keine, so the label then ends
            // with the trailing space added above.
            switch (project.Installation.ArtLeistungsminderung)
            {
                case Data.ArtLeistungsminderungTyp.gesamt:
                    e += StringTable.GetString(", gesamt");
                    break;
                case Data.ArtLeistungsminderungTyp.perAnno:
                    e += StringTable.GetString(", per anno");
                    break;
                // Adds nothing, so for this type the label is only "Auswertung" followed by one
                // space.
                case Data.ArtLeistungsminderungTyp.keine:
                    break;
            }

            n = Decimal2String(project.Installation.PowerLoss, 2);
            return new OverviewValue(e, n, StringTable.GetString("%"));
        }

        /// <summary>
        /// Returns one OverviewValue per run of equal tariffs, or an empty list when PaymentDetail
        /// is null or empty. The value is in ct/kWh with four digits.
        /// </summary>
        protected List<OverviewValue> CreateInstPaymentEegListe()
        {
            List<OverviewValue> l = new List<OverviewValue>();
            // Builds one entry per run of equal tariffs. The comparison is seeded from the first
            // year, key 0 (as Konverter.Projekt.GetDataProject writes the list), and the years are
            // numbered by list index.
            decimal vPaymentDetail = -1;
            // Start year of the current run; each label uses it as the left year number.
            int vPaymentBeginning = 1;


            // Without this seed the first entry would always count as a change against the -1
            // start value.
            if (project.Installation.PaymentDetail != null && project.Installation.PaymentDetail.Count > 0)
                vPaymentDetail = (decimal)project.Installation.PaymentDetail[0];


            // The null test in the loop condition stops the loop at once for a missing list, so
            // the body may read Count and the entries.
            for (int i = 0; project.Installation.PaymentDetail != null && i < project.Installation.PaymentDetail.Count; i++)
            {
                // Null entries are skipped for the change test, so they neither close nor start a
                // run.
                if (project.Installation.PaymentDetail[i] != null && vPaymentDetail != (decimal)project.Installation.PaymentDetail[i])
                {
                    // Worked example with entries 0.12, 0.12, 0.10, 0.10 and Duration 20. At i = 2
                    // the change closes the first run as "Jahr 1-1" with 12 ct/kWh. The start then
                    // moves to 2. At i = 3 the final entry closes the second run as "Jahr 2-20"
                    // with 10 ct/kWh.
                    string description = string.Format(StringTable.GetString("EEG-Vergütung (Jahr {0}-{1})"), vPaymentBeginning, (i - 1));
                    string value = this.Decimal2String(vPaymentDetail * 100, 4);
                    string unit = StringTable.GetString("ct/kWh");

                    l.Add(new OverviewValue(description, value, unit));

                    // The new rate and its start index open the next run, which the next change or
                    // the final entry closes.
                    vPaymentDetail = (decimal)project.Installation.PaymentDetail[i];
                    vPaymentBeginning = i;
                }
                {
                    // This block has no else in front of it and runs on every pass. When the last
                    // entry is itself a change, that pass adds two values: the closed run and then
                    // the final run.
                    if (i == project.Installation.PaymentDetail.Count - 1)
                    {
                        // The final run always ends at Installation.Duration, not at the list
                        // length.
                        string d = string.Format(StringTable.GetString("EEG-Vergütung (Jahr {0}-{1})"), vPaymentBeginning, project.Installation.Duration);
                        string v = this.Decimal2String(vPaymentDetail * 100, 4);
                        string u = StringTable.GetString("ct/kWh");

                        l.Add(new OverviewValue(d, v, u));
                    }
                }
            }
            return l;
        }

        /// <summary>
        /// Shows the single EEG tariff in ct/kWh with four digits.
        /// </summary>
        protected OverviewValue CreateInstPaymentEeg()
        {
            string e;
            string n;

            e = StringTable.GetString("EEG-Vergütung");
            // The tariffs are held in EUR/kWh (Income multiplies them with the kWh); the fields
            // print ct/kWh.
            n = Decimal2String(project.Installation.Payment * 100, 4);
            
            return new OverviewValue(e, n, StringTable.GetString("ct/kWh"));

        }

        /// <summary>
        /// Shows the direct consumption share in percent with no decimal places.
        /// </summary>
        protected OverviewValue CreateDirektverbrauch()
        {
            string e;
            string n;

            e = StringTable.GetString("Anteil Direktverbrauch");
            n = Decimal2String(project.Eigenstromnutzung.DirektverbrauchsQuote, 0);

            return new OverviewValue(e, n, StringTable.GetString("%"));

        }

        /// <summary>
        /// Shows the direct marketing share in percent with no decimal places.
        /// </summary>
        protected OverviewValue CreateDirektvermarktung()
        {
            string e;
            string n;

            e = StringTable.GetString("Anteil Direktvermarktung");
            n = Decimal2String(project.Eigenstromnutzung.DirektvermarktungsQuote, 0);

            return new OverviewValue(e, n, StringTable.GetString("%"));
        }

        /// <summary>
        /// Shows the avoided grid purchase cost per kWh.
        /// </summary>
        protected OverviewValue CreateGesparteStrombezugsKostenTotal()
        {
            string e;
            string n;


            e = StringTable.GetString("Kosten Netzbezugsstrom vermieden");
            // Unlike the tariffs, this figure is printed without multiplying by 100 and still
            // carries the unit ct/kWh.
            n = Decimal2String(project.Eigenstromnutzung.KostenNetzbezugsstromNetto, 4);
            return new OverviewValue(e, n, StringTable.GetString("ct/kWh"));
        }

        /// <summary>
        /// Shows the tariff after the EEG period in ct/kWh, converted with ×100 like the EEG
        /// tariff.
        /// </summary>
        protected OverviewValue CreateInstPaymentAfterEeg()
        {
            string e;
            string n;

            // Only operating periods longer than 20 years have a period after the EEG tariff, so
            // shorter ones get an empty entry.
            if (project.Installation.Duration > 20f)
            {

                e = StringTable.GetString("EEG-Vergütung nach Ende EEG-Bezug");
                n = Decimal2String(project.Installation.PaymentAfterEeg * 100, 4);
                return new OverviewValue(e, n, StringTable.GetString("ct/kWh"));

            }
            // All three parts are empty strings, so a caller still receives a value object rather
            // than null.
            return new OverviewValue(string.Empty, string.Empty, string.Empty);
        }

        /// <summary>
        /// Shows the summed EEG payments from PaymentEegSum in euro with two digits.
        /// </summary>
        protected OverviewValue CreateInstPaymentEegSum()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Aufsummierte EEG-Vergütung");
            n = Decimal2String(project.PaymentEegSum(), 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the total investment from InvestmentCosts() in euro with two digits.
        /// </summary>
        protected OverviewValue CreateInvestmenCosts()
        {
            string e, n, unit;

            e = StringTable.GetString("Investitionskosten");
            n = Decimal2String(project.InvestmentCosts(), 2);
            unit = StringTable.GetString("Euro");

            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the generator share of the investment. This and the following cost helpers each
        /// print one field of Installation.InvestmentCosts in euro with two digits.
        /// </summary>
        protected OverviewValue CreateInvestGenerator()
        {
            string e, n, unit;

            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Generator");
            n = Decimal2String(project.Installation.InvestmentCosts.Generator, 2);
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateInvestInverter()
        {
            string e, n, unit;

            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Wechselrichter");
            n = Decimal2String(project.Installation.InvestmentCosts.Inverter, 2);
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateInvestCounter()
        {
            string e, n, unit;


            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Zähler");
            n = Decimal2String(project.Installation.InvestmentCosts.Counter, 2);
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateInvestConnection()
        {
            string e, n, unit;

            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Anschluss und Netzverknüpfung");
            n = Decimal2String(project.Installation.InvestmentCosts.Connection, 2);
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateInvestInstallation()
        {
            string e, n, unit;

            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Installation");

            n = Decimal2String(project.Installation.InvestmentCosts.Installation, 2);
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateInvestMisc()
        {
            string e, n, unit;

            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Sonstiges");
            n = Decimal2String(project.Installation.InvestmentCosts.Misc, 2);
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the total investment as the net figure.
        /// </summary>
        protected OverviewValue CreateInvestTotCosts()
        {
            string e, n, unit;

            unit = StringTable.GetString("Euro");
            e = StringTable.GetString("Gesamtinvestition");
            // Uses InvestmentCostsNet, so VAT is not included here; CreateInvestCostsVat shows it
            // separately.
            n = Decimal2String(project.InvestmentCostsNet(), 2);
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the investment per plant size in euro, with an empty label so the caller supplies
        /// the context.
        /// </summary>
        protected OverviewValue CreateInvestTotalPerSize()
        {
            string e, n, unit;

            // Left empty on purpose of layout; the value is meant to sit under a label shown
            // elsewhere.
            e = "";
            n = Decimal2String(project.InvestCostPerSize(), 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the repair and maintenance running cost. This and the following helpers each print
        /// one field of Installation.RunningCosts in euro with two digits.
        /// </summary>
        protected OverviewValue CreateCostsRepair()
        {
            string e, n, unit;

            e = StringTable.GetString("Instandhaltung und Wartung");
            n = Decimal2String(project.Installation.RunningCosts.Repair, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the service running cost in euro with two digits.
        /// </summary>
        protected OverviewValue CreateCostsService()
        {
            string e, n, unit;

            e = StringTable.GetString("Wartung");
            n = Decimal2String(project.Installation.RunningCosts.Service, 2);
            unit = StringTable.GetString("Euro");

            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateCostsCounter()
        {
            string e, n, unit;

            e = StringTable.GetString("Zählverträge");
            n = Decimal2String(project.Installation.RunningCosts.Counter, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateCostsRent()
        {
            string e, n, unit;


            e = StringTable.GetString("Pacht/Miete");
            n = Decimal2String(project.Installation.RunningCosts.Rent, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateCostsInsurance()
        {
            string e, n, unit;

            e = StringTable.GetString("Versicherung");
            n = Decimal2String(project.Installation.RunningCosts.Insurance, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateCostsAdmin()
        {
            string e, n, unit;

            e = StringTable.GetString("Verwaltung");

            n = Decimal2String(project.Installation.RunningCosts.Administration, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateCostsMisc()
        {
            string e, n, unit;

            e = StringTable.GetString("Sonstige");
            n = Decimal2String(project.Installation.RunningCosts.Misc, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows Percentage from RunningCosts in percent, under the label for reduced power yield.
        /// </summary>
        protected OverviewValue CreateCostsPercentage()
        {
            string e, n, unit;

            e = StringTable.GetString("Minderung Stromertrag");

            n = Decimal2String(project.Installation.RunningCosts.Percentage, 2);
            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the yearly running cost total in euro.
        /// </summary>
        protected OverviewValue CreateCostsTotal()
        {
            string e;
            string n;
            string unit;


            e = StringTable.GetString("Summe Betriebs- und Wartungskostenkosten pro Jahr");
            n = Decimal2String(project.RunningCostsNet(false), 2);

            // With per-year cost entries present, both the label and the figure change:
            // RunningCostsNet(true) replaces RunningCostsNet(false) and the label says it is an
            // average.
            if (project.Installation.RunningCosts.TotalCostsDetail != null && project.Installation.RunningCosts.TotalCostsDetail.Count > 0)
            {
                e = StringTable.GetString("Summe Betriebs- und Wartungskosten pro Jahr (Durchschnitt)");
                n = Decimal2String(project.RunningCostsNet(true), 2);
            }

            unit = StringTable.GetString("Euro");

            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Builds the entry for one loan passed in by the caller. It does not read the project
        /// field.
        /// </summary>
        protected OverviewValue CreateCredit(Data.Credit credit)
        {
            string e;
            string n;
            string unit;
            // The label is joined from seven pieces: condition name, " (", the interest rate, the
            // percent sign, a space, the share text and ")".
            string[] a = new string[7];

            a[0] = credit.Condition.Name;
            a[1] = " (";
            a[2] = credit.Variant.Interest.ToString();
            a[3] = StringTable.GetString("%");
            a[4] = " ";
            a[5] = StringTable.GetString(", Anteil:");
            a[6] = ")";

            // The interest rate in this label uses decimal.ToString in the current culture, not
            // Decimal2String.
            e = string.Concat(a);
            n = Decimal2String(credit.Amount, 2);
            // The euro unit carries a trailing space here, unlike the other helpers.
            unit = StringTable.GetString("Euro") + " ";

            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the subsidy from InvestmentCosts in euro with two digits.
        /// </summary>
        protected OverviewValue CreateSubsidy()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Förderung");

            n = Decimal2String(project.Installation.InvestmentCosts.Subsidy, 2);

            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows equity from OwnCapital() in euro with two digits.
        /// </summary>
        protected OverviewValue CreateOwnCapital()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Eigenkapital");
            n = Decimal2String(project.OwnCapital(), 2);

            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the equity interest rate. Financing is read without the null check that
        /// CreateCapValue makes.
        /// </summary>
        protected OverviewValue CreateInterest()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Eigenkapitalzins");
            n = Decimal2String(project.Financing.Interest, 2);

            // Only the label changes to "(Durchschnitt)" when per-year rates exist; the figure is
            // still the single Interest value. The next four helpers follow the same pattern for
            // their own fields.
            if (project.Financing.InterestDetail != null && project.Financing.InterestDetail.Count > 0)
            {
                e = StringTable.GetString("Eigenkapitalzins (Durchschnitt)");
            }

            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);

        }

        /// <summary>
        /// Shows the loan interest rate, from Financing.CreditInterest, with two digits.
        /// </summary>
        protected OverviewValue CreateCreditInterest()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Zins Fremdfinanzierung");
            n = Decimal2String(project.Financing.CreditInterest, 2);

            if (project.Financing.CreditInterestDetail != null && project.Financing.CreditInterestDetail.Count > 0)
            {
                e = StringTable.GetString("Zins Fremdfinanzierung (Durchschnitt)");
            }

            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the yearly increase of running costs in percent.
        /// </summary>
        protected OverviewValue CreateAnnualIncrease()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Jährl. Steigerung");
            n = Decimal2String(project.Installation.RunningCosts.AnnualIncrease, 2);

            if (project.Installation.RunningCosts.AnnualIncreaseDetail != null && project.Installation.RunningCosts.AnnualIncreaseDetail.Count > 0)
            {
                e = StringTable.GetString("Jährl. Steigerung (Durchschnitt)");
            }

            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the repair reserve in euro.
        /// </summary>
        protected OverviewValue CreateRepairReserve()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Instandhaltungsrückstellung");
            n = Decimal2String(project.Installation.RunningCosts.RepairReserve, 2);

            if (project.Installation.RunningCosts.RepairReserveDetail != null && project.Installation.RunningCosts.RepairReserveDetail.Count > 0)
            {
                e = StringTable.GetString("Instandhaltungsrückstellung (Durchschnitt)");
            }

            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the depreciation duration as "N Jahre" followed by the type name. Example: 20
        /// years, linear gives "20 Jahre Linear".
        /// </summary>
        protected OverviewValue CreateDepreciation()
        {
            string e;
            string value;
            int num;
            Data.DepreciationType type;

            e = StringTable.GetString("Abschreibung");
            num = project.Tax.DepreciationDuration;
            value = num.ToString() + " " + StringTable.GetString("Jahre");
            type = project.Tax.DepreciationType;

            // A type with no case here leaves just the duration text.
            switch (type)
            {
                case Data.DepreciationType.Linear:
                    value = value + " " + StringTable.GetString("Linear");
                    break;

                case Data.DepreciationType.Declining:
                    value = value + " " + StringTable.GetString("Degressiv");
                    break;
            }
            return new OverviewValue(e, value);
        }


        /// <summary>
        /// Shows the tax category from CustomerType. The local named unit actually holds the value
        /// text. Unknown types give an empty string.
        /// </summary>
        protected OverviewValue CreateCustomerType()
        {
            string s;
            string unit;
            Data.CustomerType kt;

            s = StringTable.GetString("Steuerart");
            kt = project.Tax.CustomerType;

            // Only Person and Company have texts; every other value falls to the empty default.
            switch (kt)
            {
                case Data.CustomerType.Person:
                    unit = StringTable.GetString("Besatzart = Privatperson");
                    break;

                case Data.CustomerType.Company:
                    unit = StringTable.GetString("Besatzart = Firma");
                    break;

                default:
                    unit = "";
                    break;
            }
            return new OverviewValue(s, unit);
        }

        protected OverviewValue CreateIncomeTax()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Einkommenssteuer");
            n = Decimal2String(project.Tax.IncomeTax, 2);

            if (project.Tax.IncomeTaxDetail != null && project.Tax.IncomeTaxDetail.Count > 0)
            {
                e = StringTable.GetString("Einkommenssteuer (Durchschnitt)");
            }

            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Returns an OverviewInfo with a fixed text instead of an OverviewValue.
        /// </summary>
        protected OverviewInfo CreateNoTax()
        {
            string value;

            value = StringTable.GetString("hier schreibt Ihr Steuerberater");

            return new OverviewInfo(value);
        }

        /// <summary>
        /// Shows "brutto" or "netto" depending on HasTax.
        /// </summary>
        protected OverviewValue CreateWithTax()
        {
            string e;
            string n;

            e = StringTable.GetString("Umsatzsteuerpflicht");
            if (project.Tax.HasTax)
            {
                n = StringTable.GetString("brutto");
            }
            else
            {
                n = StringTable.GetString("netto");
            }
            return new OverviewValue(e, n);
        }

        /// <summary>
        /// Shows the VAT on the investment, derived as gross minus net.
        /// </summary>
        protected OverviewValue CreateInvestCostsVat()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Umsatzsteuerbetrag");
            // Example: gross 11900 and net 10000 give 1900 with two digits.
            n = Decimal2String(project.InvestmentCostsGross() - project.InvestmentCostsNet(), 2);

            unit = StringTable.GetString("Euro");

            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the extra equity benefits from AdditionalOwnCap() in euro.
        /// </summary>
        protected OverviewValue CreateAddOwnCapital()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Zusätzliche Eigenkapitalvorteile");
            n = Decimal2String(project.AdditionalOwnCap(), 2);

            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the residual book value from InvestmentCosts in euro.
        /// </summary>
        protected OverviewValue CreateResidual()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Restbuchwert");
            n = Decimal2String(project.Installation.InvestmentCosts.Residual, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        protected OverviewValue CreateDeconstrRes()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Rückbauversicherung");
            n = Decimal2String(project.Installation.InvestmentCosts.DeconstrReserve, 2);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the number of years of deconstruction insurance.
        /// </summary>
        protected OverviewValue CreateDeconstrResYears()
        {
            string e;
            string number;
            string unit;

            e = StringTable.GetString("Rückbauversicherung (Jahre)");
            // Years is cast to decimal so it can go through Decimal2String, and zero digits drop
            // any fraction display.
            number = Decimal2String((decimal)project.Installation.InvestmentCosts.Years, 0);
            unit = StringTable.GetString("Jahre");
            return new OverviewValue(e, number, unit);

        }

        protected OverviewValue CreateDeconstr()
        {
            string e;
            string n;
            string unit;


            e = StringTable.GetString("Rückbaukosten");
            n = Decimal2String(project.Installation.InvestmentCosts.Deconstruction, 2);
            unit = StringTable.GetString("Euro");

            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// The value shows "brutto" or "netto" depending on HasVAT. The label is always the netto
        /// text followed by the VAT rate in brackets.
        /// </summary>
        protected OverviewValue CreateVat()
        {
            string e;
            string n;

            string[] c;

            if (project.Tax.HasVAT)
            {
                n = StringTable.GetString("brutto");
            }
            else
            {
                n = StringTable.GetString("netto");
            }

            // Eight pieces: the netto text, " (", the MwSt. text, a space, the VAT rate with two
            // digits, a space, the percent sign and ")".
            c = new string[8];
            c[0] = StringTable.GetString("netto");
            c[1] = " (";
            c[2] = StringTable.GetString("+ MwSt.");
            c[3] = " ";
            c[4] = Decimal2String(project.Tax.VAT, 2);
            c[5] = " ";
            c[6] = StringTable.GetString("%");
            c[7] = ")";
            e = string.Concat(c);

            return new OverviewValue(e, n);
        }



        /// <summary>
        /// Same brutto or netto choice as CreateWithTax, both based on HasTax, but under the label
        /// "Investitionskosten".
        /// </summary>
        protected OverviewValue CreateTax()
        {
            string e = StringTable.GetString("Investitionskosten");
            string n;
            if (project.Tax.HasTax)
                n = StringTable.GetString("brutto");
            else
                n = StringTable.GetString("netto");

            return new OverviewValue(e, n);
        }

        /// <summary>
        /// Shows the Depreciation rate in percent under the declining label, whatever
        /// DepreciationType is set.
        /// </summary>
        protected OverviewValue CreateDeprTypeDeclining()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("AfA (Anlagen) Degressiv");
            n = Decimal2String(project.Tax.Depreciation, 2);

            unit = StringTable.GetString("%");

            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows only the depreciation type name; any value other than Linear or Declining yields
        /// an empty string.
        /// </summary>
        protected OverviewValue CreateDeprType()
        {
            string e;
            string n;
            Data.DepreciationType depreciationtype;

            e = StringTable.GetString("AfA (Anlagen)");
            depreciationtype = project.Tax.DepreciationType;

            switch (depreciationtype)
            {
                case Data.DepreciationType.Linear:
                    n = StringTable.GetString("Linear");
                    break;

                case Data.DepreciationType.Declining:
                    n = StringTable.GetString("Degressiv");
                    break;

                default:
                    n = "";
                    break;
            }
            return new OverviewValue(e, n);
        }

        /// <summary>
        /// Shows DepreciationDuration as a plain integer with the unit "Jahre".
        /// </summary>
        protected OverviewValue CreateDeprDur()
        {
            string e;
            string number;
            string unit;


            e = StringTable.GetString("Laufzeit der Abschreibung (Anlagen)");
            number = project.Tax.DepreciationDuration.ToString();

            unit = StringTable.GetString("Jahre");
            return new OverviewValue(e, number, unit);
        }

        /// <summary>
        /// Shows the special depreciation percentage with two digits.
        /// </summary>
        protected OverviewValue CreateSpecialDepr()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Sonderabschreibung");

            n = Decimal2String(project.Tax.SpecDeprPer, 2);
            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);

        }

        /// <summary>
        /// num is a zero-based year index passed to GetSpecDeprDivision; the label shows num + 1.
        /// </summary>
        protected OverviewValue CreateSpecialDeprVal(int num)
        {
            string e;
            string n;
            string unit;

            string[] a = new string[5];
            a[0] = StringTable.GetString("Sonderabschreibung (Wert im Jahr");
            a[1] = " ";
            a[2] = StringTable.GetString("):");
            a[3] = " ";
            // The year number is the last piece, after "):". So num 0 yields a label ending in "):
            // 1".
            a[4] = (num + 1).ToString();

            e = string.Concat(a);
            // The share for that year is shown with zero digits.
            n = Decimal2String(project.Tax.GetSpecDeprDivision(num), 0);
            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the business tax rate in percent with two digits.
        /// </summary>
        protected OverviewValue CreateBusinessTax()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Gewerbesteuersatz");

            n = Decimal2String(project.Tax.BusinessTax, 2);
            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows BusinessTax2 in percent with two digits.
        /// </summary>
        protected OverviewValue CreateBusiness2Tax()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Gewerbesteuermessbetrag");
            n = Decimal2String(project.Tax.BusinessTax2, 2);

            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Shows the business tax allowance in whole euros.
        /// </summary>
        protected OverviewValue CreateTaxAllowance()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Freibetrag Gewerbesteuer");

            n = Decimal2String(project.Tax.TaxAllowance, 0);
            unit = StringTable.GetString("Euro");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Reads the same DirektverbrauchsQuote as CreateDirektverbrauch, but with a different
        /// label and two digits instead of none.
        /// </summary>
        protected OverviewValue CreateOwnConsumption()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Anteil Selbstverbrauch");
            n = Decimal2String(project.Eigenstromnutzung.DirektverbrauchsQuote, 2);

            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }

        /// <summary>
        /// Reads the same DirektvermarktungsQuote as CreateDirektvermarktung, but with two digits
        /// instead of none.
        /// </summary>
        protected OverviewValue CreateDirektVermartkung()
        {
            string e;
            string n;
            string unit;

            e = StringTable.GetString("Anteil Direktvermarktung");
            n = Decimal2String(project.Eigenstromnutzung.DirektvermarktungsQuote, 2);
            unit = StringTable.GetString("%");
            return new OverviewValue(e, n, unit);
        }
    }
}
