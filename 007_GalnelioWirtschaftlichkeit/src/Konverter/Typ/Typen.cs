/*
 * Maps fixed choices such as repayment frequency, repayment kind, plant type, taxpayer kind,
 * depreciation method, yes/no and gross/net onto values of the calculation, and stores them in XML
 * by their text key alone. AuswahlTyp<T> does the writing and reading. Each derived class supplies
 * its fixed instances through Werte and copies the mapped value of a matched instance through
 * Uebernehmen. A parameterless constructor sets the default choice, and Clone copies the key
 * together with the mapped value.
 */
using System.Collections.Generic;
using System.Xml;
using Galnelio.Wirtschaftlichkeit.Data;

namespace Galnelio.Wirtschaftlichkeit.Konverter.Typ
{
    /// <summary>
    /// Auswahltyp mit festen Werten: geschrieben und gelesen wird der TextKey, der beim Lesen auf
    /// den passenden festen Wert abgebildet wird.
    /// </summary>
    public abstract class AuswahlTyp<T> : BaseTyp where T : AuswahlTyp<T>
    {
        /// <summary>
        /// The self-referencing constraint lets Werte and Uebernehmen work with the concrete type,
        /// so no cast is needed when a matched value is taken over.
        /// </summary>
        protected AuswahlTyp(string p_TextKey) : base(p_TextKey) { }

        /// <summary>alle festen Werte des Typs</summary>
        protected abstract IEnumerable<T> Werte { get; }

        /// <summary>übernimmt den Wert des festen Wertes mit dem TextKey</summary>
        protected abstract void Uebernehmen(T p_Wert);

        public override void WriteXml(XmlWriter writer)
        {
            // Only the key is written; the mapped value is rebuilt from the key when it is read
            // back.
            writer.WriteElementString("TextKey", this.TextKey);
        }

        /// <summary>
        /// Liest den Text des Elements als TextKey.
        /// </summary>
        public override bool ReadXMLSelect(XmlReader reader)
        {
            string key = reader.ReadElementString();
            foreach (T wert in Werte)
            {
                // String equality is ordinal and case-sensitive, so "monatlich" would not match
                // "Monatlich".
                if (wert.TextKey == key)
                {
                    Uebernehmen(wert);
                    this.TextKey = wert.TextKey;
                    return true;
                }
            }
            // An unknown key is kept as text, but the mapped value stays as it was: a default
            // Tilgungsfrequenz reading "Zweijaehrlich" ends with that key and still 12 months.
            // True is returned in both cases, so callers cannot tell the two apart from the
            // result.
            this.TextKey = key;
            return true;
        }
    }

    public class Tilgungsfrequenz : AuswahlTyp<Tilgungsfrequenz>
    {
        /// <summary>
        /// These fixed instances are what read keys are compared against; their text keys are what
        /// the XML holds.
        /// </summary>
        public static readonly Tilgungsfrequenz Monatlich = new Tilgungsfrequenz("Monatlich", 1);
        public static readonly Tilgungsfrequenz Vierteljaehrlich = new Tilgungsfrequenz("Vierteljaehrlich", 3);
        public static readonly Tilgungsfrequenz Halbjaehrlich = new Tilgungsfrequenz("Halbjaehrlich", 6);
        public static readonly Tilgungsfrequenz Jaehrlich = new Tilgungsfrequenz("Jaehrlich", 12);

        /// <summary>
        /// The default is the yearly choice, and its 12 months stay in place when a stored key
        /// matches none of the fixed values.
        /// </summary>
        public Tilgungsfrequenz() : this("Jaehrlich", 12) { }

        public Tilgungsfrequenz(string p_TextKey, int p_MonateBisNaechsteZahlung) : base(p_TextKey)
        {
            MonateBisNaechsteZahlung = p_MonateBisNaechsteZahlung;
        }

        /// <summary>Monate zwischen zwei Zahlungen</summary>
        public int MonateBisNaechsteZahlung { get; private set; }

        /// <summary>die Frequenz als Zahl: Monate zwischen zwei Zahlungen (1, 3, 6 oder 12)</summary>
        public static explicit operator double(Tilgungsfrequenz p_Wert)
        {
            // A year holds 12 divided by this number of payments, for example 12 / 3 = 4 for
            // Vierteljaehrlich.
            return p_Wert.MonateBisNaechsteZahlung;
        }

