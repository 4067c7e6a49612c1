/*
 * Data classes behind the feed-in tariff interfaces: a country holds years, and a year holds its
 * legal duration, self-consumption quota, threshold list and plant types. Each plant type holds
 * three threshold lists, which its constructor does not create, so they stay null until set. Land
 * and Jahr create their lists in their constructors, so Jahre and Anlagentypen start empty rather
 * than null. Mehrsprachlichkeit picks a text by the current UI language. KreditMonatswerte
 * allocates eight equally long monthly series, and the two loan classes differ only in their type.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.datacontracts
{
    /// <summary>Text in mehreren Sprachen, je Sprachkürzel (de, en ...)</summary>
    public class Mehrsprachlichkeit : IMehrsprachlichkeit
    {
        /// <summary>
        /// The dictionary instance never changes; callers fill it through Texte.
        /// </summary>
        private readonly Dictionary<string, string> _Texte = new Dictionary<string, string>();

        public Dictionary<string, string> Texte
        {
            get { return _Texte; }
        }

        /// <summary>
        /// Text in der Sprache der aktuellen Oberfläche, sonst der erste vorhandene Text.
        /// </summary>
        public string Name
        {
            get
            {
                string text;
                // Looks up the two-letter code, for example "de" under de-DE; a key stored as
                // "de-DE" never matches and falls through to the fallback.
                if (_Texte.TryGetValue(CultureInfo.CurrentUICulture.TwoLetterISOLanguageName, out text))
                {
                    return text;
                }
                // Falls back to the first value in dictionary enumeration order, which Dictionary
                // does not guarantee. An empty dictionary, or a null first value, yields an empty
                // string, never null.
                return _Texte.Values.FirstOrDefault() ?? string.Empty;
            }
        }

        public override string ToString()
        {
            return Name;
        }
    }

    public class Land : ILand
    {
        public Land()
        {
            Name = new Mehrsprachlichkeit();
            Jahre = new List<IJahr>();
        }

        public string Key { get; set; }
        public IMehrsprachlichkeit Name { get; set; }
        public List<IJahr> Jahre { get; private set; }
    }

    public class Jahr : IJahr
    {
        public Jahr()
        {
            GesetzlicheDauer = new GesetzlicheDauer();
            Anlagentypen = new List<IAnlagentyp>();
        }

        public string Name { get; set; }
        public IGesetzlicheDauer GesetzlicheDauer { get; private set; }
        public int Eigenverbrauchsquote { get; set; }
        public SchwelleList MaximalerProzentsatzDerFoerderung { get; set; }
        public List<IAnlagentyp> Anlagentypen { get; private set; }

        /// <summary>
        /// Through the interface the setter casts to SchwelleList, so assigning another
        /// ISchwelleList implementation throws InvalidCastException; null passes the cast.
        /// </summary>
        ISchwelleList IJahr.MaximalerProzentsatzDerFoerderung
        {
            get { return MaximalerProzentsatzDerFoerderung; }
            set { MaximalerProzentsatzDerFoerderung = (SchwelleList)value; }
        }
    }

    public class Anlagentyp : IAnlagentyp
    {
        public Anlagentyp()
        {
            Name = new Mehrsprachlichkeit();
        }

        public string Key { get; set; }
        public IMehrsprachlichkeit Name { get; set; }
        public IAnlagentyp Gruppe { get; set; }
        public bool DefaultInGruppe { get; set; }
        public bool zusatzlichesJahr { get; set; }
        public List<ISchwelle> SchwellenNetzeinspeisung { get; set; }
        public List<ISchwelle> SchwellenEigenverbrauchsquoteUnterschritten { get; set; }
        public List<ISchwelle> SchwellenEigenverbrauchsquoteUeberschritten { get; set; }
    }

    public class Schwelle : ISchwelle
    {
        public double Min { get; set; }
        public double Max { get; set; }
        public string Value { get; set; }
        public string Grenze { get; set; }
        public bool Anteilig { get; set; }
    }

    /// <summary>Monatswerte eines Kredits, alle Reihen gleich lang</summary>
    public abstract class KreditMonatswerte : IKreditMonatswerte
    {
        /// <summary>
        /// Chaining with 0 leaves all eight series as empty arrays rather than null.
        /// </summary>
        protected KreditMonatswerte() : this(0) { }

        /// <summary>
        /// Every series gets the same length. A negative count makes the array creation throw
        /// OverflowException.
        /// </summary>
        protected KreditMonatswerte(int p_AnzahlMonatsraten)
        {
            Darlehensstand = new double[p_AnzahlMonatsraten];
            Annuitaet = new double[p_AnzahlMonatsraten];
            TilgungsRaten = new double[p_AnzahlMonatsraten];
            Zinszahlung = new double[p_AnzahlMonatsraten];
            Restschuld = new double[p_AnzahlMonatsraten];
            TilgungsRatenKumuliert = new double[p_AnzahlMonatsraten];
            ZinszahlungKumuliert = new double[p_AnzahlMonatsraten];
            ZinsenUndTilgung = new double[p_AnzahlMonatsraten];
        }

        /// <summary>
        /// The arrays are handed out directly, so callers fill their elements in place; only the
        /// length is fixed at construction.
        /// </summary>
        public double[] Darlehensstand { get; private set; }
        public double[] Annuitaet { get; private set; }
        public double[] TilgungsRaten { get; private set; }
        public double[] Zinszahlung { get; private set; }
        public double[] Restschuld { get; private set; }
        public double[] TilgungsRatenKumuliert { get; private set; }
        public double[] ZinszahlungKumuliert { get; private set; }
        public double[] ZinsenUndTilgung { get; private set; }
    }

    public class Annuitaetendarlehen : KreditMonatswerte
    {
        /// <summary>
        /// Both loan classes add nothing to the base, so the class itself is what marks the kind of
        /// loan.
        /// </summary>
        public Annuitaetendarlehen() { }
        public Annuitaetendarlehen(int p_AnzahlMonatsraten) : base(p_AnzahlMonatsraten) { }
    }

    public class Ratenkredit : KreditMonatswerte
    {
        public Ratenkredit() { }
        public Ratenkredit(int p_AnzahlMonatsraten) : base(p_AnzahlMonatsraten) { }
    }
}
