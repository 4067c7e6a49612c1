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

        /// <summary>der Zinssatz: Nominalzins der gewählten Variante (0 ohne Variante)</summary>
        public decimal Zinssatz
        {
            get { return this.GetVariante() == null ? 0M : this.GetVariante().Nominalzins; }
            set { this.setZinssatz(value); }
        }

        /// <summary>die gewählte Auszahlungsvariante (Index in der Variantenliste)</summary>
        public void SetAuszahlung(int p_Variante)
        {
            this.Variante = p_Variante;
        }

        /// <summary>der Kreditgeber, wie die Finanzierungsseite ihn zeigt</summary>
        public object Kreditgeber { get; set; }

        /// <summary>die Nebenkosten des Kredits</summary>
        public decimal KreditnebenKosten { get; set; }

        /// <summary>die voraussichtliche Kreditsumme (Anteil an der Investitionssumme)</summary>
        public decimal VoraussichtlicheKreditsumme { get; set; }
    }
}