        protected override IEnumerable<Tilgungsfrequenz> Werte
        {
            // A new array is built on each read, in the order the loop in ReadXMLSelect tests
            // them.
            get { return new[] { Monatlich, Vierteljaehrlich, Halbjaehrlich, Jaehrlich }; }
        }

        protected override void Uebernehmen(Tilgungsfrequenz p_Wert)
        {
            // Only the mapped number is copied; ReadXMLSelect sets the key itself right after.
            MonateBisNaechsteZahlung = p_Wert.MonateBisNaechsteZahlung;
        }

        public override object Clone()
        {
            // The copy keeps an unknown key read from XML, along with the value that was kept for
            // it.
            return new Tilgungsfrequenz(TextKey, MonateBisNaechsteZahlung);
        }
    }

    public class Tilgungsart : AuswahlTyp<Tilgungsart>
    {
        /// <summary>
        /// There are only two choices, so any other key that is read leaves Methode at its previous
        /// value.
        /// </summary>
        public static readonly Tilgungsart Annuitaet = new Tilgungsart("Annuitaet", AmortisationMethod.Annuity);
        public static readonly Tilgungsart Rate = new Tilgungsart("Rate", AmortisationMethod.Retainage);

        public Tilgungsart() : this("Annuitaet", AmortisationMethod.Annuity) { }

        public Tilgungsart(string p_TextKey, AmortisationMethod p_Methode) : base(p_TextKey)
        {
            Methode = p_Methode;
        }

        public AmortisationMethod Methode { get; private set; }

        protected override IEnumerable<Tilgungsart> Werte
        {
            get { return new[] { Annuitaet, Rate }; }
        }

        protected override void Uebernehmen(Tilgungsart p_Wert)
        {
            Methode = p_Wert.Methode;
        }

        public override object Clone()
        {
            return new Tilgungsart(TextKey, Methode);
        }
    }

    public class Anlagentyp : AuswahlTyp<Anlagentyp>
    {
        public static readonly Anlagentyp AufGebaeude = new Anlagentyp("AufGebaeude", InstallationType.RoofInstallation);
        public static readonly Anlagentyp Freiflaeche = new Anlagentyp("Freiflaeche", InstallationType.ClearanceSurface);
        public static readonly Anlagentyp Laermschutzwand = new Anlagentyp("Laermschutzwand", InstallationType.Soundproofing);

        /// <summary>
        /// AufGebaeude is the default plant type, so an object read from XML with an unknown key
        /// keeps RoofInstallation.
        /// </summary>
        public Anlagentyp() : this("AufGebaeude", InstallationType.RoofInstallation) { }

        public Anlagentyp(string p_TextKey, InstallationType p_Typ) : base(p_TextKey)
        {
            Typ = p_Typ;
        }

        public InstallationType Typ { get; private set; }

        /// <summary>die Anlagenart der Vergütungsrechnung (Typ), wie die Wirtschaftlichkeitsseite sie umwandelt</summary>
        public static explicit operator InstallationType(Anlagentyp p_Anlagentyp)
        {
            // Returns Typ as it stands, including a Typ kept after an unknown key was read.
            return p_Anlagentyp.Typ;
        }

        protected override IEnumerable<Anlagentyp> Werte
        {
            get { return new[] { AufGebaeude, Freiflaeche, Laermschutzwand }; }
        }

        protected override void Uebernehmen(Anlagentyp p_Wert)
        {
            Typ = p_Wert.Typ;
        }

        public override object Clone()
        {
            return new Anlagentyp(TextKey, Typ);
        }
    }

    public class Steuerzahler : AuswahlTyp<Steuerzahler>
    {
        public static readonly Steuerzahler Einzelperson = new Steuerzahler("Einzelperson", CustomerType.Person);
        /// <summary>
        /// The field is named Koerperschaft, but its key is "Unternehmen". Stored data therefore
        /// holds "Unternehmen", and a stored "Koerperschaft" would not match.
        /// </summary>
        public static readonly Steuerzahler Koerperschaft = new Steuerzahler("Unternehmen", CustomerType.Company);

