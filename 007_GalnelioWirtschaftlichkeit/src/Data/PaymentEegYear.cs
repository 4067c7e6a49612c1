/*
 * Holds one year's set of payment rates as decimals and turns them into a rate for a given plant.
 * GetVerguetungsSatz picks one stored rate by plant category. GetPayment chooses by installation
 * type and, for RoofInstallation, Soundproofing and some Facade plants, blends the size-banded
 * rates into a capacity-weighted average. Read and Write move the same twelve rate elements
 * between this object and XML, so written output can be read back, while the three land-type rates
 * are set only through constructors and setters. Any rate not supplied by the chosen constructor,
 * a setter or Read stays 0.
 */
using System.Text;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public class PaymentEegYear
    {
        /// <summary>
        /// Every rate starts at 0, so a rate that was never supplied comes back from both lookup
        /// methods as 0 rather than causing an error.
        /// </summary>
        private decimal m_paymentBase = 0;
        private decimal m_paymentUnder30 = 0;
        private decimal m_payment30Until100 = 0;
        /// <summary>
        /// Backs the property Payment100Until1000 and is serialised under Tokens.PaymentOver100, so
        /// this one rate appears under three different names.
        /// </summary>
        private decimal m_paymentOver100 = 0;
        private decimal m_paymentOver1000 = 0;
        private decimal m_paymentUnder10_April2012 = 0;
        private decimal m_payment10Until40_April2012 = 0;
        /// <summary>
        /// Exposed as Payment10Until1000_April2012; the eleven-argument constructor fills it from
        /// its p_Payment40Until1000_April2012 argument.
        /// </summary>
        private decimal m_payment10Until1000_April2012 = 0;
        private decimal m_payment1000Until10000_April2012 = 0;
        private decimal m_paymentOver10000_April2012 = 0;
        private decimal m_paymentEigenstromverbrauch = 0;
        private decimal m_paymentFacade = 0;
        private decimal _paymentAckerflaeche = 0;
        private decimal _paymentKonversionsflaeche = 0;
        private decimal _paymentSonstigeFlaeche = 0;



        public decimal PaymentBase
        {
            get { return m_paymentBase; }
            set { m_paymentBase = value; }
        }

        public decimal PaymentUnder30
        {
            get { return m_paymentUnder30; }
            set { m_paymentUnder30 = value; }
        }

        public decimal Payment30Until100
        {
            get { return m_payment30Until100; }
            set { m_payment30Until100 = value; }
        }

        public decimal Payment100Until1000
        {
            get { return m_paymentOver100; }
            set { m_paymentOver100 = value; }
        }

        public decimal PaymentOver1000
        {
            get { return m_paymentOver1000; }
            set { m_paymentOver1000 = value; }
        }

        public decimal PaymentUnder10_April2012
        {
            get { return m_paymentUnder10_April2012; }
            set { m_paymentUnder10_April2012 = value; }
        }

        public decimal Payment10Until40_April2012
        {
            get { return m_payment10Until40_April2012; }
            set { m_payment10Until40_April2012 = value; }
        }

        public decimal Payment10Until1000_April2012
        {
            get { return m_payment10Until1000_April2012; }
            set { m_payment10Until1000_April2012 = value; }
        }

        public decimal Payment1000Until10000_April2012
        {
            get { return m_payment1000Until10000_April2012; }
            set { m_payment1000Until10000_April2012 = value; }
        }

        public decimal PaymentOver10000_April2012
        {
            get { return m_paymentOver10000_April2012; }
            set { m_paymentOver10000_April2012 = value; }
        }

        public decimal PaymentEigenstromverbrauch
        {
            get { return m_paymentEigenstromverbrauch; }
            set { m_paymentEigenstromverbrauch = value; }
        }

        public decimal PaymentFacade
        {
            get { return m_paymentFacade; }
            set { m_paymentFacade = value; }
        }

        public decimal PaymentAckerflaeche
        {
            get { return _paymentAckerflaeche; }
            set { _paymentAckerflaeche = value; }
        }

        public decimal PaymentKonversionsflaeche
        {
            get { return _paymentKonversionsflaeche; }
            set { _paymentKonversionsflaeche = value; }
        }

        public decimal PaymentSonstigeFlaeche
        {
            get { return _paymentSonstigeFlaeche; }
            set { _paymentSonstigeFlaeche = value; }
        }



        /// <summary>
        /// Maps a plant category straight to one stored rate, with no size blending. Any AnlagenTyp
        /// value without a case yields 0 instead of throwing, and PaymentEigenstromverbrauch is not
        /// reachable through this method.
        /// </summary>
        public decimal GetVerguetungsSatz(AnlagenTyp p_AnlagenGroesse)
        {
            decimal nRetValue;

            switch (p_AnlagenGroesse)
            {
                case AnlagenTyp.bis30kWp: nRetValue = PaymentUnder30; break;
                case AnlagenTyp.bis100kWp: nRetValue = Payment30Until100; break;
                case AnlagenTyp.bis1000kWp: nRetValue = Payment100Until1000; break;
                case AnlagenTyp.Groesser1000kWp: nRetValue = PaymentOver1000; break;
                case AnlagenTyp.Mindesverguetung: nRetValue = PaymentBase; break;
                case AnlagenTyp.bis10kWp_April2012: nRetValue = PaymentUnder10_April2012; break;
                case AnlagenTyp.bis40kWp_April2012: nRetValue = Payment10Until40_April2012; break;
                case AnlagenTyp.bis1000kWp_April2012: nRetValue = Payment10Until1000_April2012; break;
                case AnlagenTyp.bis10000kWp_April2012: nRetValue = Payment1000Until10000_April2012; break;
                case AnlagenTyp.Groesser10000kWp_April2012: nRetValue = PaymentOver10000_April2012; break;
                case AnlagenTyp.Ackerflaeche: nRetValue = PaymentAckerflaeche; break;
                case AnlagenTyp.Konversionsflaeche: nRetValue = PaymentKonversionsflaeche; break;
                case AnlagenTyp.Sonstiges: nRetValue = PaymentSonstigeFlaeche; break;
                case AnlagenTyp.Fasade: nRetValue = PaymentFacade; break;
                default: nRetValue = 0; break;

            }

            return nRetValue;
        }

        /// <summary>
        /// Leaves every rate at 0; the rates then come from the setters or from Read.
        /// </summary>
        public PaymentEegYear()
        {
        }

        /// <summary>
        /// Sets the base rate, the four older size bands and the five type-specific rates. All five
        /// April2012 fields stay 0, so GetVerguetungsSatz returns 0 for the April2012 categories on
        /// objects built this way.
        /// </summary>
        public PaymentEegYear(decimal p_PaymentBase, decimal p_PaymentUnder30, decimal p_Payment30Until100, decimal p_PaymentOver100, decimal p_PaymentOver1000, decimal p_PaymentEigenstromverbrauch, decimal p_PaymentFacade, decimal p_PaymentAckerflaeche, decimal p_PaymentKonversionsflaeche, decimal p_PaymentSonstigeFlaeche )
        {
            m_paymentBase = p_PaymentBase;
            m_paymentUnder30 = p_PaymentUnder30;
            m_payment30Until100 = p_Payment30Until100;
            m_paymentOver100 = p_PaymentOver100;
            m_paymentOver1000 = p_PaymentOver1000;
            m_paymentEigenstromverbrauch = p_PaymentEigenstromverbrauch;
            m_paymentFacade = p_PaymentFacade;
            _paymentAckerflaeche = p_PaymentAckerflaeche;
            _paymentKonversionsflaeche = p_PaymentKonversionsflaeche;
            _paymentSonstigeFlaeche = p_PaymentSonstigeFlaeche;
        }

        /// <summary>
        /// Sets the April2012 bands except Payment10Until40_April2012, plus the five type-specific
        /// rates, taking them in a different order from the fields. The base rate and the older
        /// bands stay 0, so GetPayment returns 0 for roof-type installations and for its base-rate
        /// fallback.
        /// </summary>
        public PaymentEegYear(decimal p_PaymentEigenstromverbrauch, decimal p_PaymentFacade, decimal p_PaymentAckerflaeche, decimal p_PaymentKonversionsflaeche, decimal p_PaymentSonstigeFlaeche, decimal p_PaymentUnder10_April2012, decimal p_Payment10Until1000_April2012, decimal p_Payment1000Until10000_April2012, decimal p_PaymentOver10000_April2012)
        {
            m_paymentUnder10_April2012 = p_PaymentUnder10_April2012;
            m_payment10Until1000_April2012 = p_Payment10Until1000_April2012;
            m_payment1000Until10000_April2012 = p_Payment1000Until10000_April2012;
            m_paymentOver10000_April2012 = p_PaymentOver10000_April2012;
            m_paymentEigenstromverbrauch = p_PaymentEigenstromverbrauch;
            m_paymentFacade = p_PaymentFacade;
            _paymentAckerflaeche = p_PaymentAckerflaeche;
            _paymentKonversionsflaeche = p_PaymentKonversionsflaeche;
            _paymentSonstigeFlaeche = p_PaymentSonstigeFlaeche;
        }

        /// <summary>
        /// Like the nine-argument overload but also fills Payment10Until40_April2012. The base rate
        /// and the older size bands again stay 0.
        /// </summary>
        public PaymentEegYear(bool p_neu, decimal p_PaymentEigenstromverbrauch, decimal p_PaymentFacade, decimal p_PaymentAckerflaeche, decimal p_PaymentKonversionsflaeche, decimal p_PaymentSonstigeFlaeche, decimal p_PaymentUnder10_April2012, decimal p_Payment10Until40_April2012, decimal p_Payment40Until1000_April2012, decimal p_Payment1000Until10000_April2012, decimal p_PaymentOver10000_April2012)
        {
            m_paymentUnder10_April2012 = p_PaymentUnder10_April2012;
            m_payment10Until40_April2012 = p_Payment10Until40_April2012;
            m_payment10Until1000_April2012 = p_Payment40Until1000_April2012;
            m_payment1000Until10000_April2012 = p_Payment1000Until10000_April2012;
            m_paymentOver10000_April2012 = p_PaymentOver10000_April2012;
            m_paymentEigenstromverbrauch = p_PaymentEigenstromverbrauch;
            m_paymentFacade = p_PaymentFacade;
            _paymentAckerflaeche = p_PaymentAckerflaeche;
            _paymentKonversionsflaeche = p_PaymentKonversionsflaeche;
            _paymentSonstigeFlaeche = p_PaymentSonstigeFlaeche;
        }

        
        /// <summary>
        /// Returns the rate for an installation of the given type and size. The open-space types
        /// return their flat land rate, and ClearanceSurface and any unlisted type return the base
        /// rate. RoofInstallation and Soundproofing only break, which sends them to the size
        /// blending after the switch.
        /// </summary>
        public decimal GetPayment(int p_jahrDerInbetriebnahme, int p_monatDerInbetriebnahme, InstallationType type, decimal size)
        {
            decimal payment = 0;

            switch (type)
            {
                case InstallationType.RoofInstallation:
                case InstallationType.Soundproofing:
                    break;
                // Facade plants commissioned from 2004 through 2008 get the blended roof rate for
                // the same size plus PaymentFacade on top. For any other year the break sends them
                // through the plain blending with no facade bonus. The recursion is one level
                // deep, because RoofInstallation never recurses.
                case InstallationType.Facade:
                    if (p_jahrDerInbetriebnahme >= 2004 && p_jahrDerInbetriebnahme <= 2008)
                        return GetPayment(p_jahrDerInbetriebnahme, p_monatDerInbetriebnahme, InstallationType.RoofInstallation, size) + PaymentFacade;
                    break;
                case InstallationType.FreiflaecheAckerflaeche: 
                    // Arable-land plants get the stored PaymentAckerflaeche rate.
                    return PaymentAckerflaeche;
                case InstallationType.FreiflaecheKonversionsflaeche:
                    return PaymentKonversionsflaeche;
                case InstallationType.FreiflaecheSonstige:
                    return PaymentSonstigeFlaeche;
                case InstallationType.ClearanceSurface:
                    return m_paymentBase;
                default:
                    return m_paymentBase;
            }

            // A size of 30 or less, including 0 and negative values, takes PaymentUnder30
            // directly, so the divisions below only see sizes above 30 and never divide by zero.
            // Larger sizes get a weighted average: each band's rate is multiplied by the part of
            // size falling in that band, and the sum is divided by size. With PaymentUnder30 = 40,
            // Payment30Until100 = 38, Payment100Until1000 = 36 and size 200, the result is (40*30
            // + 38*70 + 36*100) / 200 = 7460 / 200 = 37.3. With size 50 it is (1200 + 38*20) / 50
            // = 39.2.
            if (size <= 30)
                payment = PaymentUnder30;
            else if (30 < size && size <= 100)
                payment = ((PaymentUnder30 * 30) + (Payment30Until100 * (size - 30)))/size;
            else if (100 < size && size <= 1000)
                payment = ((PaymentUnder30 * 30) + ((Payment30Until100 * 70) + (Payment100Until1000 * (size - 100))))/size;
            else if (1000 < size)
                payment = ((PaymentUnder30 * 30) + (Payment30Until100 * 70) + (Payment100Until1000 * 900) + (PaymentOver1000 * (size - 1000)))/size;
            else
                payment = m_paymentBase;

            // The blended value is returned unrounded, so a division that does not terminate keeps
            // decimal's full precision.
            return payment;
        }

        /// <summary>
        /// Fills the rates from the child elements of the current XML element, in any order. The
        /// reader must start at the first child, or at the parent's end tag if there are no
        /// children. The loop stops on that EndElement without consuming it, so the caller must
        /// read past the closing tag. A repeated element overwrites the value read earlier.
        /// </summary>
        public void Read(System.Xml.XmlReader reader)
        {
            // Each branch reads one whole element with ReadElementString, which moves the reader
            // past it. The continue then restarts the checks on the next node.
            while (true)
            {
                if (reader.NodeType == System.Xml.XmlNodeType.EndElement)
                    break;

                if (reader.IsStartElement(Tokens.PaymentBase))
                {
                    // XmlConvert.ToDecimal parses the culture-independent XML number form that
                    // Write produces. It throws FormatException on other text, such as an empty
                    // element or a comma used as the decimal separator.
                    m_paymentBase = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentBase));
                    continue;
                }

                if (reader.IsStartElement(Tokens.PaymentUnder30))
                {
                    m_paymentUnder30 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentUnder30));
                    continue;
                }

                if (reader.IsStartElement(Tokens.Payment30Until100))
                {
                    m_payment30Until100 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.Payment30Until100));
                    continue;
                }

                if (reader.IsStartElement(Tokens.PaymentOver100))
                {
                    m_paymentOver100 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentOver100));
                    continue;
                }

                if (reader.IsStartElement(Tokens.PaymentOver1000))
                {
                    m_paymentOver1000 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentOver1000));
                    continue;
                }


                if (reader.IsStartElement(Tokens.PaymentUnder10_April2012))
                {
                    m_paymentUnder10_April2012 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentUnder10_April2012));
                    continue;
                }

                if (reader.IsStartElement(Tokens.Payment10Until40_April2012))
                {
                    m_payment10Until40_April2012 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.Payment10Until40_April2012));
                    continue;
                }

                if (reader.IsStartElement(Tokens.Payment10Until1000_April2012))
                {
                    m_payment10Until1000_April2012 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.Payment10Until1000_April2012));
                    continue;
                }

                if (reader.IsStartElement(Tokens.Payment1000Until10000_April2012))
                {
                    m_payment1000Until10000_April2012 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.Payment1000Until10000_April2012));
                    continue;
                }

                if (reader.IsStartElement(Tokens.PaymentOver10000_April2012))
                {
                    m_paymentOver10000_April2012 = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentOver10000_April2012));
                    continue;
                }


                if (reader.IsStartElement(Tokens.PaymentEigenstromverbrauch))
                {
                    m_paymentEigenstromverbrauch = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentEigenstromverbrauch));
                    continue;
                }


                if (reader.IsStartElement(Tokens.PaymentFacade))
                {
                    m_paymentFacade = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString(Tokens.PaymentFacade));
                    continue;
                }


                // Any start element other than the twelve checked above aborts reading with an
                // XmlException. Its message comes from StringTable and includes the element's
                // name. The three land-type rates have no branch here, so their elements also end
                // up at this throw.
                throw new System.Xml.XmlException(string.Format(StringTable.GetString(Tokens.UnknownTag), reader.Name));
            }

        }

        /// <summary>
        /// Writes the twelve rates as sibling elements inside an element the caller has already
        /// opened, and the caller also closes it. Values go through XmlConvert.ToString, so Read's
        /// XmlConvert.ToDecimal parses them back whatever the current culture is. The order here
        /// differs from Read's checks, which works because Read accepts the elements in any order.
        /// </summary>
        public void Write(System.Xml.XmlWriter writer)
        {
            writer.WriteStartElement(Tokens.PaymentBase);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentBase));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.PaymentUnder30);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentUnder30));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.Payment30Until100);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_payment30Until100));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.PaymentOver100);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentOver100));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.PaymentOver1000);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentOver1000));
            writer.WriteEndElement();

            writer.WriteStartElement(Tokens.PaymentEigenstromverbrauch);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentEigenstromverbrauch));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.PaymentFacade);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentFacade));
            writer.WriteEndElement();

            writer.WriteStartElement(Tokens.PaymentUnder10_April2012);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentUnder10_April2012));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.Payment10Until1000_April2012);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_payment10Until1000_April2012));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.Payment1000Until10000_April2012);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_payment1000Until10000_April2012));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.PaymentOver10000_April2012);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_paymentOver10000_April2012));
            writer.WriteEndElement();
            writer.WriteStartElement(Tokens.Payment10Until40_April2012);
            writer.WriteString(System.Xml.XmlConvert.ToString(m_payment10Until40_April2012));
            writer.WriteEndElement();
        }
    }
}
