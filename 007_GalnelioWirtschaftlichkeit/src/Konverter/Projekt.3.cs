/*
 * Gives an economics project its parts under the property names the pages use. Most parts are
 * built on first read with this project handed to their constructor, then kept in a private field
 * so every later read returns that same object. Kosten and UmsatzsteuerZzgl are built anew on each
 * read. Investition, wrtRechnung, Eigenstromnutzung and Stromverbrauch only read through another
 * property or a method of the project. Eigenkapital calls getFinanzierung before it reads the
 * equity, so that pair must stay in this order.
 */
using Galnelio.Wirtschaftlichkeit.Konverter.Ansicht;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Die Teile eines Wirtschaftlichkeitsprojekts unter den Namen, unter denen die
    /// Wirtschaftlichkeitsseiten des Hauptprogramms sie lesen und setzen (Ansicht.*). Sie führen
    /// auf die Daten des Projekts (Projektdaten, Finanzierung, Betriebskosten, Eigenstromnutzung);
    /// was keins dieser Felder hat, halten sie. Fehlende Teile werden beim ersten Zugriff angelegt.
    /// </summary>
    public partial class Projekt
    {
        /// <summary>
        /// Each cache field stays null until its property is first read; after that it holds the
        /// one instance built with this project, and nothing here resets it.
        /// </summary>
        private Investitionen m_Investitionen;
        private Verguetung m_Verguetung;
        private AktuellerPreis m_AktuellerPreis;
        private TechnischeUndFinanzielleDaten m_TechnischeUndFinanzielleDaten;
        private KaufmaennischeDaten m_KaufmaennischeDaten;
        private CostFunding m_CostFunding;
        private HntFinanzierung m_hntFinanzierung;
        private SteuerBasis m_SteuerBasis;

        /// <summary>die Projektdaten (WirtProjektdaten), angelegt beim ersten Zugriff</summary>
        public Projektdaten SolarCheckBasisdaten
        {
            get
            {
                // The new object is stored in WirtProjektdaten itself rather than in a field of
                // this file, so code reading WirtProjektdaten directly afterwards sees the same
                // object.
                if (this.WirtProjektdaten == null) this.WirtProjektdaten = new Projektdaten();
                return this.WirtProjektdaten;
            }
        }

        public Investitionen Investitionen
        {
            get
            {
                if (this.m_Investitionen == null) this.m_Investitionen = new Investitionen(this);
                return this.m_Investitionen;
            }
        }

        /// <summary>die Investition (Investitionen)</summary>
        public Investitionen Investition
        {
            // Investition has no field of its own, so both names share the one cached
            // Investitionen.
            get { return this.Investitionen; }
        }

        public Kosten Kosten
        {
            // Nothing is cached here: two reads give two different Kosten objects over the same
            // project.
            get { return new Kosten(this); }
        }

        /// <summary>die Grundlage der Abschreibung (Investitionskosten, Umsatzsteuer)</summary>
        public SteuerBasis Steuer
        {
            get
            {
                if (this.m_SteuerBasis == null) this.m_SteuerBasis = new SteuerBasis(this);
                return this.m_SteuerBasis;
            }
        }

        public UmsatzsteuerZzgl UmsatzsteuerZzgl
        {
            // Like Kosten, this builds a fresh object on every read.
            get { return new UmsatzsteuerZzgl(this); }
        }

        public Verguetung Verguetung
        {
            get
            {
                if (this.m_Verguetung == null) this.m_Verguetung = new Verguetung(this);
                return this.m_Verguetung;
            }
        }

        public AktuellerPreis AktuellerPreis
        {
            get
            {
                if (this.m_AktuellerPreis == null) this.m_AktuellerPreis = new AktuellerPreis(this);
                return this.m_AktuellerPreis;
            }
        }

        public TechnischeUndFinanzielleDaten TechnischeUndFinanzielleDaten
        {
            get
            {
                if (this.m_TechnischeUndFinanzielleDaten == null) this.m_TechnischeUndFinanzielleDaten = new TechnischeUndFinanzielleDaten(this);
                return this.m_TechnischeUndFinanzielleDaten;
            }
        }

        /// <summary>die Zeiträume der Berechnung (TechnischeUndFinanzielleDaten)</summary>
        public TechnischeUndFinanzielleDaten wrtRechnung
        {
            // Reads through TechnischeUndFinanzielleDaten, so both names yield the same cached
            // instance.
            get { return this.TechnischeUndFinanzielleDaten; }
        }

        public KaufmaennischeDaten KaufmaennischeDaten
        {
            get
            {
                if (this.m_KaufmaennischeDaten == null) this.m_KaufmaennischeDaten = new KaufmaennischeDaten(this);
                return this.m_KaufmaennischeDaten;
            }
        }

        public CostFunding CostFunding
        {
            get
            {
                if (this.m_CostFunding == null) this.m_CostFunding = new CostFunding(this);
                return this.m_CostFunding;
            }
        }

        public HntFinanzierung hntFinanzierung
        {
            get
            {
                if (this.m_hntFinanzierung == null) this.m_hntFinanzierung = new HntFinanzierung(this);
                return this.m_hntFinanzierung;
            }
        }

        /// <summary>die Eigenstromnutzung (getStrom)</summary>
        public Eigenstromnutzung Eigenstromnutzung
        {
            // This property and Stromverbrauch both call getStrom on every read; whether they
            // return one shared object depends on getStrom.
            get { return this.getStrom(); }
        }

        /// <summary>der Stromverbrauch (Eigenstromnutzung, getStrom)</summary>
        public Eigenstromnutzung Stromverbrauch
        {
            get { return this.getStrom(); }
        }

        /// <summary>das benötigte Eigenkapital in Euro (GetBenoetigtesEigenkapitalInEuro)</summary>
        public decimal Eigenkapital
        {
            get
            {
                // Called as a statement before the equity is read; keep it ahead of
                // GetBenoetigtesEigenkapitalInEuro when changing this getter.
                this.getFinanzierung();
                return this.GetBenoetigtesEigenkapitalInEuro();
            }
        }
    }
}
