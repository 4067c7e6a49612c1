/*
 * Holds a statutory duration as a whole number of years plus a Startgenauigkeit value. Neither
 * property is validated, so zero or negative years are stored as given.
 */
using Galnelio.Wirtschaftlichkeit.models;
using Galnelio.Wirtschaftlichkeit.enums;

namespace Galnelio.Wirtschaftlichkeit.datacontracts
{
    public class GesetzlicheDauer:IGesetzlicheDauer
    {
        private int _Jahre;
        public int Jahre
        {
            get { return _Jahre; }
            set { _Jahre = value; }
        }
        private Startgenauigkeit _Startgenauigkeit;
        public Startgenauigkeit Startgenauigkeit
        {
            get { return _Startgenauigkeit; }
            set { _Startgenauigkeit = value; }
        }
    }
}
