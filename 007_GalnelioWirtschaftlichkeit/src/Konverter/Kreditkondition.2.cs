using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.Konverter.Typ;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Kreditkondition
    {
        /// <summary>Eine leere Kondition mit voller Auszahlung, wie sie vor dem Lesen entsteht</summary>
        public Kreditkondition()
            : this(string.Empty, 100M, new Tilgungsart(), new Tilgungsfrequenz(), false, 0M, string.Empty, new List<Variante>())
        {
        }

        /// <summary>Kopie einer Kondition samt Kopien ihrer Varianten</summary>
        public Kreditkondition(Kreditkondition p_Kreditkondition)
            : this(p_Kreditkondition.Bezeichnung, p_Kreditkondition.Auszahlungskurs, p_Kreditkondition.Tilgungsart, p_Kreditkondition.Tilgungsfrequenz,
                   p_Kreditkondition.Zinssteigerung, p_Kreditkondition.ZinssteigerungsRate, p_Kreditkondition.Beschreibung, null)
        {
            Bindungsdauer = p_Kreditkondition.Bindungsdauer;
            TilgungstabelleAnzeigen = p_Kreditkondition.TilgungstabelleAnzeigen;
            TilgungsfreieMonate = p_Kreditkondition.TilgungsfreieMonate;
            TilgungsfreiePeriode = p_Kreditkondition.TilgungsfreiePeriode;
            if (p_Kreditkondition.VariantenListe != null)
            {
                VariantenListe = new List<Variante>();
                foreach (Variante variante in p_Kreditkondition.VariantenListe)
                {
                    VariantenListe.Add(new Variante(variante));
                }
            }
        }

        /// <summary>Zinsbindungsdauer in Jahren, wie sie der Kreditkonditionen-Editor einstellt</summary>
        public int Bindungsdauer { get; set; }

        /// <summary>den Tilgungsplan der Kondition anzeigen</summary>
        public bool TilgungstabelleAnzeigen { get; set; }

        /// <summary>Monate ohne Tilgung zu Beginn</summary>
        public int TilgungsfreieMonate { get; set; }

        /// <summary>die Kondition hat eine tilgungsfreie Anlaufzeit</summary>
        public bool TilgungsfreiePeriode { get; set; }

        /// <summary>der Text der Kondition in Listen (Bezeichnung)</summary>
        public string Text
        {
            get { return this.Bezeichnung; }
        }

        /// <summary>der höchste Anteil der Investition in Prozent, den die Kondition finanziert</summary>
        public decimal MaximalerAnteil { get; set; } = 100M;
    }
}
