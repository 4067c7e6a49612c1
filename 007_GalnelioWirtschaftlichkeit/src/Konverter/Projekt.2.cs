namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Projekt
    {
        public Projekt()
        {
        }

        /// <summary>Kopie eines Projekts; die Teile werden geteilt</summary>
        public Projekt(Projekt p_Projekt)
            : base(p_Projekt)
        {
            this.m_MarktintegrationsmodelBeruecksichtigen = p_Projekt.m_MarktintegrationsmodelBeruecksichtigen;
            this.m_WirtBetriebskosten = p_Projekt.m_WirtBetriebskosten;
            this.m_WirtFinanzierung = p_Projekt.m_WirtFinanzierung;
            this.m_WirtProjektdaten = p_Projekt.m_WirtProjektdaten;
            this.m_WirtEigenstromnutzung = p_Projekt.m_WirtEigenstromnutzung;
        }

        /// <summary>die Finanzierung unter dem Namen, unter dem das Hauptprogramm sie liest (WirtFinanzierung)</summary>
        public Finanzierung Finanzierung
        {
            get { return this.WirtFinanzierung; }
            set { this.WirtFinanzierung = value; }
        }

        /// <summary>die Betriebskosten unter dem Namen, unter dem das Hauptprogramm sie liest (WirtBetriebskosten)</summary>
        public Betriebskosten Betriebskosten
        {
            get { return this.WirtBetriebskosten; }
            set { this.WirtBetriebskosten = value; }
        }

        /// <summary>die Strompreis-Vorgaben (WirtEigenstromnutzung), angelegt beim ersten Zugriff</summary>
        public Eigenstromnutzung getStrom()
        {
            if (this.WirtEigenstromnutzung == null) this.WirtEigenstromnutzung = new Eigenstromnutzung();
            return this.WirtEigenstromnutzung;
        }

        /// <summary>die Anlagendaten des Projekts (Projektdaten, Steuer, Betriebskosten)</summary>
        public Anlage getAnlage()
        {
            return new Anlage(this);
        }

        /// <summary>die Anlagendaten des Projekts (getAnlage)</summary>
        public Anlage Anlage
        {
            get { return this.getAnlage(); }
        }

        /// <summary>die Laufzeit der Berechnung in Jahren (Nutzungsdauer der Anlage)</summary>
        public int Laufzeit
        {
            get { return this.getAnlage().Nutzungsdauer; }
            set { this.getAnlage().Nutzungsdauer = value; }
        }

        /// <summary>die Finanzierung (WirtFinanzierung), angelegt beim ersten Zugriff</summary>
        public Finanzierung getFinanzierung()
        {
            if (this.WirtFinanzierung == null) this.WirtFinanzierung = new Finanzierung();
            return this.WirtFinanzierung;
        }
    }
}
