using Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace Galnelio.Wirtschaftlichkeit.Konverter.Ansicht
{
    /// <summary>
    /// Die Einspeisevergütung unter den Namen, unter denen die Wirtschaftlichkeitsseite sie setzt:
    /// Satz (manuelle Einspeisevergütung der Projektdaten), Laufzeit (Vergütungszeitraum des
    /// Projekts), Eigenverbrauchsanteil (DirektverbrauchsQuote), Jahr und Monat der Inbetriebnahme;
    /// die Anlagenart hält die Seite hier.
    /// </summary>
    public class Verguetung
    {
        private readonly Projekt m_Projekt;

        public Verguetung(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            this.Anlagenart = -1;
        }

        public decimal Verguetungssatz
        {
            get { return this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungManuell; }
            set { this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungManuell = value; }
        }

        /// <summary>
        /// The years the tariff (Verguetungssatz) is paid: the project's years of the manual tariff,
        /// which GetDataProject reads when it lays the tariff year by year.
        /// </summary>
        public int Laufzeit
        {
            get { return this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungManuellCombo; }
            set { this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungManuellCombo = value; }
        }

        public decimal Eigenverbrauchsanteil
        {
            get { return this.m_Projekt.getStrom().DirektverbrauchsQuote; }
            set { this.m_Projekt.getStrom().DirektverbrauchsQuote = value; }
        }

        public int Jahr
        {
            get { return this.m_Projekt.getAnlage().Jahr; }
            set { this.m_Projekt.getAnlage().Jahr = value; }
        }

        public int Monat
        {
            get { return this.m_Projekt.getAnlage().Monat; }
            set { this.m_Projekt.getAnlage().Monat = value; }
        }

        /// <summary>die gewählte Anlagenart der Liste; -1 ohne Auswahl</summary>
        public int Anlagenart { get; set; }
    }

    /// <summary>
    /// Die aktuellen Preise: die Einspeisung (Vergütung zur Inbetriebnahme) und die Zusatzrendite
    /// zum EEG.
    /// </summary>
    public class AktuellerPreis
    {
        public AktuellerPreis(Projekt p_Projekt)
        {
            this.Einspeisung = new Einspeisung(p_Projekt);
            this.ZusatzRenditeZumEEG = new ZusatzRenditeZumEEG();
        }

        public Einspeisung Einspeisung { get; private set; }

        public ZusatzRenditeZumEEG ZusatzRenditeZumEEG { get; private set; }
    }

    /// <summary>
    /// Die Einspeisung: Jahr und Monat der Inbetriebnahme, Anlagengröße und Anlagentyp (Projektdaten),
    /// die Vergütung aus den Voreinstellungen und die Vergütung nach dem EEG-Zeitraum (Projektdaten).
    /// </summary>
    public class Einspeisung
    {
        private readonly Projekt m_Projekt;

        public Einspeisung(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
        }

        public int Jahr
        {
            get { return this.m_Projekt.getAnlage().Jahr; }
            set { this.m_Projekt.getAnlage().Jahr = value; }
        }

        public int Monat
        {
            get { return this.m_Projekt.getAnlage().Monat; }
            set { this.m_Projekt.getAnlage().Monat = value; }
        }

        public decimal Anlagengroesse_kWp
        {
            get { return this.m_Projekt.getAnlage().Leistung; }
            set { this.m_Projekt.getAnlage().Leistung = value; }
        }

        public Anlagentyp Anlagentyp
        {
            get { return this.m_Projekt.getAnlage().Anlagentyp; }
            set { this.m_Projekt.getAnlage().Anlagentyp = value; }
        }

        public decimal Verguetung
        {
            get { return this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungVoreinstellungen; }
            set { this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungVoreinstellungen = value; }
        }

        public decimal Verguetung2
        {
            get { return this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungNachEEGZeitraum; }
            set { this.m_Projekt.SolarCheckBasisdaten.EinspeiseverguetungNachEEGZeitraum = value; }
        }
    }

    /// <summary>ob eine Zusatzrendite zum EEG berücksichtigt wird</summary>
    public class ZusatzRenditeZumEEG
    {
        public ZusatzRenditeZumEEG()
        {
            this.Benutzen = JaNeinTyp.Nein;
        }

        public JaNeinTyp Benutzen { get; set; }
    }
}
