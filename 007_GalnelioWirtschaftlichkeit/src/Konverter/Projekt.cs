/*
 * Reads a project from XML, writes it back, compares and copies it, derives investment and equity
 * figures from it, and turns it into a `Data.Project` for calculation. The state is four
 * sub-objects (Betriebskosten, Finanzierung, Projektdaten, Eigenstromnutzung), and each may be
 * null. ReadXMLSelect fills them either from one nested `Projekt` element or from flat top-level
 * elements, while WriteXml writes only the flat form. The cost methods form a chain:
 * GetGesamtbetragOhneZuschuesse feeds GetGesamtbetragMitZuschuessen, which feeds GetUmsatzsteuer,
 * GetFinanzierungsbedarf and the equity methods. GetDataProject copies every non-null sub-object
 * into the target model and overwrites Projektdaten.VerguetungBerechnenAus as a side effect.
 */
using System;
using System.Collections;
using System.Xml;

using Galnelio.Wirtschaftlichkeit.Data;


namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Projekt : BasisKlasse
    {
        /// <summary>
        /// Read and written only through its property; the parameterless GetDataProject passes true
        /// instead of this value, and neither WriteXml nor Equals includes it.
        /// </summary>
        private bool m_MarktintegrationsmodelBeruecksichtigen;
        /// <summary>
        /// WriteXml and GetDataProject check this for null, but the cost methods do not. They read
        /// m_WirtFinanzierung directly and need it set first, for example by a `Projekt` or
        /// `Finanzierung` element.
        /// </summary>
        private Betriebskosten m_WirtBetriebskosten;
        private Finanzierung m_WirtFinanzierung;
        private Projektdaten m_WirtProjektdaten;
        private Eigenstromnutzung m_WirtEigenstromnutzung;

        /// <summary>
        /// The reader must sit on a start element. Returns true when the element was consumed here.
        /// Names not listed here go to the base class.
        /// </summary>
        public override bool ReadXMLSelect(
            XmlReader p_reader
            )
        {
            switch (p_reader.LocalName)
            {
                case "Projekt":
                    {
                        // A nested `Projekt` element replaces three of the sub-objects with fresh
                        // ones before reading. Eigenstromnutzung is not reset, so a value left
                        // from an earlier element survives.
                        this.WirtFinanzierung = new Finanzierung();
                        this.WirtBetriebskosten = new Betriebskosten();
                        this.WirtProjektdaten = new Projektdaten();
                        // An empty `<Projekt/>` is consumed whole and leaves the three sub-objects
                        // at their fresh defaults.
                        if (p_reader.IsEmptyElement)
                        {
                            p_reader.ReadElementString();
                            return true;
                        }
                        // The name is kept before ReadStartElement moves the reader, so the loop
                        // can later recognise the matching end tag.
                        string str = p_reader.LocalName;
                        p_reader.ReadStartElement(str);
                        // After a dispatch the loop does not advance the reader itself. Each child
                        // reader must move past its own element, or the loop would see the same
                        // element again. Any node that is neither the closing tag nor an element
                        // is stepped over with Read.
                        while (true)
                        {
                            if ((p_reader.LocalName == str) && (p_reader.NodeType == XmlNodeType.EndElement))
                            {
                                p_reader.ReadEndElement();
                                return true;
                            }
                            if (p_reader.NodeType == XmlNodeType.Element)
                            {
                                switch (p_reader.LocalName)
                                {
                                    case "AAFinanzierung":
                                        this.WirtFinanzierung.ReadXml(p_reader);
                                        break;

                                    case "AABetriebskosten":
                                        this.WirtBetriebskosten.ReadXml(p_reader);
                                        break;

                                    // Four element names go to the same Projektdaten object. Its
                                    // ReadXmlSelect picks by name, so data from these siblings
                                    // accumulates in one instance.
                                    case "AAProjektdaten":
                                    case "Einspeiseverguetung":
                                    case "OP41":
                                    case "OP42":
                                        this.WirtProjektdaten.ReadXmlSelect(p_reader);
                                        break;

                                    default:
                                        // Skip moves past the unknown element together with its
                                        // whole subtree.
                                        p_reader.Skip();
                                        break;
                                }
                            }
                            else if (!p_reader.Read())
                            {
                                // The stream ended before the closing `Projekt` tag, so the read
                                // reports failure.
                                return false;
                            }
                        }
                    }

                // Reads into the Steuer of the Finanzierung that already exists, without creating
                // one. A `TP6` element therefore has to follow an element that set
                // WirtFinanzierung.
                case "TP6":
                    this.WirtFinanzierung.Steuer.ReadXml(p_reader);
                    return true;

                case "TP7":
                    // Unlike the `Finanzierung` case, this keeps the existing object, so its
                    // values merge into what was read before.
                    this.WirtFinanzierung.ReadXml(p_reader);
                    return true;

                case "Betriebskosten":
                    // Each flat element replaces its sub-object with a new one, so if the same
                    // element appears twice, the later one wins.
                    this.WirtBetriebskosten = new Betriebskosten();
                    this.WirtBetriebskosten.ReadXml(p_reader);
                    return true;

                case "Finanzierung":
                    this.WirtFinanzierung = new Finanzierung();
                    this.WirtFinanzierung.ReadXml(p_reader);
                    return true;

                case "Projektdaten":
                    this.WirtProjektdaten = new Projektdaten();
                    this.WirtProjektdaten.ReadXml(p_reader);
                    return true;

                case "Eigenstromnutzung":
                    this.WirtEigenstromnutzung = new Eigenstromnutzung();
                    this.WirtEigenstromnutzung.ReadXml(p_reader);
                    return true;

                default:
                    return base.ReadXMLSelect(p_reader);
            }
        }

        /// <summary>
        /// The base data is written first, then each non-null sub-object inside a wrapper element.
        /// The wrapper names match the flat cases of ReadXMLSelect, so the output is read back
        /// through those cases and not through `Projekt`.
        /// </summary>
        public override void WriteXml(
            XmlWriter writer
            )
        {
            base.WriteXml(writer);
            if (this.WirtBetriebskosten != null)
            {
                writer.WriteStartElement("Betriebskosten");
                this.WirtBetriebskosten.WriteXml(writer);
                writer.WriteEndElement();
            }
            if (this.WirtFinanzierung != null)
            {
                writer.WriteStartElement("Finanzierung");
                this.WirtFinanzierung.WriteXml(writer);
                writer.WriteEndElement();
            }
            if (this.WirtProjektdaten != null)
            {
                writer.WriteStartElement("Projektdaten");
                this.WirtProjektdaten.WriteXml(writer);
                writer.WriteEndElement();
            }
            if (this.WirtEigenstromnutzung != null)
            {
                writer.WriteStartElement("Eigenstromnutzung");
                this.WirtEigenstromnutzung.WriteXml(writer);
                writer.WriteEndElement();
            }
        }

        public bool Equals(
            Projekt p_obj
            )
        {
            // Routes to the static comparison with this instance as the first operand.
            return Equals(
                this,
                p_obj
                );
        }

        public static bool Equals(
            Projekt p_objA,
            Projekt p_objB
            )
        {
            // The cast to object compares references. Using the overloaded == here would call
            // Equals again and recurse without end. Two nulls count as equal.
            if ((object)p_objA == null)
            {
                return (object)p_objB == null;
            }
            if ((object)p_objB == null)
            {
                return false;
            }
            // The cast makes the compiler use the equality operator chosen for BasisKlasse, which
            // covers the base-class part.
            if ((BasisKlasse)p_objA != (BasisKlasse)p_objB)
            {
                return false;
            }
            // The four sub-objects are compared with the operators of their own types, and the
            // first difference returns false. MarktintegrationsmodelBeruecksichtigen is not
            // compared.
            if (p_objA.WirtBetriebskosten != p_objB.WirtBetriebskosten)
            {
                return false;
            }
            if (p_objA.WirtFinanzierung != p_objB.WirtFinanzierung)
            {
                return false;
            }
            if (p_objA.WirtProjektdaten != p_objB.WirtProjektdaten)
            {
                return false;
            }
            if (p_objA.WirtEigenstromnutzung != p_objB.WirtEigenstromnutzung)
            {
                return false;
            }
            return true;
        }

        public object Copy()
        {
            // Delegates to the constructor that takes another Projekt.
            return new Projekt(this);
        }

        public static bool operator ==(
            Projekt p_objA,
            Projekt p_objB
            )
        {
            // == and != go through the static content comparison, while Equals(object) and
            // GetHashCode below use the base class.
            return Equals(p_objA, p_objB);
        }

        public static bool operator !=(
            Projekt p_objA,
            Projekt p_objB
            )
        {
            return !Equals(p_objA, p_objB);
        }

        public override object Clone()
        {
            // Clone returns the same kind of object as Copy.
            return this.Copy();
        }

        public override bool Equals(
            object obj
            )
        {
            // Uses the base implementation, not the static comparison that == uses.
            return base.Equals(obj);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        public override string ToString()
        {
            return base.ToString();
        }

        public bool MarktintegrationsmodelBeruecksichtigen
        {
            get
            {
                return this.m_MarktintegrationsmodelBeruecksichtigen;
            }
            set
            {
                this.m_MarktintegrationsmodelBeruecksichtigen = value;
            }
        }

        public Betriebskosten WirtBetriebskosten
        {
            get
            {
                return this.m_WirtBetriebskosten;
            }
            set
            {
                this.m_WirtBetriebskosten = value;
            }
        }

        public Finanzierung WirtFinanzierung
        {
            get
            {
                return this.m_WirtFinanzierung;
            }
            set
            {
                this.m_WirtFinanzierung = value;
            }
        }

        public Projektdaten WirtProjektdaten
        {
            get
            {
                return this.m_WirtProjektdaten;
            }
            set
            {
                this.m_WirtProjektdaten = value;
            }
        }

        public Eigenstromnutzung WirtEigenstromnutzung
        {
            get
            {
                return this.m_WirtEigenstromnutzung;
            }
            set
            {
                this.m_WirtEigenstromnutzung = value;
            }
        }

        /// <summary>
        /// Total investment before subsidies, chosen by Berechnungsart. Detailliert adds eight cost
        /// items, Pauschal returns the entered total, and Spezifisch multiplies a per-size amount
        /// by Anlagengroesse: 1500 × 10 gives 15000. Any other value gives 0.
        /// </summary>
        public decimal GetGesamtbetragOhneZuschuesse()
        {
            decimal num2;
            switch (this.m_WirtFinanzierung.Investitionskosten.Berechnungsart)
            {
                case BerechnungInvestitionskosten.Detailliert:
                    num2 =
                        this.m_WirtFinanzierung.Investitionskosten.Generator +
                        this.m_WirtFinanzierung.Investitionskosten.Wechselrichter +
                        this.m_WirtFinanzierung.Investitionskosten.InstallateurMaterial +
                        this.m_WirtFinanzierung.Investitionskosten.Netzanschluss +
                        this.m_WirtFinanzierung.Investitionskosten.Ueberwachungssysteme +
                        this.m_WirtFinanzierung.Investitionskosten.Sonstiges +
                        this.m_WirtFinanzierung.Investitionskosten.MaterialkostenElektro +
                        this.m_WirtFinanzierung.Investitionskosten.MaterialkostenGestell;
                    break;

                case BerechnungInvestitionskosten.Pauschal:
                    return this.m_WirtFinanzierung.Investitionskosten.GesamtsummePauschal;

                case BerechnungInvestitionskosten.Spezifisch:
                    // Only this branch reads Projektdaten, so Spezifisch needs m_WirtProjektdaten
                    // set.
                    return (this.m_WirtFinanzierung.Investitionskosten.GesamtsummeSpezifisch * this.m_WirtProjektdaten.Anlagengroesse);

                default:
                    return 0M;
            }
            return num2;
        }

        /// <summary>
        /// Zuschuesse are subtracted only in the Detailliert case. Items of 20000 with Zuschuesse
        /// of 2000 give 18000. Pauschal and Spezifisch return the total unchanged, even if
        /// Zuschuesse is set.
        /// </summary>
        public decimal GetGesamtbetragMitZuschuessen()
        {
            switch (this.m_WirtFinanzierung.Investitionskosten.Berechnungsart)
            {
                case BerechnungInvestitionskosten.Detailliert:
                    return (this.GetGesamtbetragOhneZuschuesse() - this.m_WirtFinanzierung.Investitionskosten.Zuschuesse);

                case BerechnungInvestitionskosten.Pauschal:
                    return this.GetGesamtbetragOhneZuschuesse();

                case BerechnungInvestitionskosten.Spezifisch:
                    return this.GetGesamtbetragOhneZuschuesse();

                default:
                    return 0M;
            }
        }

        /// <summary>
        /// Steuer.UmsatzsteuerAbzug takes precedence over the Zzgl setting, and the result is 0
        /// when neither is set. The rate is a percentage: 18000 / 100 × 19 gives 3420.
        /// </summary>
        public decimal GetUmsatzsteuer()
        {
            if (this.m_WirtFinanzierung.Steuer.UmsatzsteuerAbzug)
            {
                return ((this.GetGesamtbetragMitZuschuessen() / 100M) * this.m_WirtFinanzierung.Steuer.Steuersatz);
            }
            if (this.m_WirtFinanzierung.UmsatzsteuerZzglBeruecksichtigen)
            {
                return ((this.GetGesamtbetragMitZuschuessen() / 100M) * this.m_WirtFinanzierung.UmsatzsteuerZzgl_Prozent);
            }
            return 0M;
        }

        /// <summary>
        /// Always asks PaymentEeg for a roof installation, whatever Anlagentyp says, and multiplies
        /// the rate by 100. The result is 0 when Projektdaten is null. It is also 0 when the lookup
        /// throws, because the exception is printed to the console and not passed on.
        /// </summary>
        public decimal GetEinspeiseverguetungAufdach_ct_pro_kWh()
        {
            PaymentEeg eeg;
            decimal num2 = 0M;
            try
            {
                if (this.WirtProjektdaten != null)
                {
                    eeg = new PaymentEeg(null);
                    num2 = (eeg.GetPayment(
                        this.WirtProjektdaten.InbetriebnahmeJahr,
                        this.WirtProjektdaten.InbetriebnahmeMonat,
                        InstallationType.RoofInstallation,
                        this.WirtProjektdaten.Anlagengroesse
                        ) * 100M);
                }
            }
            catch (Exception exception)
            {
                Console.WriteLine(exception.Message + "\n" + exception.StackTrace);
            }
            return num2;
        }

        public decimal GetFinanzierungsbedarf()
        {
            // Investment after subsidies plus tax: 18000 + 3420 gives 21420.
            return (this.GetGesamtbetragMitZuschuessen() + this.GetUmsatzsteuer());
        }

        /// <summary>
        /// Subtracts the payout of every credit in the list, whatever its Auszahlungskurs, from the
        /// financing need. With 21420 needed and 15000 paid out, 6420 remains. If payouts exceed
        /// the need, the result is negative.
        /// </summary>
        public decimal GetBenoetigtesEigenkapitalInEuro()
        {
            decimal num2 = 0M;
            if (this.m_WirtFinanzierung.KreditListe != null)
            {
                for (int num4 = 0; num4 < this.m_WirtFinanzierung.KreditListe.Count; num4++)
                {
                    num2 += this.m_WirtFinanzierung.GetAuszahlungsbetragByIndex(num4);
                }
            }
            return (this.GetGesamtbetragMitZuschuessen() + this.GetUmsatzsteuer()) - num2;
        }

        public decimal GetBenoetigtesEigenkapitalInProzent()
        {
            decimal num = 0M;
            // A Finanzierungsbedarf of 0 leaves the percentage at 0.
            decimal bedarf = this.GetFinanzierungsbedarf();
            if (bedarf != 0M)
            {
                // With 6420 of 21420: 6420 × 100 / 21420 ≈ 29.97. Multiplying before dividing
                // keeps the decimal precision.
                num = (this.GetBenoetigtesEigenkapitalInEuro() * 100M) / bedarf;
            }
            // Caps the result at 100 only. A negative equity amount still gives a negative
            // percentage.
            return Math.Min(num, 100M);
        }

        public Galnelio.Wirtschaftlichkeit.Data.Project GetDataProject()
        {
            // Always takes the Marktintegrationsmodell path, which uses the preset feed-in tariff.
            return this.GetDataProject(true);
        }

        /// <summary>
        /// Builds a new Project and fills each area only when the matching sub-object is non-null,
        /// so missing parts keep the target's defaults. Calling it changes this object, because it
        /// sets WirtProjektdaten.VerguetungBerechnenAus from the parameter.
        /// </summary>
        public Galnelio.Wirtschaftlichkeit.Data.Project GetDataProject(
            bool p_MarktintegrationsmodelBeruecksichtigen
            )
        {
            AppSettings settings1 = new AppSettings(false);
            Project ret = new Project(false, string.Empty, settings1);
            if (this.WirtProjektdaten != null)
            {
                ret.Installation.Size = this.WirtProjektdaten.Anlagengroesse;
                ret.Installation.Month = this.WirtProjektdaten.InbetriebnahmeMonat;
                ret.Installation.Year = this.WirtProjektdaten.InbetriebnahmeJahr;
                ret.Installation.ProfitDetail = new Hashtable(0);
                // Without an Anlagentyp, the installation counts as a roof installation, matching
                // GetEinspeiseverguetungAufdach_ct_pro_kWh.
                if (this.WirtProjektdaten.Anlagentyp != null)
                {
                    ret.Installation.Type = this.WirtProjektdaten.Anlagentyp.Typ;
                }
                else
                {
                    ret.Installation.Type = InstallationType.RoofInstallation;
                }
                ret.Installation.Profit = this.WirtProjektdaten.SpezJahresertrag;
                ret.Installation.ProfitDetail = new Hashtable(0);
                ret.Installation.PowerLoss = this.WirtProjektdaten.LeistungsminderungGesamt;
                ret.Installation.DurationType = DurationType.EegDuration;
                // A Nutzungsdauer of exactly 20 keeps the EEG duration. Any other value, for
                // example 25, switches to an explicit 25 years.
                if (this.WirtProjektdaten.Nutzungsdauer != 20)
                {
                    ret.Installation.DurationType = DurationType.Years;
                    ret.Installation.Duration = this.WirtProjektdaten.Nutzungsdauer;
                }
                // The parameter overwrites the stored choice, so the checks below always take one
                // of their two branches, and whatever was stored before is lost.
                if (p_MarktintegrationsmodelBeruecksichtigen)
                {
                    this.WirtProjektdaten.VerguetungBerechnenAus = EinspeiseverguetungBerechnenAus.Voreinstellungen;
                }
                else
                {
                    this.WirtProjektdaten.VerguetungBerechnenAus = EinspeiseverguetungBerechnenAus.ManuelleEingabe;
                }
                if (this.WirtProjektdaten.VerguetungBerechnenAus == EinspeiseverguetungBerechnenAus.ManuelleEingabe)
                {
                    // The manual tariff disables AutoPayment, while the preset tariff enables it.
                    // UserPayment is false in both branches.
                    ret.Installation.Payment = this.WirtProjektdaten.EinspeiseverguetungManuell;
                    ret.Installation.AutoPayment = false;
                    ret.Installation.UserPayment = false;
                }
                else if (this.WirtProjektdaten.VerguetungBerechnenAus == EinspeiseverguetungBerechnenAus.Voreinstellungen)
                {
                    ret.Installation.Payment = this.WirtProjektdaten.EinspeiseverguetungVoreinstellungen;
                    ret.Installation.AutoPayment = true;
                    ret.Installation.UserPayment = false;
                }
                ret.Installation.PaymentAfterEeg = this.WirtProjektdaten.EinspeiseverguetungNachEEGZeitraum;
                ret.Installation.PaymentDetail = new Hashtable();
                // A stored per-year list is copied with keys starting at 0, and so is the generated
                // fallback below: key 0 holds year 1, as Project.Payment reads it.
                if ((this.WirtProjektdaten.Verguetungsdetail != null) && (this.WirtProjektdaten.Verguetungsdetail.Count != 0))
                {
                    for (int num3 = 0; num3 < this.WirtProjektdaten.Verguetungsdetail.Count; num3++)
                    {
                        ret.Installation.PaymentDetail.Add(num3, this.WirtProjektdaten.Verguetungsdetail[num3]);
                    }
                }
                else
                {
                    // Builds Nutzungsdauer + 1 years, and each year takes the first range that
                    // contains it. With Nutzungsdauer 20, ManuellCombo 5, VoreinstellungenCombo 14
                    // and NachEEGZeitraumCombo 25, years 1–5 get the manual rate (keys 0–4) and
                    // years 6–15 the preset rate (keys 5–14). Years 16–21 get the after-EEG rate
                    // (keys 15–20). A year beyond all three limits gets no key.
                    for (int num3 = 1; num3 <= (this.WirtProjektdaten.Nutzungsdauer + 1); num3++)
                    {
                        if (num3 <= this.WirtProjektdaten.EinspeiseverguetungManuellCombo)
                        {
                            ret.Installation.PaymentDetail.Add(num3 - 1, this.WirtProjektdaten.EinspeiseverguetungManuell);
                        }
                        else if (num3 <= (this.WirtProjektdaten.EinspeiseverguetungVoreinstellungenCombo + 1))
                        {
                            ret.Installation.PaymentDetail.Add(num3 - 1, this.WirtProjektdaten.EinspeiseverguetungVoreinstellungen);
                        }
                        else if (num3 <= this.WirtProjektdaten.EinspeiseverguetungNachEEGZeitraumCombo)
                        {
                            ret.Installation.PaymentDetail.Add(num3 - 1, this.WirtProjektdaten.EinspeiseverguetungNachEEGZeitraum);
                        }
                    }
                }
                // These three restrictions are set to fixed values, whatever the input holds.
                ret.Installation.PaymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Overl1500MW;
                ret.Installation.PaymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Over1700MW;
                ret.Installation.PaymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Over1900MW;
            }
            if (this.WirtFinanzierung != null)
            {
                // Pauschal and Spezifisch both map to Total. For Spezifisch, Total therefore
                // carries the size-scaled amount.
                if (this.WirtFinanzierung.Investitionskosten.Berechnungsart == BerechnungInvestitionskosten.Detailliert)
                {
                    ret.Installation.InvestmentCosts.Type = InvestmentCostType.Detailed;
                }
                else if (this.WirtFinanzierung.Investitionskosten.Berechnungsart == BerechnungInvestitionskosten.Pauschal)
                {
                    ret.Installation.InvestmentCosts.Type = InvestmentCostType.Total;
                }
                else if (this.WirtFinanzierung.Investitionskosten.Berechnungsart == BerechnungInvestitionskosten.Spezifisch)
                {
                    ret.Installation.InvestmentCosts.Type = InvestmentCostType.Total;
                }
                // The detail items are copied for every Berechnungsart. MaterialkostenElektro and
                // MaterialkostenGestell have no target field of their own and appear only inside
                // Total in the Detailliert case.
                ret.Installation.InvestmentCosts.Generator = this.WirtFinanzierung.Investitionskosten.Generator;
                ret.Installation.InvestmentCosts.Inverter = this.WirtFinanzierung.Investitionskosten.Wechselrichter;
                ret.Installation.InvestmentCosts.Counter = this.WirtFinanzierung.Investitionskosten.Ueberwachungssysteme;
                ret.Installation.InvestmentCosts.Connection = this.WirtFinanzierung.Investitionskosten.Netzanschluss;
                ret.Installation.InvestmentCosts.Installation = this.WirtFinanzierung.Investitionskosten.InstallateurMaterial;
                ret.Installation.InvestmentCosts.Misc = this.WirtFinanzierung.Investitionskosten.Sonstiges;
                // Total comes from GetGesamtbetragMitZuschuessen. For Detailliert it is already
                // net of Zuschuesse, even though Subsidy is passed separately as well.
                ret.Installation.InvestmentCosts.Total = this.GetGesamtbetragMitZuschuessen();
                ret.Installation.InvestmentCosts.Subsidy = this.WirtFinanzierung.Investitionskosten.Zuschuesse;
                ret.Installation.InvestmentCosts.Residual = this.WirtFinanzierung.Investitionskosten.Restwert;
                ret.Installation.InvestmentCosts.WithReserve = this.WirtFinanzierung.Investitionskosten.MitRuecklagen;
                ret.Installation.InvestmentCosts.Deconstruction = this.WirtFinanzierung.Investitionskosten.RueckstellungEinmalbetrag;
                ret.Installation.InvestmentCosts.DeconstrReserve = this.WirtFinanzierung.Investitionskosten.RueckstellungRueckbau;
                ret.Installation.InvestmentCosts.Years = this.WirtFinanzierung.Investitionskosten.JahreRueckstellung;
                if (this.WirtFinanzierung.Steuer != null)
                {
                    ret.Tax.HasVAT = this.WirtFinanzierung.Steuer.UmsatzsteuerAbzug;
                    ret.Tax.VAT = this.WirtFinanzierung.Steuer.Steuersatz;
                    ret.Tax.HasTax = this.WirtFinanzierung.Steuer.Ertragssteuer;
                    if (this.WirtFinanzierung.Steuer.Abschreibungsmethode != null)
                    {
                        // Without an Abschreibungsmethode, linear depreciation is used.
                        ret.Tax.DepreciationType = this.WirtFinanzierung.Steuer.Abschreibungsmethode.Typ;
                    }
                    else
                    {
                        ret.Tax.DepreciationType = DepreciationType.Linear;
                    }
                    ret.Tax.DepreciationDuration = this.WirtFinanzierung.Steuer.Abschreibungsdauer;
                    ret.Tax.Depreciation = this.WirtFinanzierung.Steuer.AbschreibungssatzDegressiv;
                    ret.Tax.SpecialDepreciation = this.WirtFinanzierung.Steuer.Sonderabschreibung;
                    ret.Tax.SpecDeprPer = this.WirtFinanzierung.Steuer.SonderAbschreibungssatz;
                    // The special-depreciation split is copied only when exactly five yearly
                    // entries exist. Any other count sets no division at all.
                    if ((this.WirtFinanzierung.Steuer.AufteilungJahre != null) && (this.WirtFinanzierung.Steuer.AufteilungJahre.Count == 5))
                    {
                        ret.Tax.SetSpecDeprDivision(0, this.WirtFinanzierung.Steuer.AufteilungJahre[0]);
                        ret.Tax.SetSpecDeprDivision(1, this.WirtFinanzierung.Steuer.AufteilungJahre[1]);
                        ret.Tax.SetSpecDeprDivision(2, this.WirtFinanzierung.Steuer.AufteilungJahre[2]);
                        ret.Tax.SetSpecDeprDivision(3, this.WirtFinanzierung.Steuer.AufteilungJahre[3]);
                        ret.Tax.SetSpecDeprDivision(4, this.WirtFinanzierung.Steuer.AufteilungJahre[4]);
                    }
                    if (this.WirtFinanzierung.Steuer.Steuerzahler != null)
                    {
                        ret.Tax.CustomerType = this.WirtFinanzierung.Steuer.Steuerzahler.Typ;
                    }
                    else
                    {
                        // Without a Steuerzahler, the tax customer counts as a person.
                        ret.Tax.CustomerType = CustomerType.Person;
                    }
                    ret.Tax.IncomeTax = this.WirtFinanzierung.Steuer.EinkommenSteuersatz;
                    ret.Tax.BusinessTax = this.WirtFinanzierung.Steuer.KoerperschaftenMesszahl;
                    ret.Tax.BusinessTax2 = this.WirtFinanzierung.Steuer.HebesatzGemeinde;
                    ret.Tax.TaxAllowance = this.WirtFinanzierung.Steuer.PersonengesellschaftenFreibetrag;
                }
                if (this.WirtFinanzierung.KreditListe != null)
                {
                    // Each Kredit becomes one CreditCondition holding a single CreditVariant. A
                    // credit is added to Financing only when its Auszahlungskurs is positive, and
                    // adding one sets Solvency to 0.
                    foreach (Kredit kredit in this.WirtFinanzierung.KreditListe)
                    {
                        CreditVariant variant = new CreditVariant(ret);
                        Variante variante = kredit.GetVariante();
                        // Without a Variante, the variant keeps its constructor defaults.
                        if (variante != null)
                        {
                            variant.Name = variante.Name;
                            variant.Period = variante.Laufzeit;
                            variant.PeriodAmortisationFree = variante.Anlaufjahre;
                            variant.InterestBinding = variante.Zinsbindungsfrist;
                            variant.Interest = variante.Nominalzins;
                        }
                        CreditCondition condition = new CreditCondition(ret);
                        Kreditkondition kondition = kredit.KreditKonditionen;
                        condition.Name = string.IsNullOrEmpty(kondition.Bezeichnung) ? string.Empty : kondition.Bezeichnung;
                        condition.Payout = kondition.Auszahlungskurs;
                        condition.AmortisationMethod = (kondition.Tilgungsart != null) ? kondition.Tilgungsart.Methode : default(AmortisationMethod);
                        // Converts the months between payments into a fraction of a year: 3 months
                        // gives 1 / (12 / 3) = 0.25, and 12 months gives 1.
                        // MonateBisNaechsteZahlung must be nonzero, because 12M / 0 throws.
                        // Without a Tilgungsfrequenz, the frequency is 1.
                        condition.AmortisationFreq = (kondition.Tilgungsfrequenz != null)
                            ? (1M / (12M / kondition.Tilgungsfrequenz.MonateBisNaechsteZahlung))
                            : 1M;
                        condition.PreAmort = false;
                        condition.HasInterestInc = kondition.Zinssteigerung;
                        condition.InterestInc = kondition.ZinssteigerungsRate;
                        condition.Description = string.IsNullOrEmpty(kondition.Beschreibung) ? string.Empty : kondition.Beschreibung;
                        condition.AddVariant(variant);
                        Credit item = new Credit(ret);
                        if (condition.Payout > 0M)
                        {
                            item.Year = kredit.Jahr;
                            item.Amount = kredit.Auszahlunsbetrag;
                            item.Condition = condition;
                            // The condition holds only the variant added above, so index 0 is that
                            // variant.
                            item.Variant = condition.GetVariant(0);
                            ret.Financing.AddCredit(item);
                            ret.Financing.Solvency = 0M;
                        }
                    }
                    // The interest settings below are set only when KreditListe is non-null. A
                    // null list leaves them at the Project's defaults.
                    ret.Financing.InterestDetail = new Hashtable();
                    ret.Financing.Interest = this.WirtFinanzierung.Kalkulationszinsfuss;
                    // The credit-interest flag is on only when Habenzinsfuss is greater than 0.
                    ret.Financing.HasCreditInterest = this.WirtFinanzierung.Habenzinsfuss > 0M;
                    ret.Financing.CreditInterest = this.WirtFinanzierung.Habenzinsfuss;
                    ret.Financing.CreditInterestDetail = new Hashtable();
                    ret.Financing.UmsatzsteuerZzgl_Prozent = this.WirtFinanzierung.UmsatzsteuerZzgl_Prozent;
                    ret.Financing.UmsatzsteuerZzglBeruecksichtigen = this.WirtFinanzierung.UmsatzsteuerZzglBeruecksichtigen;
                }
            }
            if (this.WirtEigenstromnutzung != null)
            {
                ret.Eigenstromnutzung.Direktverbrauch = this.WirtEigenstromnutzung.Direktverbrauch;
                ret.Eigenstromnutzung.DirektverbrauchDetail = this.WirtEigenstromnutzung.DirektverbrauchDetail;
                ret.Eigenstromnutzung.DirektverbrauchJahr = this.WirtEigenstromnutzung.DirektverbrauchJahr;
                ret.Eigenstromnutzung.DirektverbrauchsQuote = this.WirtEigenstromnutzung.DirektverbrauchsQuote;
                ret.Eigenstromnutzung.EinmaligeKosten = this.WirtEigenstromnutzung.EinmaligeKosten;
                ret.Eigenstromnutzung.EinmaligeKostenDetail = this.WirtEigenstromnutzung.EinmaligeKostenDetail;
                // KostenArtNetzbezug, VStAbzugsberechtigt and PersonenIdentitaet are read without
                // a null check, so they must be set.
                ret.Eigenstromnutzung.KostenArtNetzbezug = this.WirtEigenstromnutzung.KostenArtNetzbezug.Art;
                ret.Eigenstromnutzung.KostenNetzbezugsstrom = this.WirtEigenstromnutzung.KostenNetzbezugsstrom;
                ret.Eigenstromnutzung.PreissteigerungDetail = this.WirtEigenstromnutzung.PreissteigerungDetail;
                ret.Eigenstromnutzung.EEGUmlage_CtProkWhDetail = this.WirtEigenstromnutzung.EEGUmlage_CtProkWhDetail;
                ret.Eigenstromnutzung.EEGUmlage_CtProkWh = this.WirtEigenstromnutzung.EEGUmlage_CtProkWh;
                ret.Eigenstromnutzung.PreissteigerungNetzbezugsstrom = this.WirtEigenstromnutzung.PreissteigerungNetzbezugsstrom;
                ret.Eigenstromnutzung.RegelmaessigeKosten = this.WirtEigenstromnutzung.RegelmaessigeKosten;
                ret.Eigenstromnutzung.RegelmaessigeKostenDetail = this.WirtEigenstromnutzung.RegelmaessigeKostenDetail;
                ret.Eigenstromnutzung.VerguetungEigennutzung = this.WirtEigenstromnutzung.VerguetungDirektverbrauch;
                ret.Eigenstromnutzung.VStAbzugsberechtigt = this.WirtEigenstromnutzung.VStAbzugsberechtigt.Anwort;
                ret.Eigenstromnutzung.PersonenIdentitaet = this.WirtEigenstromnutzung.PersonenIdentitaet.Anwort;
                ret.Eigenstromnutzung.DirektvermarktungsPreis = this.WirtEigenstromnutzung.VerguetungDirektvermarktung;
                // The market premium depends on the commissioning year and month, so it is copied
                // only when Projektdaten exists.
                if (this.WirtProjektdaten != null)
                {
                    ret.Eigenstromnutzung.setDirektvermarktungsMarktPraemie(
                        this.WirtEigenstromnutzung.getDirektvermarktungsMarktPraemie(this.WirtProjektdaten.InbetriebnahmeJahr, this.WirtProjektdaten.InbetriebnahmeMonat)
                        );
                }
                ret.Eigenstromnutzung.DirektvermarktungsPreisSteigerung = this.WirtEigenstromnutzung.PreissteigerungDirektvermarktung;
                ret.Eigenstromnutzung.DirektvermarktungsQuote = this.WirtEigenstromnutzung.DirektvermarktungsQuote;
                // Runs after every Eigenstromnutzung field has been assigned.
                ret.Doc.RefreshLock(false, ret.Eigenstromnutzung);
            }
            if (this.WirtBetriebskosten != null)
            {
                // Pauschal maps to a percentage of running costs. Any other Betrieskostenart
                // copies the seven detail items.
                if (this.WirtBetriebskosten.Betrieskostenart == BetriebskostenAngabe.Pauschal)
                {
                    ret.Installation.RunningCosts.Type = RunningCostsType.Percentage;
                    ret.Installation.RunningCosts.Percentage = this.WirtBetriebskosten.PauschalKosten;
                }
                else
                {
                    ret.Installation.RunningCosts.Type = RunningCostsType.Detailed;
                    ret.Installation.RunningCosts.Insurance = this.WirtBetriebskosten.Versicherung;
                    ret.Installation.RunningCosts.Rent = this.WirtBetriebskosten.Pacht;
                    ret.Installation.RunningCosts.Repair = this.WirtBetriebskosten.Wartung;
                    ret.Installation.RunningCosts.Service = this.WirtBetriebskosten.Ueberwachung;
                    ret.Installation.RunningCosts.Counter = this.WirtBetriebskosten.AbrechnungUndZaehlergebuehr;
                    ret.Installation.RunningCosts.Administration = this.WirtBetriebskosten.Verwaltungsaufwand;
                    ret.Installation.RunningCosts.Misc = this.WirtBetriebskosten.Sonstiges;
                }
                // Annual increase and repair reserve are copied in both cases.
                ret.Installation.RunningCosts.AnnualIncrease = this.WirtBetriebskosten.Betiebskostensteigerung;
                ret.Installation.RunningCosts.RepairReserve = this.WirtBetriebskosten.Reparaturrueckstellung;
                ret.Doc.RefreshLock(false, ret.Installation.RunningCosts);
            }
            return ret;
        }
    }
}
