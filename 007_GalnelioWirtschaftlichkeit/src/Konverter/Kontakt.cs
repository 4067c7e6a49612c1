/*
 * Kontakt holds the thirteen address and contact strings of one contact as plain properties.
 * WriteXml writes each of them as a child element, and ReadXMLSelect reads one child element at a
 * time, dispatching on its name and handing unknown names to the base class. The static Equals
 * compares all thirteen strings; the == and != operators and Equals(Kontakt) route through it,
 * while Equals(object), GetHashCode and ToString go to the base class. setKontakt copies the
 * thirteen values from another contact, and the get… methods join selected fields into display
 * strings.
 */
using System;
using System.Xml;
using System.Windows.Forms;
namespace Galnelio.Wirtschaftlichkeit.Konverter
{
    public partial class Kontakt : BasisKlasse
    {

        //Felder
        private string m_Anrede;
        /// <summary>
        /// Every backing field starts as null and is only changed through its property, so any
        /// field never set or read stays null.
        /// </summary>
        private string m_Titel;
        private string m_VorName;
        private string m_Name;
        private string m_Strasse;
        private string m_Postleitzahl;
        private string m_Postfach;
        private string m_Ort;
        private string m_Land;
        private string m_Telefon;
        private string m_Fax;
        private string m_Mobil;
        private string m_Email;

   
        public override void WriteXml(XmlWriter writer)
        {
            // Writes only the child elements, with no enclosing element of its own. The order here
            // differs from the read switch, which is fine because reading dispatches by name
            // rather than position. A null property ends up as an empty element and is read back
            // as an empty string, which the field-wise Equals treats as different from null.
            writer.WriteElementString("Titel", this.Titel);
            writer.WriteElementString("Anrede", this.Anrede);
            writer.WriteElementString("VorName", this.VorName);
            writer.WriteElementString("Name", this.Name);
            writer.WriteElementString("Strasse", this.Strasse);
            writer.WriteElementString("Postleitzahl", this.Postleitzahl);
            writer.WriteElementString("Postfach", this.Postfach);
            writer.WriteElementString("Ort", this.Ort);
            writer.WriteElementString("Land", this.Land);
            writer.WriteElementString("Telefon", this.Telefon);
            writer.WriteElementString("Fax", this.Fax);
            writer.WriteElementString("Mobil", this.Mobil);
            writer.WriteElementString("Email", this.Email);

        }


        public override bool ReadXMLSelect(XmlReader p_reader)
        {
            // Dispatches on the current element's local name, so the child elements can come in
            // any order and a missing one leaves its property unchanged.
            string elementName = p_reader.LocalName;
            switch (elementName)
            {
                case "Anrede":
                    // ReadElementString consumes the whole element and moves the reader past it.
                    // Returning true tells the caller this element was handled.
                    this.Anrede = p_reader.ReadElementString();
                    return true;
                case "Titel":
                    this.Titel = p_reader.ReadElementString();
                    return true;
                case "VorName":
                    this.VorName = p_reader.ReadElementString();
                    return true;
                case "Name":
                    this.Name = p_reader.ReadElementString();
                    return true;
                case "Postfach":
                    this.Postfach = p_reader.ReadElementString();
                    return true;
                case "Ort":
                    this.Ort = p_reader.ReadElementString();
                    return true;
                case "Postleitzahl":
                    this.Postleitzahl = p_reader.ReadElementString();
                    return true;
                case "Strasse":
                    this.Strasse = p_reader.ReadElementString();
                    return true;
                case "Email":
                    this.Email = p_reader.ReadElementString();
                    return true;
                case "Fax":
                    this.Fax = p_reader.ReadElementString();
                    return true;
                case "Land":
                    this.Land = p_reader.ReadElementString();
                    return true;
                case "Mobil":
                    this.Mobil = p_reader.ReadElementString();
                    return true;
                case "Telefon":
                    this.Telefon = p_reader.ReadElementString();
                    return true;
            }
            // Names not matched above, including misspelled or differently cased ones, go to the
            // base class, and its result decides whether the element counts as handled.
            return base.ReadXMLSelect(p_reader);
        }



