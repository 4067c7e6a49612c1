/*
 * Adds an empty constructor and a copy constructor that hands the source to the base and to
 * setKontakt.
 */
namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Kontakt
    {
        public Kontakt()
        {
        }

        /// <summary>Kopie eines Kontakts</summary>
        public Kontakt(Kontakt p_Kontakt)
            : base(p_Kontakt)
        {
            setKontakt(p_Kontakt);
        }
    }
}
