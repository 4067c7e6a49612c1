/*
 * Imports a saved calculation from an XML file into this Project. A Rechnung element supplies the
 * description, Anlage builds a new Installation, Kunde builds a new Address as the customer, and
 * Investition plus a directly following Betriebskosten fill that installation's investment and
 * running costs. The reader moves forward only: each level loops until it reaches an end tag,
 * handles known children by name and skips the rest. Some values are clamped or replaced by
 * defaults, and choosing a total or percentage mode clears the detailed figures it replaces. On
 * success isNew becomes true; any exception closes the reader, sets isNew false and shows the
 * error.
 */
using System;
using System.Windows.Forms;
using System.Xml;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project : Document
    {
        public void ReadFromFileToImport(String fileName)
        {
            XmlTextReader reader;
            FileName = fileName;
            // The reader is opened on the path and fileName fields, not directly on the argument,
            // so the FileName assignment comes first.
            reader = new XmlTextReader(path + this.fileName);
            // With no resolver, external resources such as DTDs referenced by the file are not
            // fetched.
            reader.XmlResolver = null;
            // Whitespace nodes are suppressed, so every NodeType check below sees elements and end
            // tags directly rather than formatting text.
            reader.WhitespaceHandling = WhitespaceHandling.None;
            reader.MoveToElement();
            try
            {
                // Each pass either parses a Rechnung or moves forward one node through the Read at
                // the bottom. For example, with a wrapper such as <Root><Rechnung>, the first pass
                // lands on Root, which is not Rechnung, and the Read steps into it so that the
                // next pass finds Rechnung.
                while (reader.NodeType != XmlNodeType.EndElement)
                {
                    if (reader.IsStartElement("Rechnung"))
                    {
                        // Attributes must be read before ReadStartElement, because that call moves
                        // the reader past the start tag and its attributes.
                        Description = reader.GetAttribute("Description");
                        reader.ReadStartElement("Rechnung");
                        // Anlage, Kunde and Investition are checked on every pass, so they can
                        // appear in any order. Any other child is skipped.
                        while (reader.NodeType != XmlNodeType.EndElement)
                        {
                            if (reader.IsStartElement("Anlage"))
                            {
                                // A fresh Installation replaces any earlier one, so a second
                                // Anlage discards everything read into the first.
                                installation = new Installation(this, isDemo);
                                // Unknown type codes fall back to a roof installation. A missing
                                // attribute makes int.Parse throw, which ends the whole import
                                // through the catch block.
                                switch (int.Parse(reader.GetAttribute("PVAnlArt")))
                                {
                                    case 0: installation.Type = InstallationType.RoofInstallation; break;
                                    case 1: installation.Type = InstallationType.Soundproofing; break;
                                    case 2: installation.Type = InstallationType.ClearanceSurface; break;
                                    case 3: installation.Type = InstallationType.Facade; break;
                                    default: installation.Type = InstallationType.RoofInstallation; break;
                                }
                                installation.Size = decimal.Parse(reader.GetAttribute("Groesse"));
                                // Sizes outside -100..100 are replaced by 10, so 150 becomes 10
                                // while -50 is kept.
                                if (installation.Size > 100 || installation.Size < -100)
                                {
                                    installation.Size = 10;
                                }
                                installation.MonthOfConstruction = int.Parse(reader.GetAttribute("Baumonat"));
                                // Months outside 0..12 become 1. Zero passes this check.
                                if (installation.MonthOfConstruction < 0 || installation.MonthOfConstruction > 12)
                                {
                                    installation.MonthOfConstruction = 1;
                                }
                                installation.YearOfConstruction = int.Parse(reader.GetAttribute("Baujahr"));
                                // Years outside 0..2015 are replaced by 2009.
                                if (installation.YearOfConstruction < 0 || installation.YearOfConstruction > 2015)
                                {
                                    installation.YearOfConstruction = 2009;
                                }
                                installation.SelfConsumption = decimal.Parse(reader.GetAttribute("Eigenverbrauch"));
                                installation.Power = decimal.Parse(reader.GetAttribute("Leistung"));
                                installation.FeedInMoney = decimal.Parse(reader.GetAttribute("EinspeiseenergieAufDerZeit"));
                                // The file stores self consumption as a percentage and the
                                // installation keeps a fraction, so 30 becomes 0.3.
                                installation.SelfConsumption = installation.SelfConsumption / 100;
                                // Any positive self-consumption share switches off both full and
                                // surplus feed-in. A zero share leaves both flags as the new
                                // Installation set them.
                                if (installation.SelfConsumption > 0)
                                {
                                    installation.FullFeedIn = false;
                                    installation.SurplusFeedIn = false;
                                }
                                // Skip moves past the whole Anlage element, including any
                                // children, to the next sibling.
                                reader.Skip();
                            }
                            else if (reader.IsStartElement("Kunde"))
                            {
                                customer = new Address(this, isDemo);
                                // bool.Parse accepts only "true" or "false", in any case. Anything
                                // else throws and aborts the import.
                                if (bool.Parse(reader.GetAttribute("Firma")))
                                    customer.AddressType = AddressType.Company;
                                else
                                    customer.AddressType = AddressType.Person;
                                // Only Anrede 0 maps to male. Every other number maps to female.
                                if (int.Parse(reader.GetAttribute("Anrede")) == 0)
                                    customer.Sex = Sex.Male;
                                else
                                    customer.Sex = Sex.Female;
                                // Firma and Anrede are read first because the child loop below
                                // needs the reader already inside Kunde.
                                reader.ReadStartElement("Kunde");
                                while (reader.NodeType != XmlNodeType.EndElement)
                                {
                                    if (reader.IsStartElement("Name"))
                                    {
                                        customer.FirstName = reader.GetAttribute("Vorname");
                                        customer.LastName = reader.GetAttribute("Nachname");
                                        reader.Skip();
                                    }
                                    else if (reader.IsStartElement("Adresse"))
                                    {
                                        customer.Street = reader.GetAttribute("Straße");
                                        customer.ZIP = reader.GetAttribute("Postleitzahl");
                                        customer.Location = reader.GetAttribute("Ort");
                                        reader.Skip();
                                    }
                                    else if (reader.IsStartElement("Description"))
                                    {
                                        // AddressType was set from the Firma attribute of Kunde
                                        // above, so companies take their name from Firma here and
                                        // persons take it from Bezeichnung.
                                        if (customer.AddressType == AddressType.Company)
                                            customer.Company = reader.GetAttribute("Firma");
                                        else
                                            customer.Company = reader.GetAttribute("Bezeichnung");
                                        customer.Addition = reader.GetAttribute("Zusatz");
                                        reader.Skip();
                                    }
                                    else
                                    {
                                        // Unknown children are skipped so that the loop keeps
                                        // advancing.
                                        if (reader.NodeType != XmlNodeType.EndElement)
                                            reader.Skip();
                                    }
                                }
                                // The child loop stops on </Kunde>, and this Read steps past it so
                                // the Rechnung loop continues with the next sibling.
                                reader.Read();
                            }
                            else if (reader.IsStartElement("Investition"))
                            {
                                // Investition creates no Installation of its own. Its values go
                                // into the installation field, which normally holds the
                                // Installation built from an earlier Anlage.
                                reader.ReadStartElement("Investition");
                                while (reader.NodeType != XmlNodeType.EndElement)
                                {
                                    if (reader.IsStartElement("Kosten"))
                                    {
                                        installation.InvestmentCosts.ModulePrice = decimal.Parse(reader.GetAttribute("Module"));
                                        installation.InvestmentCosts.InverterPrice = decimal.Parse(reader.GetAttribute("Wechselrichter"));
                                        installation.InvestmentCosts.UnmountPrice = decimal.Parse(reader.GetAttribute("Montage"));
                                        installation.InvestmentCosts.ProcessPrice = decimal.Parse(reader.GetAttribute("Installationskosten"));
                                        installation.InvestmentCosts.LayingPrice = decimal.Parse(reader.GetAttribute("Verlegung"));
                                        installation.InvestmentCosts.OtherPrice = decimal.Parse(reader.GetAttribute("Sonstiges"));
                                        reader.Skip();
                                    }
                                    else if (reader.IsStartElement("Gesamt"))
                                    {
                                        // A nonzero Preis wins. Only when Preis is 0 and Power is
                                        // positive is the total derived from the price per kWp,
                                        // for example 1500 × 5 kWp = 7500.
                                        installation.InvestmentCosts.TotalPrice = decimal.Parse(reader.GetAttribute("Preis"));
                                        // Preis pro kWp
                                        if (installation.Power > 0 && installation.InvestmentCosts.TotalPrice == 0)
                                        {
                                            installation.InvestmentCosts.TotalPrice = decimal.Parse(reader.GetAttribute("Preisproleistung")) * installation.Power;
                                        }
                                        // A positive total switches to total mode and zeroes the
                                        // six detailed prices. If Gesamt comes after Kosten, it
                                        // wipes those prices. If it comes before, Kosten fills
                                        // them in again while the type stays Total.
                                        if (installation.InvestmentCosts.TotalPrice > 0)
                                        {
                                            installation.InvestmentCosts.InvestmentCostType = InvestmentCostType.Total;
                                            installation.InvestmentCosts.ModulePrice = 0;
                                            installation.InvestmentCosts.InverterPrice = 0;
                                            installation.InvestmentCosts.UnmountPrice = 0;
                                            installation.InvestmentCosts.ProcessPrice = 0;
                                            installation.InvestmentCosts.LayingPrice = 0;
                                            installation.InvestmentCosts.OtherPrice = 0;
                                        }
                                        else
                                        {
                                            // With no total and no derivable price, the detailed
                                            // prices from Kosten remain the basis.
                                            installation.InvestmentCosts.InvestmentCostType = InvestmentCostType.Detailed;
                                        }
                                        reader.Skip();
                                    }
                                    // Kosten für den Wechselrichtertausch
                                    else if (reader.IsStartElement("Wechselrichtertausch"))
                                    {
                                        installation.InvestmentCosts.InvertersPercentage = decimal.Parse(reader.GetAttribute("ChangerCharge"));
                                        installation.InvestmentCosts.InvertersYear = int.Parse(reader.GetAttribute("ChangerInterval"));
                                        // Intervals outside 1..10 years disable the periodic
                                        // inverter replacement by zeroing both interval and
                                        // percentage. For example, ChangerInterval 12 gives 0 and
                                        // 0.
                                        if (installation.InvestmentCosts.InvertersYear < 1 || installation.InvestmentCosts.InvertersYear > 10)
                                        {
                                            installation.InvestmentCosts.InvertersYear = 0;
                                            installation.InvestmentCosts.InvertersPercentage = 0;
                                        }
                                        // The fixed Preis is used only when no periodic
                                        // replacement is configured. Interval 12 with any charge
                                        // stores Preis. Interval 5 with charge 20 stores 0, and so
                                        // does interval 5 with charge 0, because the year is still
                                        // positive.
                                        if (installation.InvestmentCosts.InvertersYear <= 0 && installation.InvestmentCosts.InvertersPercentage == 0)
                                            installation.InvestmentCosts.InvertersCosts = decimal.Parse(reader.GetAttribute("Preis"));
                                        else
                                            installation.InvestmentCosts.InvertersCosts = 0;
                                        reader.Skip();
                                    }
                                    else
                                    {
                                        // The loop can only end on an end tag, so every other
                                        // unknown node must be consumed here or the loop would
                                        // never advance.
                                        if (reader.NodeType != XmlNodeType.EndElement)
                                            reader.Skip();
                                    }
                                }
                                // Steps past </Investition>. IsStartElement then moves to content,
                                // so Betriebskosten is found only as the immediate next element.
                                reader.Read();
                                if (reader.IsStartElement("Betriebskosten"))
                                {
                                    // Price increase and inflation are attributes of
                                    // Betriebskosten itself, so they must be read before
                                    // ReadStartElement moves inside it.
                                    installation.RunningCosts.PriceIncrease = decimal.Parse(reader.GetAttribute("Preissteigerung"));
                                    installation.RunningCosts.Inflation = decimal.Parse(reader.GetAttribute("Inflation"));
                                    reader.ReadStartElement("Betriebskosten");
                                    while (reader.NodeType != XmlNodeType.EndElement)
                                    {
                                        if (reader.IsStartElement("Kosten"))
                                        {
                                            installation.RunningCosts.Covering = decimal.Parse(reader.GetAttribute("Versicherung"));
                                            installation.RunningCosts.PartCoveringCost = decimal.Parse(reader.GetAttribute("Teilwartung"));
                                            installation.RunningCosts.TotalCoveringCost = decimal.Parse(reader.GetAttribute("Gesamtwartung"));
                                            // The detailed running costs come from these seven
                                            // attributes. A missing one makes decimal.Parse throw
                                            // and aborts the import.
                                            installation.RunningCosts.CoveringCost = decimal.Parse(reader.GetAttribute("Vsicherung"));
                                            installation.RunningCosts.MarketValue = decimal.Parse(reader.GetAttribute("Stundenpreis"));
                                            installation.RunningCosts.AdditionalCosts = decimal.Parse(reader.GetAttribute("AdditionalCosts"));
                                            installation.RunningCosts.AdditionalSurfaces = decimal.Parse(reader.GetAttribute("AdditionalSpaces"));
                                            reader.Skip();
                                        }
                                        else if (reader.IsStartElement("Kostenart"))
                                        {
                                            // In percentage mode the seven detailed running costs
                                            // are zeroed. If Kostenart comes before Kosten, Kosten
                                            // fills them in again while the type stays Percentage.
                                            if (bool.Parse(reader.GetAttribute("Prozentual")))
                                            {
                                                installation.RunningCosts.Covering = 0;
                                                installation.RunningCosts.PartCoveringCost = 0;
                                                installation.RunningCosts.TotalCoveringCost = 0;
                                                installation.RunningCosts.CoveringCost = 0;
                                                installation.RunningCosts.MarketValue = 0;
                                                installation.RunningCosts.AdditionalCosts = 0;
                                                installation.RunningCosts.AdditionalSurfaces = 0;
                                                installation.RunningCosts.RunningCostsType = RunningCostsType.Percentage;
                                                installation.RunningCosts.Percentage = decimal.Parse(reader.GetAttribute("Prozentsatz"));
                                                // Only an upper cap of 100 is applied. Negative
                                                // percentages are kept as read.
                                                if (installation.RunningCosts.Percentage > 100)
                                                    installation.RunningCosts.Percentage = 100;
                                            }
                                            else
                                            {
                                                // In detailed mode the values already read from
                                                // Kosten stay unchanged.
                                                installation.RunningCosts.RunningCostsType = RunningCostsType.Detailed;
                                            }
                                            reader.Skip();
                                        }
                                        else
                                        {
                                            // As in the other child loops, unknown nodes are
                                            // skipped so that the loop keeps advancing.
                                            if (reader.NodeType != XmlNodeType.EndElement)
                                                reader.Skip();
                                        }
                                    }
                                    // Steps past the closing Betriebskosten tag.
                                    reader.Read();
                                }
                                else
                                {
                                    // If no Betriebskosten follows, the current node is left
                                    // for the Rechnung loop to handle.
                                    reader.MoveToContent();
                                }
                            }
                            else if (reader.NodeType != XmlNodeType.EndElement)
                            {
                                // Unknown children of Rechnung are skipped whole, together with
                                // their subtrees.
                                reader.Skip();
                            }
                        }
                    }
                    // After a Rechnung this steps past </Rechnung>. For any other node it advances
                    // a single node, entering elements instead of skipping them.
                    reader.Read();
                }
                // Reaching this point means every parse succeeded, so the project is flagged as
                // newly imported.
                reader.Close();
                isNew = true;
            }
            catch (Exception ex)
            {
                // The reader is closed here too, so the file is released even when parsing stops
                // partway. Fields assigned before the failure keep their new values.
                reader.Close();
                isNew = false;
                string text = Strings.GetStringValue("Globals_Error");
                string str = Strings.GetStringValue("Globals_Error");
                // The error text shows the exception message and stack trace. The exception is not
                // rethrown, so the failure shows up only through isNew being false.
                MessageBox.Show(str + ": " + ex.Message + ": " + ex.StackTrace, text, MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
    }
}
