/*
 * Holds the running-cost settings of a document: a cost type, one percentage, itemized amounts, a
 * repair reserve, and three year-keyed tables. Every property setter stores its value, marks the
 * object modified and calls DataChanged. Write saves the values to XML: the cost type decides
 * whether only the percentage or the itemized amounts and yearly totals are written. Read loads
 * the same elements back in any order. TotalDurchschnitt averages the yearly totals table.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Xml;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	/// <summary>
	/// Laufende Kosten
	/// enthält Prozentwerte für laufende Kosten
	/// </summary>
	public partial class RunningCosts :DocData
	{
		/// <summary>
		/// Creates all three tables empty, so the setters' Clear calls and the enumerations in
		/// Write never meet a null table.
		/// </summary>
		public RunningCosts(DocData parent)
			: base(parent)
		{
			type = RunningCostsType.Percentage;
			annualIncreaseDetail = new Hashtable();
			totalCostsDetail = new Hashtable();
			repairReserveDetail = new Hashtable();
		}


		#region Field
		/// <summary>
		/// Set by every property setter and reset to false by both Write and Read; it is the only
		/// value IsModified reports.
		/// </summary>
		private bool isModified;
		private decimal annualIncrease;
		private Hashtable annualIncreaseDetail;	// Hashtable(Jahr, Betrag für Jahr)Betrag in €
		private RunningCostsType type;
		private decimal percentage;					// %
		private decimal repair;						// %
		private decimal service;					// €
		private decimal counter;					// €
		private decimal insurance;					// €
		private decimal rent;						// €
		private decimal administration;				// €
		private decimal misc;						// %
		private decimal repairReserve;				// %
		private Hashtable totalCostsDetail;			// Hashtable(Jahr, Betrag für Jahr)
		private Hashtable repairReserveDetail;		// Hashtable(Jahr, Betrag in €)
		#endregion

		public override bool IsModified { get { return isModified; } }

		/// <summary>
		/// Each scalar setter below follows the same steps: store the value, set isModified, then
		/// call DataChanged. A change made this way is always flagged, even when the new value
		/// equals the old one.
		/// </summary>
		public decimal AnnualIncrease
		{
			get { return annualIncrease; }
			set 
			{ 
				this.annualIncrease = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		/// <summary>
		/// A null value clears the current table instead of storing null, so the field stays
		/// non-null. A non-null value replaces the reference, and the caller's table is then
		/// shared. Entries added through the getter do not set isModified.
		/// </summary>
		public Hashtable AnnualIncreaseDetail
		{
			get { return annualIncreaseDetail; }
			set 
			{ 
				if( value != null )
				{
					this.annualIncreaseDetail = value;
				}
				else
				{
					this.annualIncreaseDetail.Clear();
				}
				this.isModified = true;
				this.DataChanged();
			}
		}
		/// <summary>
		/// The type is written as its enum name. Write uses it to choose which group of amounts it
		/// saves.
		/// </summary>
		public RunningCostsType Type
		{
			get { return type; }
			set 
			{ 
				this.type = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Percentage
		{
			get { return percentage; }
			set 
			{ 
				this.percentage = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Repair
		{
			get { return repair; }
			set 
			{ 
				this.repair = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Service
		{
			get { return service; }
			set 
			{ 
				this.service = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Counter
		{
			get { return counter; }
			set 
			{ 
				this.counter = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Insurance
		{
			get { return insurance; }
			set 
			{ 
				this.insurance = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Rent
		{
			get { return rent; }
			set 
			{ 
				this.rent = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Administration
		{
			get { return administration; }
			set 
			{ 
				this.administration = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal Misc
		{
			get { return misc; }
			set 
			{ 
				this.misc = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		public decimal RepairReserve
		{
			get { return repairReserve; }
			set 
			{ 
				this.repairReserve = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		/// <summary>
		/// Read and Write treat each entry as an int year key with a boxed decimal value. A value
		/// of any other type fails the cast in TotalDurchschnitt and Write.
		/// </summary>
		public Hashtable TotalCostsDetail
		{
			get { return totalCostsDetail; }
			set 
			{ 
				if( value != null )
				{
					this.totalCostsDetail = value;
				}
				else
				{
					this.totalCostsDetail.Clear();
				}
				this.isModified = true;
				this.DataChanged();
			}
		}
		public Hashtable RepairReserveDetail
		{
			get { return repairReserveDetail; }
			set 
			{ 
				if( value != null )
				{
					this.repairReserveDetail = value;
				}
				else
				{
					this.repairReserveDetail.Clear();
				}
				this.isModified = true;
				this.DataChanged();
			}
		}

		/// <summary>
		/// permanente Kosten
		/// Berechnet den Durchschnitt über der Liste der TotalCosts.
		/// </summary>
		public decimal TotalDurchschnitt()
		{
			// The result is the plain mean of the table's values, and the year keys play no part.
			// For example, {2001: 100, 2002: 200, 2003: 300} gives 600 / 3 = 200. An empty table
			// returns 0 and never divides by zero.
			decimal retval = 0;
			if( TotalCostsDetail != null )
			{
				if( TotalCostsDetail.Count > 0 )
				{
					IDictionaryEnumerator enumerator = (IDictionaryEnumerator)TotalCostsDetail.GetEnumerator();
					while( enumerator.MoveNext() == true)
					{
						// The cast throws InvalidCastException if a value is not a boxed decimal.
						retval += (decimal)enumerator.Value;
					}
					retval = retval / (decimal)TotalCostsDetail.Count;

				}
			}
			return retval;
		}
		#region XmlIO

		/// <summary>
		/// Writes child elements only. The enclosing element is left to the caller. Decimals pass
		/// through XmlConvert, so the text does not depend on the current culture. The method ends
		/// by clearing isModified.
		/// </summary>
		public override void Write(XmlWriter p_Writer)
		{
			// Daten abspeichern.

			// Wert abspeichern.
			p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_ANNUALINCREASE);
			p_Writer.WriteString (XmlConvert.ToString(this.annualIncrease));
			p_Writer.WriteEndElement();

			// Wert - Detail - abspeichern.
			IDictionaryEnumerator enumerator = (IDictionaryEnumerator)this.annualIncreaseDetail.GetEnumerator();
			// Hashtable order is not defined, so detail elements appear in no fixed year order.
			// Read does not depend on their order.
			while( enumerator.MoveNext() == true)
			{
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_ANNUALINCREASE_DETAIL);
				// The year is stored as an attribute and read back with XmlConvert.ToInt32, so
				// only int keys come back as the same key.
				p_Writer.WriteAttributeString(XmlDefDAO.SCHEMA_SOLAR23YEARS,enumerator.Key.ToString());
				p_Writer.WriteString(XmlConvert.ToString((decimal)enumerator.Value));
				p_Writer.WriteEndElement();
			}

			// Wert abspeichern.
			p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_RUNNINGCOSTS_TYPE);
			p_Writer.WriteString(this.type.ToString());
			p_Writer.WriteEndElement();

			// When the type is anything but the enum's default value, only the percentage is
			// saved. Otherwise the itemized amounts and the yearly totals are saved. The repair
			// reserve and its details are written in both cases.
			if( this.type != default(RunningCostsType) )
			{
				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_PERCENTAGE);
				p_Writer.WriteString (XmlConvert.ToString(this.percentage));
				p_Writer.WriteEndElement();
			}
			else
			{
				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_REPAIR);
				p_Writer.WriteString (XmlConvert.ToString(this.repair));
				p_Writer.WriteEndElement();

				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_SERVICE);
				p_Writer.WriteString (XmlConvert.ToString(this.service));
				p_Writer.WriteEndElement();

				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_COUNTER);
				p_Writer.WriteString (XmlConvert.ToString(this.counter));
				p_Writer.WriteEndElement();

				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_INSURANCE);
				p_Writer.WriteString (XmlConvert.ToString(this.insurance));
				p_Writer.WriteEndElement();

				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_RENT);
				p_Writer.WriteString (XmlConvert.ToString(this.rent));
				p_Writer.WriteEndElement();

				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_ADMINISTRATION);
				p_Writer.WriteString (XmlConvert.ToString(this.administration));
				p_Writer.WriteEndElement();

				// Wert abspeichern.
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_MISC);
				p_Writer.WriteString (XmlConvert.ToString(this.misc));
				p_Writer.WriteEndElement();

				// The yearly totals are written only in this branch. After a save with the other
				// type, Read returns an empty totals table and TotalDurchschnitt yields 0.
				enumerator = (IDictionaryEnumerator)this.totalCostsDetail.GetEnumerator();
				while( enumerator.MoveNext() == true)
				{
					p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_TOTALCOST);
					p_Writer.WriteAttributeString(XmlDefDAO.SCHEMA_SOLAR23YEARS,enumerator.Key.ToString());
					p_Writer.WriteString(XmlConvert.ToString((decimal)enumerator.Value));
					p_Writer.WriteEndElement();
				}
			}

			// Wert abspeichern.
			p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_REPAIRRESERVE);
			p_Writer.WriteString (XmlConvert.ToString(this.repairReserve));
			p_Writer.WriteEndElement();

			enumerator = (IDictionaryEnumerator)this.repairReserveDetail.GetEnumerator();
			while( enumerator.MoveNext() == true)
			{
				p_Writer.WriteStartElement(XmlDefDAO.SCHEMA_RESERVE);
				p_Writer.WriteAttributeString(XmlDefDAO.SCHEMA_SOLAR23YEARS,enumerator.Key.ToString());
				p_Writer.WriteString(XmlConvert.ToString((decimal)enumerator.Value));
				p_Writer.WriteEndElement();
			}

			// dieser Datenbereich wird nicht mehr modifiziert.
			isModified = false;
		}

		/// <summary>
		/// Expects the reader positioned at the first child of the enclosing element. Read consumes
		/// children until the parent's end tag and leaves that tag for the caller. Fields are
		/// assigned directly, so DataChanged is not called. Scalars missing from the XML keep their
		/// earlier values.
		/// </summary>
		public override void Read(XmlReader reader)
		{
			int yearKey;
			decimal yearData;

			// Only the tables are emptied, so detail entries from a previous load cannot merge
			// with the new ones.
			this.annualIncreaseDetail.Clear();
			this.totalCostsDetail.Clear();
			this.repairReserveDetail.Clear();

			// Each branch consumes its whole element with ReadElementString, which advances the
			// reader. A branch that did not consume its element would leave the loop stuck on the
			// same node.
			while(reader.NodeType != XmlNodeType.EndElement)
			{
				if (reader.IsStartElement(XmlDefDAO.SCHEMA_ANNUALINCREASE))
				{
					this.annualIncrease = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_ANNUALINCREASE));
				}
				else if( reader.IsStartElement(XmlDefDAO.SCHEMA_ANNUALINCREASE_DETAIL))
				{
					// If the year attribute is missing, GetAttribute returns null and
					// XmlConvert.ToInt32 throws.
					yearKey  = XmlConvert.ToInt32(reader.GetAttribute(XmlDefDAO.SCHEMA_SOLAR23YEARS));
					yearData = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_ANNUALINCREASE_DETAIL));
					// Hashtable.Add throws on a repeated year, so two detail elements with the
					// same year stop the load.
					annualIncreaseDetail.Add(yearKey,yearData);
				}
				else if (reader.IsStartElement(XmlDefDAO.SCHEMA_RUNNINGCOSTS_TYPE))
				{
					// The enum name is matched case-insensitively. An unknown name makes
					// Enum.Parse throw.
					this.type = (RunningCostsType)Enum.Parse(typeof(RunningCostsType),reader.ReadElementString(XmlDefDAO.SCHEMA_RUNNINGCOSTS_TYPE),true);
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_REPAIR))
				{
					this.repair = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_REPAIR));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_SERVICE))
				{
					this.service = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_SERVICE));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_COUNTER))
				{
					this.counter = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_COUNTER));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_INSURANCE))
				{
					this.insurance = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_INSURANCE));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_RENT))
				{
					this.rent = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_RENT));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_ADMINISTRATION))
				{
					this.administration = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_ADMINISTRATION));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_MISC))
				{
					this.misc = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_MISC));
				}
				else if( reader.IsStartElement(XmlDefDAO.SCHEMA_TOTALCOST))
				{
					yearKey  = XmlConvert.ToInt32(reader.GetAttribute(XmlDefDAO.SCHEMA_SOLAR23YEARS));
					yearData = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_TOTALCOST));
					totalCostsDetail.Add(yearKey,yearData);
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_PERCENTAGE))
				{
					this.percentage = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_PERCENTAGE));
				}
				else if(reader.IsStartElement(XmlDefDAO.SCHEMA_REPAIRRESERVE))
				{
					this.repairReserve = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_REPAIRRESERVE));
				}
				else if( reader.IsStartElement(XmlDefDAO.SCHEMA_RESERVE))
				{
					yearKey  = XmlConvert.ToInt32(reader.GetAttribute(XmlDefDAO.SCHEMA_SOLAR23YEARS));
					yearData = XmlConvert.ToDecimal(reader.ReadElementString(XmlDefDAO.SCHEMA_RESERVE));
					repairReserveDetail.Add(yearKey,yearData);
				}
				else
				{
					// Any element not named above aborts the load. The message is built from a
					// localized string table entry and the element's name.
					throw new System.Xml.XmlException(String.Format(StringTable.GetString("DataNotCorrect"), reader.Name));
				}
			}

			// The object now matches its stored form.
			isModified = false;
		}

		#endregion
	}
}
