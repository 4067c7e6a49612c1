/*
 * Holds one set of investment cost figures under a DocData parent and saves and loads them as XML
 * child elements. Each property setter stores the value, marks the object modified and calls
 * DataChanged with itself. Read assigns the fields directly, so loading makes no DataChanged
 * calls. Type decides which cost elements Write emits: a single total, or the itemised parts with
 * subsidy. WithReserve chooses between a reserve amount with years and a single deconstruction
 * amount. Write and Read both end by clearing the modified flag, so IsModified reflects only edits
 * made since the last save or load.
 */
using System;
using System.Xml;


namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class InvestmentCosts : DocData
    {
        /// <summary>
        /// Starts in Total mode, so a new object serialises only the total until Type is switched;
        /// every other numeric field starts at zero and WithReserve at false.
        /// </summary>
        public InvestmentCosts(DocData parent)
            : base(parent)
        {
            type = InvestmentCostType.Total;
        }


        /// <summary>
        /// Set by every property setter and cleared only at the end of Write or Read; the base
        /// class sees it through the IsModified override.
        /// </summary>
        private bool isModified;

        /// <summary>
        /// Chooses the serialised layout: Total writes only total, Detailed writes the component
        /// fields plus subsidy, and any other value writes neither group.
        /// </summary>
        private InvestmentCostType type;
        private decimal generator;
        private decimal inverter;
        private decimal counter;
        private decimal connection;
        private decimal installation;
        private decimal misc;
        private decimal total;
        private decimal subsidy;
        private decimal residual;

        /// <summary>
        /// Switches the deconstruction data between the deconstrReserve/years pair and the single
        /// deconstruction amount; only the chosen side is written.
        /// </summary>
        private bool withReserve;
        private decimal deconstruction;
        private decimal deconstrReserve;

        private int years;

        /// <summary>
        /// Reports only this object's own flag, with no check of other objects.
        /// </summary>
        public override bool IsModified
        {
            get { return isModified; }
        }

        public InvestmentCostType Type
        {
            get { return type; }
            // Like every setter here, it does not compare against the old value, so assigning the
            // current value again still marks the object modified and calls DataChanged.
            set
            {
                type = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Generator
        {
            get { return generator; }
            set
            {
                generator = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Inverter
        {
            get { return inverter; }
            set
            {
                inverter = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Counter
        {
            get { return counter; }
            set
            {
                counter = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Connection
        {
            get { return connection; }
            set
            {
                connection = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Installation
        {
            get { return installation; }
            set
            {
                installation = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Misc
        {
            get { return misc; }
            set
            {
                misc = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Subsidy
        {
            get { return subsidy; }
            set
            {
                subsidy = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Total
        {
            get { return total; }
            set
            {
                total = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Residual
        {
            get { return residual; }
            set
            {
                residual = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public bool WithReserve
        {
            get { return withReserve; }
            set
            {
                withReserve = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public decimal Deconstruction
        {
            get { return deconstruction; }
            set
            {
                deconstruction = value;
                isModified = true;
                DataChanged(this);
            }
        }
        
        public decimal DeconstrReserve
        {
            get { return deconstrReserve; }
            set
            {
                deconstrReserve = value;
                isModified = true;
                DataChanged(this);
            }
        }

        public int Years
        {
            get { return years; }
            set
            {
                years = value;
                isModified = true;
                DataChanged(this);
            }
        }

        /// <summary>
        /// Writes bare child elements into whatever element the caller has opened; the caller owns
        /// the enclosing start and end tags.
        /// </summary>
        public override void Write(XmlWriter p_Writer)
        {
            p_Writer.WriteStartElement("type");
            p_Writer.WriteString(Type.ToString());
            p_Writer.WriteEndElement();

            // Only one cost group is written, so the other group's values are not saved. For
            // example, in Total mode a subsidy of 300 is not written, and after a reload subsidy
            // keeps whatever value it had before Read.
            if (type == InvestmentCostType.Total)
            {
                p_Writer.WriteStartElement("total");
                p_Writer.WriteString(XmlConvert.ToString(total));
                p_Writer.WriteEndElement();
            }
            else if (type == InvestmentCostType.Detailed)
            {
                p_Writer.WriteStartElement("generator");
                p_Writer.WriteString(XmlConvert.ToString(generator));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("inverter");
                p_Writer.WriteString(XmlConvert.ToString(inverter));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("installation");
                p_Writer.WriteString(XmlConvert.ToString(installation));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("counter");
                p_Writer.WriteString(XmlConvert.ToString(counter));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("connection");
                p_Writer.WriteString(XmlConvert.ToString(connection));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("misc");
                p_Writer.WriteString(XmlConvert.ToString(misc));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("subsidy");
                p_Writer.WriteString(XmlConvert.ToString(subsidy));
                p_Writer.WriteEndElement();
            }

            // Residual and the withreserve flag are written in every mode.
            p_Writer.WriteStartElement("residual");
            p_Writer.WriteString(XmlConvert.ToString(residual));
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("withreserve");
            p_Writer.WriteString(XmlConvert.ToString(withReserve));
            p_Writer.WriteEndElement();

            // With withReserve true, deconstrReserve 500 and years 20, this writes deconstrreserve
            // 500 and years 20 and omits deconstruction. With it false, only deconstruction is
            // written.
            if (withReserve)
            {
                p_Writer.WriteStartElement("deconstrreserve");
                p_Writer.WriteString(XmlConvert.ToString(deconstrReserve));
                p_Writer.WriteEndElement();

                p_Writer.WriteStartElement("years");
                p_Writer.WriteString(XmlConvert.ToString(years));
                p_Writer.WriteEndElement();
            }
            else
            {
                p_Writer.WriteStartElement("deconstruction");
                p_Writer.WriteString(XmlConvert.ToString(deconstruction));
                p_Writer.WriteEndElement();
            }

            // Clearing the flag after a full write marks the current state as saved.
            isModified = false;
        }

        /// <summary>
        /// Accepts the elements in any order, and each may be absent. A missing element leaves its
        /// field unchanged rather than resetting it, so values from the constructor or an earlier
        /// Read remain.
        /// </summary>
        public override void Read(XmlReader reader)
        {
            // Each ReadElementString consumes one whole element and moves past it, so the loop
            // advances until it reaches the parent's end tag. IsStartElement skips whitespace
            // first, so indented XML also works.
            while (reader.NodeType != XmlNodeType.EndElement)
            {
                if (reader.IsStartElement("type"))
                {
                    // The match ignores case, so "detailed" and "Detailed" both parse. A name that
                    // is not an InvestmentCostType member makes Enum.Parse throw an
                    // ArgumentException.
                    type = (InvestmentCostType)Enum.Parse(typeof(InvestmentCostType), reader.ReadElementString(), true);
                }
                else if (reader.IsStartElement("generator"))
                {
                    generator = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("inverter"))
                {
                    inverter = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("counter"))
                {
                    counter = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("connection"))
                {
                    connection = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("installation"))
                {
                    installation = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("misc"))
                {
                    misc = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("subsidy"))
                {
                    subsidy = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("total"))
                {
                    total = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("residual"))
                {
                    residual = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("withreserve"))
                {
                    // XmlConvert accepts true, false, 1 or 0 here and throws a FormatException for
                    // anything else. The same goes for malformed numbers in the decimal and
                    // integer branches.
                    withReserve = XmlConvert.ToBoolean(reader.ReadElementString());
                }
                else if (reader.IsStartElement("deconstruction"))
                {
                    deconstruction = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("deconstrreserve"))
                {
                    deconstrReserve = XmlConvert.ToDecimal(reader.ReadElementString());
                }
                else if (reader.IsStartElement("years"))
                {
                    years = XmlConvert.ToInt32(reader.ReadElementString());
                }
                else
                    throw new XmlException(String.Format(StringTable.GetString("unknownelement"), reader.Name));
            }

            // Fields were set directly rather than through the setters, so no DataChanged calls
            // were made during the load, and the freshly read state counts as unmodified.
            isModified = false;
        }

    }
}
