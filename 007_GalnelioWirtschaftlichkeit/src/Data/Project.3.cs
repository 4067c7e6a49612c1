/*
 * Part of the project document: it writes the project to XML, reads it back, and computes yearly
 * cost figures for the economic evaluation. Write emits the version, description, nested parts and
 * two enum values as child elements. Read accepts the same elements in any order until the
 * enclosing end element. Both methods clear the modified flag. The calculation helpers supply an
 * annuity factor, VAT conversions, the evaluation period and month bounds taken from Installation,
 * and per-year running costs that are prorated for partial first and last years and raised by a
 * compounding yearly increase.
 */
using System;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;
using System.Xml;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project : Document
    {
        /// <summary>
        /// Writes only child elements, so the caller must open and close the enclosing project
        /// element. Each nested part writes inside a wrapper element whose name matches a branch in
        /// Read. Enums are stored as their integer values.
        /// </summary>
        public override void Write(System.Xml.XmlWriter p_Writer)
        {
            p_Writer.WriteElementString("Version", version.ToString());

            p_Writer.WriteStartElement("Description");

            p_Writer.WriteString(description);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("Customer");

            customer.Write(p_Writer);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("Installation");

            Installation.Write(p_Writer);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("Tax");

            tax.Write(p_Writer);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("Financing");

            Financing.Write(p_Writer);
            p_Writer.WriteEndElement();

            p_Writer.WriteStartElement("Eigenstromnutzung");

            eigenstromnutzung.Write(p_Writer);
            p_Writer.WriteEndElement();

            p_Writer.WriteElementString("AnlagenZubau", ((int)AnlagenZubau).ToString());
            p_Writer.WriteElementString("PhotovoltaicFinanceType", ((int)PhotovoltaicFinanceType).ToString());

            this.isModified = false;
        }

        /// <summary>
        /// The reader must sit on the first child of the project element. Each branch moves past
        /// its element before continue re-tests the next node. The loop stops at the project's end
        /// element without consuming it. Any unrecognised element name raises XmlException with the
        /// localised message plus that name.
        /// </summary>
        public override void Read(System.Xml.XmlReader reader)
        {
            while (reader.NodeType != XmlNodeType.EndElement)
            {
                if (reader.IsStartElement("Version"))
                {
                    // Convert.ToInt32 throws FormatException if the text is not an integer.
                    version = Convert.ToInt32(reader.ReadElementString("Version"));
                    continue;
                }

                if (reader.IsStartElement("Description"))
                {
                    description = reader.ReadElementString("Description");
                    continue;
                }

                if (reader.IsStartElement("Tax"))
                {
                    // The nested Read must stop on the wrapper's end element, because
                    // ReadEndElement expects that node next.
                    reader.ReadStartElement("Tax");
                    tax.Read(reader);
                    reader.ReadEndElement();
                    continue;
                }

                if (reader.IsStartElement("Financing"))
                {
                    reader.ReadStartElement("Financing");
                    Financing.Read(reader);
                    reader.ReadEndElement();
                    continue;
                }

                if (reader.IsStartElement("Installation"))
                {
                    reader.ReadStartElement("Installation");
                    Installation.Read(reader);
                    reader.ReadEndElement();
                    continue;
                }

                if (reader.IsStartElement("Customer"))
                {
                    reader.ReadStartElement("Customer");
                    customer.Read(reader);
                    reader.ReadEndElement();
                    continue;
                }

                if (reader.IsStartElement("Eigenstromnutzung"))
                {
                    reader.ReadStartElement("Eigenstromnutzung");
                    eigenstromnutzung.Read(reader);
                    reader.ReadEndElement();
                    continue;
                }

                if (reader.IsStartElement("AnlagenZubau"))
                {
                    // The stored integer is cast to the enum without a range check.
                    AnlagenZubau = (AnlagenZubau)Convert.ToInt32(reader.ReadElementString("AnlagenZubau"));
                    continue;
                }

                if (reader.IsStartElement("PhotovoltaicFinanceType"))
                {
                    PhotovoltaicFinanceType = (AnlagenZubau)Convert.ToInt32(reader.ReadElementString("PhotovoltaicFinanceType"));
                    continue;
                }

                throw new System.Xml.XmlException(Strings.GetString("DocumentLoadError") + reader.Name);
            }

            this.isModified = false;

            return;
        }

        /// <summary>
        /// Returns the annuity factor for rate z (as a fraction) over n periods, where q = (1+z)^n.
        /// The power is computed in double precision, so the result is not exact in decimal.
        /// Example: z = 0.05, n = 2 gives q = 1.1025 and a factor of 0.05·1.1025/0.1025 ≈ 0.5378,
        /// so 1000 of debt costs about 537.80 per period.
        /// </summary>
        private static decimal Annuity(decimal z, decimal n)
        {
            decimal q = (decimal)Math.Pow((double)(z + 1), (double)n);

            // q is 1 when z or n is 0. Without interest the debt is split evenly over the n
            // periods; with n = 0 it returns 0, which avoids dividing by zero.
            if (q == 1)
                return (n != 0) ? 1 / n : 0;
            else
                return z * q / (q - 1);
        }

        /// <summary>
        /// vat is a percentage, not a fraction. Example: gross 119 at vat 19 gives 11900/119 = 100.
        /// </summary>
        public static decimal NetPrice(decimal grossPrice, decimal vat)
        {
            return (grossPrice * 100) / (100 + vat);
        }
        /// <summary>
        /// Inverse of NetPrice: 100 at vat 19 gives 100·119/100 = 119.
        /// </summary>
        public static decimal GrossPrice(decimal netPrice, decimal vat)
        {
            return (netPrice * (100 + vat)) / 100;
        }
        /// <summary>
        /// An EEG duration is fixed at 20 years. For any other type, a non-positive duration resets
        /// MonthBegin to 1 as a side effect, and that duration is still returned unchanged.
        /// </summary>
        public decimal Duration()
        {
            if (Installation.DurationType == DurationType.EegDuration)
                return 20;
            if (Installation.GetDuration() <= 0)
                Installation.MonthBegin = 1;
            return (decimal)Installation.GetDuration();
        }
        public int MonthBegin()
        {
            return Installation.MonthBegin;
        }
        /// <summary>
        /// Outside the EEG case, the final year ends in the month before the starting month.
        /// MonthBegin 4 gives 3, and MonthBegin 1 gives 0.
        /// </summary>
        public int MonthEnd()
        {
            if (Installation.DurationType != DurationType.EegDuration)
                return Installation.MonthBegin - 1;
            else
                return 12;
        }
        /// <summary>
        ///  Berechnung der kumulierten jährlichen Erhöhung bis zu einem bestimmten Jahr
        /// </summary>
        /// <param name="year">Jahr, für das die Erhöhung berechnet werden soll</param>
        private decimal AnnualIncrease(int year)
        {
            // Year 1 has a factor of 1. Each later year up to the given one multiplies in its own
            // override percentage if present, or the default IncreaseRate otherwise. Example: rate
            // 2 with no overrides, year 3 gives 1.02·1.02 = 1.0404.
            int m;
            decimal z;
            z = 1;
            for (m = 2; m <= year; m++)
                if (Installation.Betriebskosten.AnnualIncreases.ContainsKey(m))
                    z = z * (1 + ((decimal)Installation.Betriebskosten.AnnualIncreases[m] / 100));
                else
                    z = z * (1 + (Installation.Betriebskosten.IncreaseRate / 100));

            return z;
        }
        /// <summary>
        /// Requires both the detailed type and at least one per-year entry.
        /// </summary>
        public bool HasDetailedRunCosts()
        {

            return Installation.Betriebskosten.RunningCostsType == RunningCostsType.Detailed
                    && Installation.Betriebskosten.DetailedRunningCosts.Count != 0;
        }
        /// <summary>
        /// Base yearly running cost, including VAT. In detailed mode, the fixed items are summed.
        /// VAT costs are added when Tax is not eligible, contracting costs are added when present,
        /// and the detailed average is added on request. Percentage mode takes that share of
        /// InvestmentCosts. None or an unknown type yields 0.
        /// </summary>
        public decimal RunningCosts(bool p_mitDurchschnittderBetirebskostenDetails)
        {
            decimal vorerg;
            switch (Installation.Betriebskosten.RunningCostsType)
            {
                case RunningCostsType.None:
                    return 0;
                case RunningCostsType.Detailed:
                    vorerg = Installation.Betriebskosten.PVMaintenenance + Installation.Betriebskosten.PVInsurance
                    + Installation.Betriebskosten.PVInverterInsurance + Installation.Betriebskosten.PVInverterMaintenenance
                     + Installation.Betriebskosten.PVCircuitInsurance;
                    if (!Tax.IsEligible)
                        vorerg = vorerg + Tax.GetVATCosts();
                    if (financing.HasSolarContracting)
                        vorerg = vorerg + financing.SolarContractedServicesGetCost();
                    vorerg = vorerg + (Installation.Betriebskosten.Nebenkosten + Installation.Betriebskosten.OtherCosts);
                    if (p_mitDurchschnittderBetirebskostenDetails)
                        vorerg = vorerg + Installation.Betriebskosten.DetailedRunningCostsAverage;
                    return vorerg;
                case RunningCostsType.Percentage:
                    return Installation.Betriebskosten.ProcRunningCosts * InvestmentCosts() / 100;
                default:
                    break;
            }
            return 0;
        }
        /// <summary>
        /// Same as RunningCosts(bool), but without the VAT and contracting additions. Percentage
        /// mode uses InvestmentCostsNet.
        /// </summary>
        public decimal RunningCostsNet(bool p_mitDurchschnittderBetirebskostenDetails)
        {
            decimal vorerg;
            switch (installation.Betriebskosten.RunningCostsType)
            {
                case RunningCostsType.None:
                    return 0;
                case RunningCostsType.Detailed:
                    vorerg = installation.Betriebskosten.PVMaintenenance + installation.Betriebskosten.PVInsurance
                    + installation.Betriebskosten.PVInverterInsurance + installation.Betriebskosten.PVInverterMaintenenance
                     + installation.Betriebskosten.PVCircuitInsurance;
                    vorerg = vorerg + (installation.Betriebskosten.Nebenkosten + installation.Betriebskosten.OtherCosts);
                    if (p_mitDurchschnittderBetirebskostenDetails)
                        vorerg = vorerg + installation.Betriebskosten.DetailedRunningCostsAverage;
                    return vorerg;
                case RunningCostsType.Percentage:
                    return installation.Betriebskosten.ProcRunningCosts * InvestmentCostsNet() / 100;
                default:
                    break;
            }
            return 0;
        }
        /// <summary>
        /// Years outside 1..LastYear cost nothing. A detailed entry for the year takes precedence
        /// and is scaled by the increase factor.
        /// </summary>
        public decimal RunningCosts(int year)
        {
            decimal listResult;

            if (year <= 0 || year > LastYear)
                return 0;

            if (Installation.Betriebskosten.RunningCostsType == RunningCostsType.Detailed
                && Installation.Betriebskosten.DetailedRunningCosts.ContainsKey(year))
            {
                listResult = (decimal)Installation.Betriebskosten.DetailedRunningCosts[year];
                return listResult * AnnualIncrease(year);
            }

            // The base excludes the detailed average, since per-year entries are handled above.
            listResult = RunningCosts(false);
            // The first year is prorated from MonthBegin to December: MonthBegin 4 gives 9/12. If
            // LastYear is 1, this branch wins over the last-year rule.
            if (year == 1)
                return ((listResult * (13 - MonthBegin())) / 12);
            // A final year that does not start in January is prorated by MonthEnd/12: MonthBegin 4
            // without EEG gives 3/12. Under EEG, MonthEnd is 12, so the factor stays 1.
            if (year == LastYear && Installation.MonthBegin != 1)
                listResult = listResult * ((decimal)MonthEnd() / 12);

            return listResult * AnnualIncrease(year);
        }
    }
}
