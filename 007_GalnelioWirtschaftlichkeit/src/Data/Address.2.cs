/*
 * Alias properties for importing projects from other programs: each one reads and writes an
 * existing member of Address, so setting Company writes Firmenname and setting Location writes
 * City. Addition is the only property here that keeps its own value.
 */
namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen der Import von Projekten anderer Programme die Adresse füllt.
    /// </summary>
    public partial class Address
    {
        public AddressType AddressType
        {
            get { return Type; }
            set { Type = value; }
        }

        public string Company
        {
            get { return Firmenname; }
            set { Firmenname = value; }
        }

        public string LastName
        {
            get { return Name; }
            set { Name = value; }
        }

        public string ZIP
        {
            get { return Zip; }
            set { Zip = value; }
        }

        public string Location
        {
            get { return City; }
            set { City = value; }
        }

        /// <summary>Adresszusatz</summary>
        public string Addition { get; set; }
    }
}