        public Steuerzahler() : this("Einzelperson", CustomerType.Person) { }

        public Steuerzahler(string p_TextKey, CustomerType p_Typ) : base(p_TextKey)
        {
            Typ = p_Typ;
        }

        public CustomerType Typ { get; private set; }

        protected override IEnumerable<Steuerzahler> Werte
        {
            get { return new[] { Einzelperson, Koerperschaft }; }
        }

        protected override void Uebernehmen(Steuerzahler p_Wert)
        {
            Typ = p_Wert.Typ;
        }

        public override object Clone()
        {
            return new Steuerzahler(TextKey, Typ);
        }
    }

    public class Abschreibungsmethode : AuswahlTyp<Abschreibungsmethode>
    {
        public static readonly Abschreibungsmethode Linear = new Abschreibungsmethode("Linear", DepreciationType.Linear);
        public static readonly Abschreibungsmethode Degressiv = new Abschreibungsmethode("Degressiv", DepreciationType.Declining);

        public Abschreibungsmethode() : this("Linear", DepreciationType.Linear) { }

        public Abschreibungsmethode(string p_TextKey, DepreciationType p_Typ) : base(p_TextKey)
        {
            Typ = p_Typ;
        }

        public DepreciationType Typ { get; private set; }

        protected override IEnumerable<Abschreibungsmethode> Werte
        {
            get { return new[] { Linear, Degressiv }; }
        }

        protected override void Uebernehmen(Abschreibungsmethode p_Wert)
        {
            Typ = p_Wert.Typ;
        }

        public override object Clone()
        {
            return new Abschreibungsmethode(TextKey, Typ);
        }
    }

    public class JaNeinTyp : AuswahlTyp<JaNeinTyp>
    {
        public static readonly JaNeinTyp Ja = new JaNeinTyp("Ja", EnumJaNein.Ja);
        public static readonly JaNeinTyp Nein = new JaNeinTyp("Nein", EnumJaNein.Nein);

        /// <summary>
        /// Unlike the other types, the default here is the second fixed value, Nein.
        /// </summary>
        public JaNeinTyp() : this("Nein", EnumJaNein.Nein) { }

        public JaNeinTyp(string p_TextKey, EnumJaNein p_Anwort) : base(p_TextKey)
        {
            Anwort = p_Anwort;
        }

        public EnumJaNein Anwort { get; private set; }

        public static List<JaNeinTyp> getAlleAntwortmoeglichkeiten()
        {
            // A new list is built on each call, so callers may change it without affecting Werte.
            return new List<JaNeinTyp> { Ja, Nein };
        }

        protected override IEnumerable<JaNeinTyp> Werte
        {
            get { return getAlleAntwortmoeglichkeiten(); }
        }

        protected override void Uebernehmen(JaNeinTyp p_Wert)
        {
            Anwort = p_Wert.Anwort;
        }

        public override object Clone()
        {
            return new JaNeinTyp(TextKey, Anwort);
        }
    }

    public class KostenartTyp : AuswahlTyp<KostenartTyp>
    {
        public static readonly KostenartTyp Brutto = new KostenartTyp("Brutto", EnumKosten.brutto);
        public static readonly KostenartTyp Netto = new KostenartTyp("Netto", EnumKosten.netto);

        public KostenartTyp() : this("Brutto", EnumKosten.brutto) { }

        public KostenartTyp(string p_TextKey, EnumKosten p_Art) : base(p_TextKey)
        {
            Art = p_Art;
        }

        public EnumKosten Art { get; private set; }

        public static List<KostenartTyp> getAlleKostenarten()
        {
            // Returns Brutto before Netto in a new list; Werte reads through this method.
            return new List<KostenartTyp> { Brutto, Netto };
        }

        protected override IEnumerable<KostenartTyp> Werte
        {
            get { return getAlleKostenarten(); }
        }

        protected override void Uebernehmen(KostenartTyp p_Wert)
        {
            Art = p_Wert.Art;
        }

        public override object Clone()
        {
            // Clone keeps the current Art, so a Netto read from XML stays netto in the copy.
            return new KostenartTyp(TextKey, Art);
        }
    }
}
