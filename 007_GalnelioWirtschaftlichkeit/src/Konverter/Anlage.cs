using Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Die Anlagendaten eines Wirtschaftlichkeitsprojekts, unter den Namen, unter denen das
    /// Hauptprogramm sie setzt und liest (Projekt.getAnlage): sie stehen in den Projektdaten
    /// (Leistung, Ertrag, Laufzeit, Degradation, Inbetriebnahme), in der Steuer der Finanzierung
    /// (Abschreibungsdauer) und in den Betriebskosten. Fehlende Teile legt das Projekt an.
    /// </summary>
    public class Anlage
    {
        private readonly Projekt m_Projekt;

        public Anlage(Projekt p_Projekt)
        {
            this.m_Projekt = p_Projekt;
            if (p_Projekt.WirtProjektdaten == null) p_Projekt.WirtProjektdaten = new Projektdaten();
            if (p_Projekt.WirtFinanzierung == null) p_Projekt.WirtFinanzierung = new Finanzierung();
            if (p_Projekt.WirtBetriebskosten == null) p_Projekt.WirtBetriebskosten = new Betriebskosten();
        }

        /// <summary>die Anlagenleistung in kWp (Projektdaten.Anlagengroesse)</summary>
        public decimal Leistung
        {
            get { return this.m_Projekt.WirtProjektdaten.Anlagengroesse; }
            set { this.m_Projekt.WirtProjektdaten.Anlagengroesse = value; }
        }

        /// <summary>der spezifische Jahresertrag in kWh/kWp (Projektdaten.SpezJahresertrag)</summary>
        public int SpezifischerErtrag
        {
            get { return this.m_Projekt.WirtProjektdaten.SpezJahresertrag; }
            set { this.m_Projekt.WirtProjektdaten.SpezJahresertrag = value; }
        }

        /// <summary>der Anlagentyp (Projektdaten.Anlagentyp)</summary>
        public Anlagentyp Anlagentyp
        {
            get { return this.m_Projekt.WirtProjektdaten.Anlagentyp; }
            set { this.m_Projekt.WirtProjektdaten.Anlagentyp = value; }
        }

        /// <summary>das Jahr der Inbetriebnahme (Projektdaten.InbetriebnahmeJahr)</summary>
        public int InbetriebnahmeJahr
        {
            get { return this.m_Projekt.WirtProjektdaten.InbetriebnahmeJahr; }
            set { this.m_Projekt.WirtProjektdaten.InbetriebnahmeJahr = value; }
        }

        /// <summary>das Jahr der Inbetriebnahme (InbetriebnahmeJahr)</summary>
        public int Jahr
        {
            get { return this.InbetriebnahmeJahr; }
            set { this.InbetriebnahmeJahr = value; }
        }

        /// <summary>der Monat der Inbetriebnahme, 1 bis 12 (Projektdaten.InbetriebnahmeMonat)</summary>
        public int Monat
        {
            get { return this.m_Projekt.WirtProjektdaten.InbetriebnahmeMonat; }
            set { this.m_Projekt.WirtProjektdaten.InbetriebnahmeMonat = value; }
        }

        /// <summary>die Nutzungsdauer in Jahren (Projektdaten.Nutzungsdauer)</summary>
        public int Nutzungsdauer
        {
            get { return this.m_Projekt.WirtProjektdaten.Nutzungsdauer; }
            set { this.m_Projekt.WirtProjektdaten.Nutzungsdauer = value; }
        }

        /// <summary>die Investitionssumme (pauschale Gesamtsumme der Investitionskosten der Finanzierung)</summary>
        public decimal Investitionssumme
        {
            get { return this.m_Projekt.WirtFinanzierung.Investitionskosten.GesamtsummePauschal; }
            set { this.m_Projekt.WirtFinanzierung.Investitionskosten.GesamtsummePauschal = value; }
        }

        /// <summary>der Eigenverbrauchsanteil in Prozent (Projekt.getStrom: DirektverbrauchsQuote)</summary>
        public decimal Eigenverbrauch
        {
            get { return this.m_Projekt.getStrom().DirektverbrauchsQuote; }
            set { this.m_Projekt.getStrom().DirektverbrauchsQuote = value; }
        }

        public void setAnlagenleistung(decimal p_Leistung_kWp)
        {
            this.Leistung = p_Leistung_kWp;
        }

        public void setSpezifischerErtrag(int p_SpezifischerErtrag)
        {
            this.SpezifischerErtrag = p_SpezifischerErtrag;
        }

        /// <summary>die Laufzeit in Jahren (Projektdaten.Nutzungsdauer)</summary>
        public void setLaufzeit(int p_Jahre)
        {
            this.m_Projekt.WirtProjektdaten.Nutzungsdauer = p_Jahre;
        }

        /// <summary>die Leistungsminderung (Projektdaten.LeistungsminderungGesamt)</summary>
        public void setDegradation(decimal p_Degradation)
        {
            this.m_Projekt.WirtProjektdaten.LeistungsminderungGesamt = p_Degradation;
        }

        public void setInbetriebnahmejahr(int p_Jahr)
        {
            this.m_Projekt.WirtProjektdaten.InbetriebnahmeJahr = p_Jahr;
        }

        /// <summary>die Abschreibungsdauer in Jahren (Steuer der Finanzierung)</summary>
        public void setAbschreibungsdauer(int p_Jahre)
        {
            this.m_Projekt.WirtFinanzierung.Steuer.Abschreibungsdauer = p_Jahre;
        }

        /// <summary>die jährlichen Betriebskosten als Pauschale (Betriebskosten.PauschalKosten)</summary>
        public void setBetriebskosten(decimal p_Betriebskosten)
        {
            this.m_Projekt.WirtBetriebskosten.PauschalKosten = p_Betriebskosten;
        }

        /// <summary>die jährliche Steigerung der Betriebskosten (Betriebskosten.Betiebskostensteigerung)</summary>
        public void setBetriebskostenSteigerung(decimal p_Steigerung)
        {
            this.m_Projekt.WirtBetriebskosten.Betiebskostensteigerung = p_Steigerung;
        }
    }
}
