using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    /// <summary>
    /// Die Einspeisevergütung in bis zu drei Stufen, wie die Wirtschaftlichkeitsseite sie eingibt:
    /// Stufe n gilt bis zum Jahr JahreStufen, ihre Vergütung in Euro je kWh; die Vergütungen je Jahr
    /// stehen im Vergütungsdetail (Verguetungsdetail).
    /// </summary>
    public partial class Projektdaten
    {
        public int JahreStufe1 { get; set; }
        public int JahreStufe2 { get; set; }
        public int JahreStufe3 { get; set; }

        public decimal VerguetungStufe1 { get; set; }
        public decimal VerguetungStufe2 { get; set; }
        public decimal VerguetungStufe3 { get; set; }

        /// <summary>die Vergütung je Jahr (Jahr, Euro je kWh): das Vergütungsdetail</summary>
        public Hashtable EinspeiseverguetungenInEuroBisXJahr
        {
            get { return this.Verguetungsdetail; }
        }
    }
}
