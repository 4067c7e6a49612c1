namespace Galnelio.Wirtschaftlichkeit.Konverter.Typ
{
    public partial class BaseTyp
    {
        /// <summary>
        /// Setzt die eigenen Felder zurück; wird vom Konstruktor vor dem Setzen des TextKey
        /// aufgerufen.
        /// </summary>
        protected virtual void ClearValues()
        {
        }
    }
}
