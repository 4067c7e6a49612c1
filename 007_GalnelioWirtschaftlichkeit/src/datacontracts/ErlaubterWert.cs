/*
 * Pairs a key with a multilingual name to form one allowed value, and is visible only inside its
 * assembly. The constructor gives Name an empty Mehrsprachlichkeit, while Key starts null.
 */
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.datacontracts
{
    class ErlaubterWert:IErlaubterWert
    {
        public ErlaubterWert()
        {
            Name = new Mehrsprachlichkeit();
        }
        private string _Key;
        public string Key
        {
            get { return _Key; }
            set { _Key = value; }
        }

        private IMehrsprachlichkeit _Name;
        public IMehrsprachlichkeit Name
        {
            get { return _Name; }
            set { _Name = value; }
        }
    }
}