        //Eigenschaften
        /// <summary>
        ///zB Herr oder Frau oder Dr. oder Firma
        /// </summary>
        public string Anrede
        {
            get
            {
                return m_Anrede;
            }
            set
            {
                m_Anrede = value;
            }
        }
        /// <summary>
        ///akadem. Titel 
        /// </summary>
        public string Titel
        {
            get
            {
                return m_Titel;
            }
            set
            {
                m_Titel = value;
            }
        }
        /// <summary>
        /// Vorname des Ansprechpartners 
        /// </summary>
        public string VorName
        {
            get
            {
                return m_VorName;
            }
            set
            {
                m_VorName = value;
            }
        }
        /// <summary>
        ///Nachname des Ansprechpartners 
        /// </summary>
        public virtual string Name
        {
            // Name is the only virtual property, so a derived class's override is what WriteXml,
            // ReadXMLSelect, the comparison, setKontakt and the formatting methods use.
            get
            {
                return m_Name;
            }
            set
            {
                m_Name = value;
            }
        }
        /// <summary>
        /// Strasse
        /// </summary>
        public string Strasse
        {
            get
            {
                return m_Strasse;
            }
            set
            {
                m_Strasse = value;
            }
        }
        /// <summary>
        /// Postleitzahl
        /// </summary>
        public string Postleitzahl
        {
            get
            {
                return m_Postleitzahl;
            }
            set
            {
                m_Postleitzahl = value;
            }
        }
        /// <summary>
        /// Postfach
        /// </summary>
        public string Postfach
        {
            get
            {
                return m_Postfach;
            }
            set
            {
                m_Postfach = value;
            }
        }
        /// <summary>
        /// Ort
        /// </summary>
        public string Ort
        {
            get
            {
                return m_Ort;
            }
            set
            {
                m_Ort = value;
            }
        }
        /// <summary>
        /// Land
        /// </summary>
        public string Land
        {
            get
            {
                return m_Land;
            }
            set
            {
                m_Land = value;
            }
        }
        /// <summary>
        /// Telefon
        /// </summary>
        public string Telefon
        {
            get
            {
                return m_Telefon;
            }
            set
            {
                m_Telefon = value;
            }
        }
        /// <summary>
        ///Fax
        /// </summary>
        public string Fax
        {
            get
            {
                return m_Fax;
            }
            set
            {
                m_Fax = value;
            }
        }
        /// <summary>
        ///Handy/Mobil
        /// </summary>
        public string Mobil
        {
            get
            {
                return m_Mobil;
            }
            set
            {
                m_Mobil = value;
            }
        }
        /// <summary>
        /// Email
        /// </summary>
        public string Email
        {
            get
            {
                return m_Email;
            }
            set
            {
                m_Email = value;
            }
        }


        public virtual Kontakt Copy()
        {
            // Builds the copy through a Kontakt constructor that takes a Kontakt. A derived class
            // can override Copy to return its own type.
            return new Kontakt(this);
        }

        public bool Equals(Kontakt p_obj)
        {
            // With a Kontakt-typed argument this overload is chosen over Equals(object), so the
            // comparison is field-wise here.
            return Kontakt.Equals(this, p_obj);
        }

        /// <summary>
        /// Vergleicht zwei Kontakte feldweise; zwei fehlende Kontakte gelten als gleich
        /// </summary>
        /// <param name="p_objA"></param>
        /// <param name="p_objB"></param>
        /// <returns></returns>
        public static bool Equals(Kontakt p_objA, Kontakt p_objB)
        {
            // The null checks cast to object so that they do not call the overloaded == operator,
            // which calls this method and would recurse without end.
            if ((object)p_objA == null && (object)p_objB == null)
            {
                return true;
            }
            if ((object)p_objA == null)
            {
                return false;
            }
            if ((object)p_objB == null)
            {
                return false;
            }
            // Each field is compared with string.Equals, which is ordinal and case-sensitive and
            // treats two nulls as equal. For example, Ort "Bonn" against "bonn" gives false, and
            // null against "" also gives false. All thirteen fields must match, with Ort checked
            // last.
            if (string.Equals(p_objA.VorName, p_objB.VorName) && string.Equals(p_objA.Strasse, p_objB.Strasse) && (string.Equals(p_objA.Telefon, p_objB.Telefon) && string.Equals(p_objA.Email, p_objB.Email)) && (string.Equals(p_objA.Titel, p_objB.Titel) && string.Equals(p_objA.Mobil, p_objB.Mobil) && (string.Equals(p_objA.Postleitzahl, p_objB.Postleitzahl) && string.Equals(p_objA.Name, p_objB.Name)) && (string.Equals(p_objA.Fax, p_objB.Fax) && string.Equals(p_objA.Land, p_objB.Land) && (string.Equals(p_objA.Postfach, p_objB.Postfach) && string.Equals(p_objA.Anrede, p_objB.Anrede)))))
            {
                return string.Equals(p_objA.Ort, p_objB.Ort);
            }
            return false;
        }


