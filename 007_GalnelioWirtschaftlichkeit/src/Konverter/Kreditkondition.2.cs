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
            if (p_Kreditkondition.VariantenListe != null)
            {
                VariantenListe = new List<Variante>();
                foreach (Variante variante in p_Kreditkondition.VariantenListe)
                {
                    VariantenListe.Add(new Variante(variante));
                }
            }
        }
    }
}
