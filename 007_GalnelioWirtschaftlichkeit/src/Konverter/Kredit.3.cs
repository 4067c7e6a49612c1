using System.Collections.Generic;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Kredit
    {
        /// <summary>
        /// setzt den Nominalzins der gewählten Variante (GetVariante); ohne Kondition wird eine leere
        /// Kondition angelegt, ohne die gewählte Variante werden Varianten bis zu ihr angelegt
        /// </summary>
        public void setZinssatz(decimal p_Zinssatz)
        {
            if (this.KreditKonditionen == null) this.KreditKonditionen = new Kreditkondition();
            if (this.KreditKonditionen.VariantenListe == null) this.KreditKonditionen.VariantenListe = new List<Variante>();
            while (this.KreditKonditionen.VariantenListe.Count < this.Variante + 1)
            {
                this.KreditKonditionen.VariantenListe.Add(new Variante());
            }
            this.GetVariante().Nominalzins = p_Zinssatz;
        }
    }
}
