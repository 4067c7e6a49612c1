using System;
using System.Drawing;
using System.Text;
using System.Xml;
using System.Xml.Schema;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// This structure represents an address. It contains the name of the
    /// firm to which the address belongs, the name of a person of the firm
    /// (so there may be an address belonging exclusively to a specific person
    /// of a firm) and a street, a zip code and a city.
    /// </summary>
    public partial class Address : DocData
    {
        public Address(DocData parent, bool isDemo)
            : base(parent)
        {
            _isDemo = isDemo;
            type = AddressType.Person;
            sex = Sex.Male;
            name = string.Empty;
            firmenname = string.Empty;
            firstName = string.Empty;
            street = string.Empty;
            zip = string.Empty;
            city = string.Empty;
            country = string.Empty;
            phoneNumber = string.Empty;
            eMail = string.Empty;
            internet = string.Empty;
            fax = string.Empty;
            logoFileName = string.Empty;
        }


        // Flag to set whether the data has been modified
        /// <summary>
        /// Backing store for the is modified flag. The flag tells whether or not
        /// the address data was modified at all.
        /// </summary>
        private bool isModified;

        // The Address Type
        /// <summary>
        /// Backing store for the AddressType
        /// </summary>
        private AddressType type;

        // The logo file name
        /// <summary>
        /// Backing store for the file name of the logo that belongs to this address
        /// </summary>
        private string logoFileName;
        // The logo
        /// <summary>
        /// Backing store for the LogoBitmap object that is a BitMap object representing
        /// the logo of the firm which this address belongs to.
        /// </summary>
        private Bitmap logo;

        // The name (of the firm or the person this address belongs to)
        /// <summary>
        /// Backing store for the name
        /// </summary>
        private string name;

        // the Firma
        /// <summary>
        /// This field is the firm that owns this address.
        /// </summary>
        private string firmenname;

        // The first name of the person this address belongs to
        /// <summary>
        /// Backing store for the first name of a person
        /// </summary>
        private string firstName;
        // The sex (male/female) of the person this address belongs to
        /// <summary>
        /// Backing store for the sex of a person
        /// </summary>
        private Sex sex;

        // The street where the person/firm lives
        /// <summary>
        /// Backing store for the street
        /// </summary>
        private string street;
        // The zip code of the person/firm
        /// <summary>
        /// Backing store for the ZIP code
        /// </summary>
        private string zip;
        // The city where the person/firm lives
        /// <summary>
        /// Backing store for the city
        /// </summary>
        private string city;

        // The country where the person/firm lives
        /// <summary>
        /// Backing store for the country
        /// </summary>
        private string country;

        // The phone number of the person/firm
        /// <summary>
        /// Backing store for the telephone number
        /// </summary>
        private string phoneNumber;

        // The email address of the person/firm
        /// <summary>
        /// Backing store for the EMail address
        /// </summary>
        private string eMail;

        // The internet address
        /// <summary>
        /// Backing store for the internet address of the person/firm
        /// </summary>
        private string internet;

        // The fax number
        /// <summary>
        /// Backing store for the fax number
        /// </summary>
        private string fax;

        // versionsspezifische Flags
        /// <summary>
        /// Diese Variable gibt an, ob mit der Schindschirmansicht der Adresse ein
        /// Demoadressen angezeigt wird, oder ob die Adresse reale Nutzerdaten
        /// enthält.
        /// </summary>
        private bool _isDemo = false;

        /// <summary>
        /// This property tells whether or not the data member of this structure where
        /// changed using any of the setter methods (EMail, City, Country, FirstName,
        /// Zip, Name, LogoFileName, Zip, Logo, Country, PhoneNumber, Name etc).
        /// </summary>
        public override bool IsModified
        {
            get { return isModified; }
        }

        /// <summary>
        /// This property tells whether the owner of the address is a person or a
        /// company
        /// </summary>
        /// <value>The type of the address (person/company)</value>
        public AddressType Type
        {
            get { return type; }
            set
            {
                type = value;
                // Every setter sets the flag and then calls DataChanged, so the flag is already
                // true when DataChanged runs.
                isModified = true;
                DataChanged();
            }
        } // property Type

        /// <summary>
        /// This property returns a BitMap object with the logo of the firm that
        /// belongs to the address represented by this object. If the logo
        /// property is only used for a private person, no logo is returned (null), 
        /// so the AddressType must be set to AddressType.Company or the
        /// Type property to "Company", too.
        /// </summary>
        /// <value>A BitMap object containing the logo of the firm owning this
        /// address.</value>
        public Bitmap Logo
        {
            get
            {
                // A person never has a logo, even when a file name is set.
                if (Type == AddressType.Person)
                    return null;
                if (logo != null)
                    return logo;
                // The bitmap is loaded lazily once and cached; any failure (no file name, missing
                // file, unreadable image) yields null, and the load is tried again on the next
                // call.
                try
                {
                    logo = new Bitmap(logoFileName);
                }
                catch (Exception)
                {
                    logo = null;
                }
                return logo;
            } // get
        } // property Logo

        /// <summary>
        /// This property represents the file name of the logo file for the owner of
        /// this address. The file must be accessible and of a BitMap format.
        /// </summary>
        /// <value>The file name of the logo</value>
        public string LogoFileName
        {
            set
            {
                logoFileName = value;
                // Drops the cached bitmap so the next Logo read loads the new file.
                logo = null;
                isModified = true;
                DataChanged();
            }
            get { return logoFileName; }
        } // property LogoFileName

        /// <summary>
        /// This property returns or sets the Internet address of the owner of this
        /// address.
        /// </summary>
        /// <value>The Internet address (WWW) of the owner of this address</value>
        public string Internet
        {
            set
            {
                internet = value;
                isModified = true;
                DataChanged();
            }
            get { return internet; }
        } // property Internet

        /// <summary>
        /// This property returns or sets the name of the firm to which the address
        /// belongs.
        /// </summary>
        /// <value>The firm (if set)</value>
        public string Firmenname
        {
            set
            {
                firmenname = value;
                isModified = true;
                DataChanged();
            }
            get { return firmenname; }
        } // property Firm

        /// <summary>
        /// This property returns or sets the name of the person (owner, authorized
        /// signatory) to which the address belongs. The state of the AddressType
        /// Type does not metter. This is just for informational purposes.
        /// </summary>
        /// <value>The name of the person (if set)</value>
        public string Name
        {
            set
            {
                name = value;
                isModified = true;
                DataChanged();
            }
            get { return name; }
        } // property Name

        /// <summary>
        /// This property returns or sets the first name of the person (owner,
        /// authorized signatory) to which the address belongs. Every person that
        /// should be addressed at least with its last name must have a value here.
        /// </summary>
        /// <value>The first name of the person responsible at the addressee</value>
        public string FirstName
        {
            set
            {
                firstName = value;
                isModified = true;
                DataChanged();
            }
            get { return firstName; }
        } // property FirstName

        /// <summary>
        /// This property returns or sets the sex (male or female) of the person to
        /// which the address belongs. The salutation is chosen according to it.
        /// </summary>
        /// <value>The person's sex</value>
        public Sex Sex
        {
            set
            {
                sex = value;
                isModified = true;
                DataChanged();
            }
            get { return sex; }
        } // property Sex

        /// <summary>
        /// This property returns or sets the street of the address.
        /// </summary>
        /// <value>The street in which the addressee lives or has his place of work.
        /// </value>
        public string Street
        {
            set
            {
                street = value;
                isModified = true;
                DataChanged();
            }
            get { return street; }
        } // property Street

        /// <summary>
        /// This property returns or sets the zip code of the address.
        /// </summary>
        /// <value>The zip code of the addressee</value>
        public string Zip
        {
            set
            {
                zip = value;
                isModified = true;
                DataChanged();
            }
            get { return zip; }
        } // property Zip

        /// <summary>
        /// This property returns or sets the city name of the address.
        /// </summary>
        /// <value>The name of the city the address owner lives or has his place
        /// of work.</value>
        public string City
        {
            set
            {
                city = value;
                isModified = true;
                DataChanged();
            }
            get { return city; }
        } // property City

        /// <summary>
        /// This property returns or sets the country name of the address.
        /// </summary>
        /// <value>The name of the country in which the owner of the address lives
        /// or has his place of work.</value>
        public string Country
        {
            set
            {
                country = value;
                isModified = true;
                DataChanged();
            }
            get { return country; }
        } // property Country

        /// <summary>
        /// This property returns or sets the phone number of the owner of the address.
        /// </summary>
        /// <value>The telephone number (complete with country and local area code)
        /// of the address owner</value>
        public string PhoneNumber
        {
            set
            {
                phoneNumber = value;
                isModified = true;
                DataChanged();
            }
            get { return phoneNumber; }
        } // property PhoneNumber

        /// <summary>
        /// This property returns or sets the fax number of the owner of the address.
        /// </summary>
        /// <value>The telephone fax number (complete with country and local area code)
        /// of the address owner</value>
        public string Fax
        {
            set
            {
                fax = value;
                isModified = true;
                DataChanged();
            }
            get { return fax; }
        } // property Fax

        /// <summary>
        /// This property returns or sets the EMail address of the owner of the address
        /// </summary>
        /// <value>The EMail address of the owner of this address</value>
        public string EMail
        {
            set
            {
                eMail = value;
                isModified = true;
                DataChanged();
            }
            get { return eMail; }
        } // property EMail

        // versionsspezifische Eigenschaften
        /// <summary>
        /// version specific property of the object Adress.
        /// </summary>
        public bool isDemo
        {
            // Neither get nor set affects the modified flag or the saved data, so the flag is not
            // written to XML.
            get { return _isDemo; }
            set { _isDemo = value; }
        }

        /// <summary>
        /// version specific methode of the object adress.
        /// </summary>
        public void setzeDemoversionBetreiberdaten()
        {
            this.type = AddressType.Company;
            this.firmenname =StringTable.GetString("address.demo1.betreiber.firma");
            this.sex = Sex.Male;
            this.name = StringTable.GetString("address.demo1.betreiber.name");
            this.firstName = StringTable.GetString("address.demo1.betreiber.vorname");
            this.street = StringTable.GetString("address.demo1.betreiber.strasse");
            this.city = StringTable.GetString("address.demo1.betreiber.ort");
            this.country = StringTable.GetString("address.demo1.betreiber.land");
            this.zip = StringTable.GetString("address.demo1.betreiber.plz");
            this.phoneNumber = StringTable.GetString("address.demo1.betreiber.telefon");
            // The demo data has no fax number.
            this.fax = string.Empty;
            this.eMail = StringTable.GetString("address.demo1.betreiber.email");
            this.internet = StringTable.GetString("address.demo1.betreiber.internet");
            return;
        } // method setzeDemoversionBetreiberdaten

        /// <summary>
        /// version specific methode of the object adress.
        /// </summary>
        public void setzeDemoversionBenutzerdaten()
        {
            this.type = AddressType.Company;
            this.firmenname = StringTable.GetString("address.demo1.betreiber.firma");
            this.sex = Sex.Male;
            this.name = StringTable.GetString("address.demo1.kunde.name");
            this.firstName = StringTable.GetString("address.demo1.kunde.vorname");
            this.street = StringTable.GetString("address.demo1.kunde.strasse");
            this.city = StringTable.GetString("address.demo1.kunde.ort");
            this.country = StringTable.GetString("address.demo1.kunde.land");
            this.zip = StringTable.GetString("address.demo1.kunde.plz");
            this.phoneNumber = StringTable.GetString("address.demo1.kunde.telefon");
            this.fax = string.Empty;
            this.eMail = StringTable.GetString("address.demo1.kunde.email");
            this.internet = StringTable.GetString("address.demo1.kunde.internet");
            return;
        } // method setzeDemoversionBenutzerdaten

        /// <summary>
        /// Returns the input unchanged except that a null input throws on Equals; both checks
        /// return the same empty result.
        /// </summary>
        private string AddString(string pString)
        {
            string retval;
            if (pString == "")
            {
                retval = "";
                return retval;
            } // if
            if (pString.Equals(""))
            {
                retval = "";
                return retval;
            } // if
            retval = (pString + "");
            return retval;
        } // AddString

        /// <summary>
        /// This returns a string representation of the address.
        /// </summary>
        /// <returns>A string representation of this address</returns>
        public override string ToString()
        {
            string retval;
            AddressType type;
            string retvalNummer;
            string[] person;
            string[] company;
            string[] telefon;

            retval = "";
            type = this.type;
            // Person layout: salutation and name first, then street, zip and city, phone, fax and
            // mail.
            if (type == AddressType.Person)
            {
                // The salutation line is added only when a first name or a last name is present;
                // an empty or null pair leaves it out.
                if (((firstName != null) && !firstName.Equals("")) ||
                    ((name != null) && !name.Equals("")))
                {
                    if (sex == Sex.Female)
                    {
                        // The salutation is the string table key itself here, not text looked up
                        // from the table.
                        retval = "address.address.dear.female.es";
                    }
                    else
                    {
                        retval = "address.address.dear.male.es";
                    } // if
                    person = new string[5];
                    person[0] = retval;
                    person[1] = firstName;
                    person[2] = "";
                    person[3] = Name;
                    person[4] = "";
                    retval = string.Concat(person);
                } // if
                // A street or phone number that is not set is written as empty text.
                retval = (retval + AddString(street + ""));
                // Zip and city are joined with nothing in between; for example zip 12345 and city
                // Berlin give 12345Berlin.
                retval = (retval + AddString(this.zip + "" + this.city));
                retvalNummer = retval;
                telefon = new string[5];
                telefon[0] = retvalNummer;
                telefon[1] = StringTable.GetString("address.address.phone.es");
                telefon[2] = "";
                telefon[3] = phoneNumber + "";
                telefon[4] = "";
                retval = string.Concat(telefon);
                retval = (retval + AddString(StringTable.GetString("address.address.fax.es") + "" + fax));
                retval = (retval + AddString(eMail));
                return retval;
            } // if
            // Company layout: firm name and postal lines first, then salutation and name, then
            // phone.
            if (type == AddressType.Company)
            {
                retval = AddString(firmenname);
                retval = (retval + AddString(street + ""));
                retval = (retval + AddString(this.zip + "" + this.city));
                if (((firstName != null) && !firstName.Equals("")) ||
                    ((name != null) && !name.Equals("")))
                {
                    if (sex == Sex.Female)
                    {
                        retval = (retval + "address.address.dear.female.es");
                    }
                    else
                    {
                        retval = (retval + "address.address.dear.male.es");
                    } // if
                    company = new string[5];
                    company[0] = retval;
                    company[1] = firstName;
                    company[2] = "";
                    company[3] = Name;
                    company[4] = "";
                    retval = string.Concat(company);
                } // if
                retvalNummer = retval;
                telefon = new string[5];
                telefon[0] = retvalNummer;
                telefon[1] = StringTable.GetString("address.address.phone.es");
                telefon[2] = "";
                telefon[3] = phoneNumber + "";
                telefon[4] = "";
                retval = string.Concat(telefon);
                // The demo version shows mail and internet address instead of fax and mail.
                if (!this.isDemo)
                {
                    retval = (retval + AddString(StringTable.GetString("address.address.fax.es") + "" + fax));
                    retval = (retval + AddString(eMail));
                }
                else
                {
                    retval = (retval + AddString(eMail));
                    retval = (retval + AddString(internet));
                } // if
                return retval;
            } // if
            // Any other address type yields an empty string.
            retval = "";
            return retval;
        } // method ToString
       
        /// <summary>
        /// This method determines whether two address representations are actually the
        /// same. This is done on the basis of a simple string comparison of the
        /// individual composing parts.
        /// </summary>
        /// <param name="obj">An object to compare this object with</param>
        /// <returns>True/false reflecting the result of comparison</returns>
        public override bool Equals(object obj)
        {
            if (obj is Address)
            {
                Address addr = (Address)obj;
                AddressType type = addr.type;
                // Type is taken from the other address, so this checks that both addresses have
                // the same type.
                if ((addr.type == type) && (this.type == type))
                {
                    if (type == AddressType.Person)
                    {
                        if (!(this.firstName == addr.firstName))
                            return false;
                        if (!(this.name == addr.name))
                            return false;
                        if (!(this.zip == addr.zip))
                            return false;
                        if (!(this.street == addr.street))
                            return false;
                        if (!(this.city == addr.city))
                            return false;
                        if (!(this.country == addr.country))
                            return false;
                        if (!(this.phoneNumber == addr.phoneNumber))
                            return false;
                        if (!(eMail == addr.eMail))
                            return false;
                        // Both branches compare sex last, so two addresses differing only in sex
                        // are unequal.
                        return (sex == addr.sex);
                    } // if
                    else
                    {
                        // Any type other than Person or Company is never equal, not even to
                        // itself.
                        if (type != AddressType.Company)
                        {
                            return false;
                        } // if
                        // Firm name and fax are not compared, so two companies differing only in
                        // those count as equal; the logo file name is compared only for companies.
                        if (!(this.name == addr.name))
                            return false;
                        if (!(logoFileName == addr.logoFileName))
                            return false;
                        if (!(this.firstName == addr.firstName))
                            return false;
                        if (!(this.zip == addr.zip))
                            return false;
                        if (!(street == addr.street))
                            return false;
                        if (!(this.city == addr.city))
                            return false;
                        if (!(this.country == addr.country))
                            return false;
                        if (!(this.phoneNumber == addr.phoneNumber))
                            return false;
                        if (!(eMail == addr.eMail))
                            return false;
                        return (sex == addr.sex);
                    }
                } // if
                return false;
            }
            else
            {
                return false;
            } // if
        } // method Equals

        /// <summary>
        /// This method returns a hashcode for this object. This currently simply delegates
        /// this task to the base class which will call .Net Framework's object.GetHasCode()
        /// API.
        /// </summary>
        /// <returns>A hashcode for this object</returns>
        public override int GetHashCode()
        {
            // Equals compares field values while this returns the reference-based hash, so two
            // equal addresses usually get different hash codes; they do not match up as keys in
            // hash-based collections.
            return base.GetHashCode();
        } // method GetHashCode

        /// <summary>
        /// This function (implementing a method of the common Data interface for
        /// persistent XML classes) is used by serialization objects when the XML 
        /// representation of this object is written to a disk file.
        /// </summary>
        /// <param name="p_Writer">The <see>XmlWriter</see> object used to save
        /// the content of the object to the disk file.
        /// </param>
        public override void Write(XmlWriter p_Writer)
        {
            // The company or person element holds only the name data; the postal and contact
            // elements follow as siblings after it, which is the layout Read expects.
            if (type == AddressType.Company)
            {
                p_Writer.WriteStartElement("company");

                p_Writer.WriteStartElement("vorname");
                p_Writer.WriteString(FirstName);
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("name");
                p_Writer.WriteString(Name);
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("geschlecht");
                p_Writer.WriteString(Sex.ToString());
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("firma");
                p_Writer.WriteString(Firmenname);
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("logo");
                p_Writer.WriteString(LogoFileName);
                p_Writer.WriteEndElement();

                p_Writer.WriteEndElement();
            }
            else if (type == AddressType.Person)
            {
                p_Writer.WriteStartElement("person");

                p_Writer.WriteStartElement("vorname");
                p_Writer.WriteString(FirstName);
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("name");
                p_Writer.WriteString(Name);
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("geschlecht");
                p_Writer.WriteString(Sex.ToString());
                p_Writer.WriteEndElement();

                p_Writer.WriteEndElement();
            }
            else
            {
                // An address of neither type writes nothing at all but still counts as saved.
                isModified = false;
                return;
            } // if

            p_Writer.WriteStartElement("strasse");
            p_Writer.WriteString(street);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("plz");
            // Zip is already a string, so ToString only adds a null dereference when no zip is
            // set.
            p_Writer.WriteString(Zip.ToString());
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("ort");
            p_Writer.WriteString(City);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("land");
            p_Writer.WriteString(Country);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("telefon");
            p_Writer.WriteString(PhoneNumber);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("fax");
            p_Writer.WriteString(Fax);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("mail");
            p_Writer.WriteString(EMail);
            p_Writer.WriteEndElement();

            // Cleared only after every element has been written; an exception from the writer
            // leaves the flag set.
            isModified = false;
        } // method Write

        /// <summary>
        /// This function (implementing a method of the common Data interface for
        /// persistent XML classes) is used by serialization objects when there is
        /// an XML representation of this object read from a disk file.
        /// </summary>
        /// <param name="reader">An <see cref="XmlReader"/> object used to actually
        /// read the disk file and to build the object structure</param>
        public override void Read(XmlReader reader)
        {
            // Loops until the enclosing end tag is reached; the caller owns that end tag and must
            // consume it after this returns. Any unknown element throws, so a file with an added
            // element cannot be read by this method.
            while (reader.NodeType != XmlNodeType.EndElement)
            {
                if (reader.IsStartElement("company"))
                {
                    reader.Read();
                    type = AddressType.Company;
                    // Two layouts of the company element are accepted: one starting with vorname
                    // (first name, name, sex, firm name) and one with only a name element, which
                    // is taken as the firm name.
                    if (reader.IsStartElement("vorname"))
                    {
                        FirstName = reader.ReadElementString("vorname");
                        if (reader.IsStartElement("name"))
                        {
                            Name = reader.ReadElementString("name");
                        } // if
                        if (reader.IsStartElement("geschlecht"))
                        {
                            Sex = (Sex)Enum.Parse(typeof(Sex), reader.ReadElementString("geschlecht"), true);
                        } // if
                        if (reader.IsStartElement("firma"))
                        {
                            // Fields set directly here skip DataChanged, unlike those set through
                            // properties.
                            firmenname = reader.ReadElementString("firma");
                        } // if
                    }
                    else if (reader.IsStartElement("name"))
                    {
                        // In this layout the single name element holds the firm name, not the
                        // person's name.
                        firmenname = reader.ReadElementString("name");
                    } // if
                    if (reader.IsStartElement("logo"))
                    {
                        logoFileName = reader.ReadElementString("logo");
                    } // if
                    // Consumes the closing company tag; any other child element left unread here
                    // makes this call throw.
                    reader.ReadEndElement();
                }
                else if (reader.IsStartElement("person"))
                {
                    // Unlike the company branch, all three child elements are required and in this
                    // order; a missing one makes ReadElementString throw.
                    reader.Read();
                    type = AddressType.Person;
                    FirstName = reader.ReadElementString("vorname");
                    Name = reader.ReadElementString("name");
                    // Parsing ignores case, so the text written by Sex.ToString() in Write reads
                    // back into the same value; an unknown name throws.
                    Sex = (Sex)Enum.Parse(typeof(Sex), reader.ReadElementString("geschlecht"), true);
                    reader.ReadEndElement();
                }
                else if (reader.IsStartElement("strasse"))
                {
                    Street = reader.ReadElementString("strasse");
                }
                else if (reader.IsStartElement("plz"))
                {
                    Zip = reader.ReadElementString("plz");
                }
                else if (reader.IsStartElement("ort"))
                {
                    City = reader.ReadElementString("ort");
                }
                else if (reader.IsStartElement("land"))
                {
                    Country = reader.ReadElementString("land");
                }
                else if (reader.IsStartElement("telefon"))
                {
                    PhoneNumber = reader.ReadElementString("telefon");
                }
                else if (reader.IsStartElement("fax"))
                {
                    fax = reader.ReadElementString("fax");
                }
                else if (reader.IsStartElement("mail"))
                {
                    EMail = reader.ReadElementString("mail");
                }
                else
                {
                    // The message template comes from the string table and receives the offending
                    // element name as its only argument.
                    throw new XmlException(String.Format(StringTable.GetString("schema.invalid.element"), reader.Name));
                } // if
            } // while
            // Set last because the property setters used above (FirstName, Street, Zip and so on)
            // raise the flag while loading; clearing it here makes a freshly read address count as
            // unchanged.
            isModified = false;
        } // method Read

    }
}