        ///<summary>
        ///diese Methode überprüft gleichheit zweier kontakte mittels Operator ==
        /// </summary>
        /// <param name="p_objA"></param>
        /// <param name="p_objB"></param>
        /// <returns></returns>
        public static bool operator ==(Kontakt p_objA, Kontakt p_objB)
        {
            // Two null references compare as equal, and a null compared with a contact compares as
            // unequal; neither case throws.
            return Kontakt.Equals(p_objA, p_objB);
        }

        /// <summary>
        ///diese Methode überprüft gleichheit zweier kontakte mittels Operator !=
        /// </summary>
        /// <param name="p_objA"></param>
        /// <param name="p_objB"></param>
        /// <returns></returns>
        public static bool operator !=(Kontakt p_objA, Kontakt p_objB)
        {
            return !Kontakt.Equals(p_objA, p_objB);
        }

        public override int GetHashCode()
        {
            // The hash comes from the base class and does not follow the field-wise comparison, so
            // two contacts that are == may hash differently.
            return base.GetHashCode();
        }

        public override bool Equals(object obj)
        {
            // A Kontakt passed as object is compared by the base class's rules, not field by
            // field.
            return base.Equals(obj);
        }

        public override string ToString()
        {
            return base.ToString();
        }


        /// <summary>
        /// Setzt ein Kontakt auf die Werte eines anderen Kontakt
        /// </summary>
        /// <param name="p_Kontakt"></param>
        public void setKontakt(Kontakt p_Kontakt)
        {
            // Copies all thirteen values, the same set that Equals compares, so this contact is ==
            // to the source afterwards. A null argument throws NullReferenceException on this
            // first access before anything is changed.
            this.Anrede = p_Kontakt.Anrede;
            this.VorName = p_Kontakt.VorName;
            this.Strasse = p_Kontakt.Strasse;
            this.Postleitzahl = p_Kontakt.Postleitzahl;
            this.Postfach = p_Kontakt.Postfach;
            this.Ort = p_Kontakt.Ort;
            this.Mobil = p_Kontakt.Mobil;
            this.Land = p_Kontakt.Land;
            this.Fax = p_Kontakt.Fax;
            this.Titel = p_Kontakt.Titel;
            this.Email = p_Kontakt.Email;
            this.Name = p_Kontakt.Name;
            this.Telefon = p_Kontakt.Telefon;
        }
        

        /// <summary>
        /// Gibt den Vornamen und den Nachnamen in der Form "Vorname Nachname" aus
        /// </summary>
        /// <returns></returns>
        public string getNameKomplett()
        {
            // string.Concat turns null into empty, so with VorName null and Name "Meier" the
            // result is " Meier", with a leading space.
            return string.Concat(this.VorName, " ", this.Name);
        }
        /// <summary>
        /// Gibt die Postleitzahl und den Orte in der Form "PLZ Ort" aus
        /// </summary>
        /// <returns></returns>
        public string getPLZundOrt()
        {
            // Null parts also become empty here, so with Postleitzahl "12345" and Ort null the
            // result is "12345 ", with a trailing space.
            return string.Concat(this.Postleitzahl, " ", this.Ort);
        }
        public string getAdresseAlsAbsender()
        {
            // No space follows the commas. Name "Meier", Strasse "Weg 1", Postleitzahl "12345" and
            // Ort "Stadt" give "Meier,Weg 1,12345 Stadt". VorName, Titel and Anrede are left out.
            return string.Concat(new string[7]
      {
        this.Name,
        ",",
        this.Strasse,
        ",",
        this.Postleitzahl,
        " ",
        this.Ort
      });
        }
        public string getAdresse()
        {
            // Joins four lines with "\n". The same values as above plus Land "DE" give "Meier\nWeg
            // 1\n12345 Stadt\nDE". A null Land leaves a trailing newline.
            return string.Concat(new string[9]
      {
        this.Name,
        "\n",
        this.Strasse,
        "\n",
        this.Postleitzahl,
        " ",
        this.Ort,
        "\n",
        this.Land
      });
        }
    }
}
