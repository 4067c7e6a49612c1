using System.Collections.Generic;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Der Kredit der Finanzierung unter dem Namen, unter dem das Hauptprogramm seine Vorgaben setzt.
    /// </summary>
    public partial class Finanzierung
    {
        /// <summary>
        /// der erste Kredit der Kreditliste; ohne Kredit wird die Liste mit einem leeren Kredit angelegt
        /// </summary>
        public Kredit getKredit()
        {
            if (this.KreditListe == null) this.KreditListe = new List<Kredit>();
            if (this.KreditListe.Count == 0) this.KreditListe.Add(new Kredit());
            return this.KreditListe[0];
        }
    }
}
