/*
 * Base for typed values identified by a text key, which doubles as the lookup key for their
 * display text. Equality, hashing and ToString all depend on TextKey alone. ReadXml walks one
 * element's children and hands each child element to ReadXMLSelect, a hook that derived partial
 * classes override to consume the elements they recognise. Unrecognised elements are skipped.
 */
using System;
using System.Text;
using System.Xml.Serialization;
using System.Xml;
using Galnelio.Helper;

namespace Galnelio.Wirtschaftlichkeit.Konverter.Typ
{
    public partial class BaseTyp : IXmlSerializable, ICloneable, IEquatable<BaseTyp>
    {
        #region private Fields

        private string _TextKey;

        #endregion private Fields

        /// <summary>
        /// ClearValues runs before TextKey is assigned, so _TextKey holds an empty string at that
        /// point rather than null.
        /// </summary>
        public BaseTyp(string p_TextKey) : base()
        {
            _TextKey = String.Empty;

            this.ClearValues();

            TextKey = p_TextKey;
        }

        /// <summary>
        /// The copy takes only TextKey from the source; all other state comes from ClearValues.
        /// </summary>
        public BaseTyp(BaseTyp p_BaseTyp) : base()
        {
            _TextKey = String.Empty;

            this.ClearValues();

            TextKey = (string)p_BaseTyp.TextKey;
        }

        #region public methods

        #region IXmlSerializable Member

        public virtual System.Xml.Schema.XmlSchema GetSchema()
        {
            throw new Exception("ERR_MethODNotImplemented");
        }


        public void ReadXml(System.Xml.XmlReader reader)
        {
            try
            {
                // A self-closing element has no children and no separate end tag, so it is
                // consumed whole and the method returns.
                if (reader.IsEmptyElement)
                {
                    reader.ReadElementString();

                    return;
                }

                string element;

                element = reader.LocalName;

                // The start tag's local name is kept so the loop can stop at the matching end tag.
                reader.ReadStartElement(element);

                // Read Values
                while (reader.LocalName != element || reader.NodeType != XmlNodeType.EndElement)
                {
                    if (reader.NodeType != XmlNodeType.Element)
                    {
                        // Text, whitespace and other non-element nodes are stepped over. If the
                        // input ends first, the method returns without reading an end tag.
                        if (reader.Read() == false)
                        {
                            return;
                        }
                    }
                    else if (this.ReadXMLSelect(reader) == false)
                    {
                        // Skip moves past the whole unrecognised element, including its children,
                        // so the loop never sees their nodes.
                        reader.Skip();
                    }
                }

                reader.ReadEndElement();
            }
            catch (Exception)
            {
                throw;
            }
        }

        public virtual void WriteXml(System.Xml.XmlWriter writer)
        {
            throw new Exception("ERR_MethODNotImplemented");
        }

        #endregion

        /// <summary>
        /// Returning true means the override has consumed the element the reader is on; false makes
        /// ReadXml skip it.
        /// </summary>
        public virtual bool ReadXMLSelect(System.Xml.XmlReader reader)
        {
            return false;
        }

        #region ICloneable Member

        public virtual object Clone()
        {
            // Clone builds a plain BaseTyp, so a derived type that does not override this gets a
            // copy of the base type holding only TextKey.
            return new BaseTyp(this);
        }

        #endregion  

        #region IEquatable<BaseTyp> Member

        public bool Equals(BaseTyp other)
        {
            if (ReferenceEquals(other, null))
            {
                return false;
            }

            // String inequality here is an ordinal comparison, so keys differing only in case are
            // unequal.
            if (this.TextKey != other.TextKey)
            {
                return false;
            }

            return true;
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                // For a null argument, object.Equals on this instance returns false.
                return base.Equals(obj);
            }

            if(!(obj is BaseTyp))
            {
            	return false;
            }


            return this.Equals(obj as BaseTyp);
        }
        
        public override int GetHashCode()
        {
            return this.TextKey.GetHashCode();
        }

        public static bool operator ==(BaseTyp objA, BaseTyp objB)
        {
            // Two null references compare equal; a null compared with a non-null instance is
            // unequal.
            if (ReferenceEquals(objA, null))
            {
                return ReferenceEquals(objB, null);
            }

            return objA.Equals(objB);
        }


        public static bool operator !=(BaseTyp objA, BaseTyp objB)
        {
            return !(objA == objB);
        }
        #endregion

        #endregion public methods  

        #region Properties (2)

        public string Name { get { return this.ToString(); } }

        public string TextKey
        {
            get { return _TextKey; }
            set { _TextKey = value; }
        }

        #endregion

        public override string ToString()
        {
            // The display text is read from StringTable on every call, so Name and ToString always
            // reflect the current table.
            return (string)StringTable.GetString(this.TextKey);
        }
    }
}
