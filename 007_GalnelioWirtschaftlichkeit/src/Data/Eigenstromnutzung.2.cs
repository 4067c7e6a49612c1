using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Daten der Eigenstromnutzung liest.
    /// Preise werden in ct/kWh angegeben und in EUR/kWh gelesen.
    /// </summary>
    public partial class Eigenstromnutzung
    {
        private bool m_CanCalc = true;

        /// <summary>Eigenstromnutzung darf in die Berechnung eingehen (wird zeitweise abgeschaltet)</summary>
        public bool CanCalc
        {
            get { return m_CanCalc; }
            set { m_CanCalc = value; }
        }

        /// <summary>Der Strom wird selbst verbraucht und geht in die Berechnung ein</summary>
        public bool Aktiv { get { return Direktverbrauch && CanCalc; } }

        public bool ReadToDoSelbstverbrauch()
        {
            return Aktiv;
        }

        public EnumJaNein Eigenverbrauch { get { return Direktverbrauch ? EnumJaNein.Ja : EnumJaNein.Nein; } }

        /// <summary>Jahr, ab dem der Strom selbst verbraucht wird</summary>
        public int StartJahr
        {
            get { return DirektverbrauchJahr; }
            set { DirektverbrauchJahr = value; }
        }

        public int? ReadSelbstverbrauchBeginn()
        {
            return DirektverbrauchJahr;
        }

        public int ReadSelbstverbrauchEnde()
        {
            return DirektverbrauchJahr;
        }

        /// <summary>Anteil des selbst verbrauchten Stroms in Prozent</summary>
        public decimal Selbstnutzung { get { return DirektverbrauchsQuote; } }
        public decimal EigenverbrauchsQuote { get { return DirektverbrauchsQuote; } }

        public decimal ReadShareConsumedSelf()
        {
            return DirektverbrauchsQuote;
        }

        public decimal ReadProzShareConsumedSelf()
        {
            return DirektverbrauchsQuote;
        }

        /// <summary>Anteile des Eigenverbrauchs je Jahr, wenn sie einzeln angegeben sind</summary>
        public Eigenverbrauchsverlauf Verlauf
        {
            get
            {
                if (DirektverbrauchDetail == null || DirektverbrauchDetail.Count == 0)
                {
                    return null;
                }
                return new Eigenverbrauchsverlauf(DirektverbrauchDetail, DirektverbrauchsQuote);
            }
        }

        /// <summary>Faktor auf den Eigenverbrauch bei der Deckelung der Einspeisung</summary>
        public decimal Faktor { get { return 1; } }

        /// <summary>Preis des Netzstroms in EUR/kWh (KostenNetzbezugsstrom, wie die Eingabe ihn hält), allgemein und Steigerung je Jahr</summary>
        public decimal Strompreis { get { return KostenNetzbezugsstrom; } }
        public decimal Strompreissteigerung { get { return PreissteigerungNetzbezugsstrom; } }
        public Hashtable StrompreissteigerungProJahr { get { return PreissteigerungDetail; } }

        /// <summary>Ein brutto angegebener Strompreis trägt keine Umsatzsteuer mehr</summary>
        public EnumJaNein Steuerbefreit { get { return KostenArtNetzbezug == EnumKosten.brutto ? EnumJaNein.Ja : EnumJaNein.Nein; } }

        /// <summary>Ohne Vorsteuerabzug (Ja = 0) wird die Entnahme mit Umsatzsteuer bewertet</summary>
        public EnumJaNein SelbstverbrauchsMotivation_Key { get { return VStAbzugsberechtigt; } }

        /// <summary>EEG-Umlage auf den selbst verbrauchten Strom in ct/kWh</summary>
        public decimal EegUmlage { get { return EEGUmlage_CtProkWh; } }
        public Hashtable EegUmlageProJahr { get { return EEGUmlage_CtProkWhDetail; } }

        /// <summary>laufende und einmalige Kosten der Eigenstromnutzung in EUR</summary>
        public decimal Betriebskosten { get { return RegelmaessigeKosten; } }
        public Hashtable BetriebskostenProJahr { get { return RegelmaessigeKostenDetail; } }
        public decimal Zusatzinvestition { get { return EinmaligeKosten; } }

        /// <summary>Direktvermarktung: Preissteigerung und Marktprämie</summary>
        public decimal Preissteigerung { get { return DirektvermarktungsPreisSteigerung; } }

        public decimal GetDirektVermarktungsPreis(int p_inbetriebnahmeJahr, int p_inbetriebnahmeMonat)
        {
            return getDirektvermarktungsMarktPraemie(p_inbetriebnahmeJahr, p_inbetriebnahmeMonat);
        }

        /// <summary>Ein Eigenverbrauchsprofil mit gemessenen Mengen liegt nicht vor</summary>
        public Hashtable Eigenverbrauchsprofil { get { return null; } }
        public bool HasStromzaehler { get { return false; } }
        public double EigenstromnutzungInKWH { get { return 0; } }
        public double DurchschnittlicherVerguetungssatz { get { return (double)VerguetungEigennutzung; } }

        /// <summary>Amortisation der Eigenstromnutzung: keine Kreditdaten, kein Bankzins</summary>
        public ArrayList RemainingCreditNegative { get { return null; } }
        public ArrayList TilgungsZeitKredit { get { return null; } }
        public decimal Bankzins { get { return 0; } }
    }

    /// <summary>Anteil des Eigenverbrauchs je Jahr</summary>
    public class Eigenverbrauchsverlauf
    {
        private readonly Hashtable m_Anteile;
        private readonly decimal m_Standard;

        public Eigenverbrauchsverlauf(Hashtable p_Anteile, decimal p_Standard)
        {
            m_Anteile = p_Anteile;
            m_Standard = p_Standard;
            foreach (object key in p_Anteile.Keys)
            {
                if (key is int && (int)key > MaxJahr)
                {
                    MaxJahr = (int)key;
                }
            }
        }

        /// <summary>letztes Jahr mit eigener Angabe</summary>
        public int MaxJahr { get; private set; }

        public decimal Selbstnutzung(int p_Jahr)
        {
            return m_Anteile.ContainsKey(p_Jahr) ? System.Convert.ToDecimal(m_Anteile[p_Jahr]) : m_Standard;
        }
    }
}
