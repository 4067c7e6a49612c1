/*
 * Holds a document's tax settings and saves them to and loads them from XML. These cover VAT,
 * income tax with a per-key breakdown, two business tax values, an allowance, the depreciation
 * type and duration, and special depreciation with its five-part split. Each property setter sets
 * the modified flag and then calls the inherited DataChanged. Write emits the elements in a fixed
 * order and clears the flag. Read dispatches on element names until it meets an end element, then
 * clears the flag as well.
 */
using System;
using System.Xml;
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	public partial class Tax : DocData
	{
		public Tax(DocData parent)
			: base(parent)
		{
			// Defaults for a new instance are linear depreciation over 20, a five-slot division
			// with every slot zero, an empty breakdown table and a Person customer; isModified
			// stays false.
			depreciationType = DepreciationType.Linear;
			depreciationDuration = 20;
			specDeprDivision = new decimal[5];
			incomeTaxDetail = new Hashtable();
			customerType = CustomerType.Person;
		}


		/// <summary>
		/// Only the property setters set this to true, and Write and Read clear it.
		/// SetSpecDeprDivision does not set it, and neither does editing the table returned by
		/// IncomeTaxDetail.
		/// </summary>
		bool isModified;
		bool hasVAT;
		decimal vat;
		bool hasTax;
		DepreciationType depreciationType;
		decimal depreciation;
		int depreciationDuration;
		bool specialDepreciation;
		decimal specDeprPer;
		decimal[] specDeprDivision;
		decimal incomeTax;
		Hashtable incomeTaxDetail;
		CustomerType customerType;
		decimal businessTax;
		decimal businessTax2;
		decimal taxAllowance;

		public override bool IsModified
		{
			get
			{
				return isModified;
			}
		}

		public bool HasTax
		{
			get
			{
				return hasTax;
			}
			set
			{
				isModified = true;
				hasTax = value;
				DataChanged();
			}
		}

		public bool HasVAT
		{
			get
			{
				return hasVAT;
			}
			set
			{
				isModified = true;
				hasVAT = value;
				DataChanged();
			}
		}

		public decimal IncomeTax
		{
			get
			{
				return incomeTax;
			}
			set
			{
				isModified = true;
				incomeTax = value;
				DataChanged();
			}
		}

		/// <summary>
		/// Write casts every value to decimal and writes each key as text. Read parses the keys
		/// back as Int32, so entries only round-trip with integer keys and decimal values.
		/// </summary>
		public Hashtable IncomeTaxDetail
		{
			get
			{
				return incomeTaxDetail;
			}
			set
			{
				isModified = true;
				incomeTaxDetail = value;
				DataChanged();
			}
		}

		public CustomerType CustomerType
		{
			get
			{
				return customerType;
			}
			set
			{
				isModified = true;
				customerType = value;
				DataChanged();
			}
		}

		public decimal BusinessTax
		{
			get
			{
				return businessTax;
			}
			set
			{
				isModified = true;
				businessTax = value;
				DataChanged();
			}
		}

		public decimal BusinessTax2
		{
			get
			{
				return businessTax2;
			}
			set
			{
				isModified = true;
				businessTax2 = value;
				DataChanged();
			}
		}

		public decimal TaxAllowance
		{
			get
			{
				return taxAllowance;
			}
			set
			{
				isModified = true;
				taxAllowance = value;
				DataChanged();
			}
		}


		public decimal VAT
		{
			get
			{
				return vat;
			}
			set
			{
				isModified = true;
				vat = value;
				DataChanged();
			}
		}

		public DepreciationType DepreciationType
		{
			get
			{
				return depreciationType;
			}
			set
			{
				isModified = true;
				depreciationType = value;
				DataChanged();
			}
		}

		public decimal Depreciation
		{
			get
			{
				return depreciation;
			}
			set
			{
				isModified = true;
				depreciation = value;
				DataChanged();
			}
		}

		public int DepreciationDuration
		{
			get
			{
				return depreciationDuration;
			}
			set
			{
				isModified = true;
				depreciationDuration = value;
				DataChanged();
			}
		}

		public bool SpecialDepreciation
		{
			get
			{
				return specialDepreciation;
			}
			set
			{
				isModified = true;
				specialDepreciation = value;
				DataChanged();
			}
		}


		public decimal SpecDeprPer
		{
			get
			{
				return specDeprPer;
			}
			set
			{
				isModified = true;
				specDeprPer = value;
				DataChanged();
			}
		}

		/// <summary>
		/// Always 5, because the array is created in the constructor and never replaced; Read fills
		/// exactly this many slots.
		/// </summary>
		public int SpecDeprDivisionCount
		{
			get
			{
				return specDeprDivision.Length;
			}
		}

		public decimal GetSpecDeprDivision(int num)
		{
			// An index outside the range gives 0 rather than throwing; for example, num = 5 or num
			// = -1 returns 0.
			if (num>=0 && num<specDeprDivision.Length)
				return specDeprDivision[num];
			else
				return 0;
		}

		public void SetSpecDeprDivision(int num, decimal v)
		{
			// An index outside the range is ignored without error, and this call neither sets the
			// modified flag nor calls DataChanged.
			if (num>=0 && num<specDeprDivision.Length)
				specDeprDivision[num] = v;
		}

		public override void Write(XmlWriter p_Writer)
		{
			// Numbers and booleans go through XmlConvert, so the text does not depend on the
			// current culture and matches what Read parses.
			p_Writer.WriteStartElement(Constants.tag_hasVAT);
				p_Writer.WriteString(XmlConvert.ToString(hasVAT));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_vat);
				p_Writer.WriteString(XmlConvert.ToString(vat));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_hasTax);
				p_Writer.WriteString(XmlConvert.ToString(hasTax));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_depreciationType);
				// Enums are written by name, and Read parses them back ignoring case.
				p_Writer.WriteString(depreciationType.ToString());
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_depreciation);
				p_Writer.WriteString(XmlConvert.ToString(depreciation));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_depreciationDuration);
				p_Writer.WriteString(XmlConvert.ToString(depreciationDuration));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_specialTax);
				p_Writer.WriteString(XmlConvert.ToString(specialDepreciation));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_specDepr);
				p_Writer.WriteString(XmlConvert.ToString(specDeprPer));
			p_Writer.WriteEndElement();

			// A wrapper element holds one div child per slot, in index order.
			p_Writer.WriteStartElement(Constants.tag_specDeprDiv);
			for (int i=0; i<specDeprDivision.Length; i++)
			{
				p_Writer.WriteStartElement(Constants.tag_div);
					p_Writer.WriteString(XmlConvert.ToString(specDeprDivision[i]));
				p_Writer.WriteEndElement();
			}
			p_Writer.WriteEndElement();

			// Read consumes the customer type right after the division block, so this element must
			// stay directly behind it.
			p_Writer.WriteStartElement(Constants.tag_customerType);
				p_Writer.WriteString(customerType.ToString());
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_incomeTax);
				p_Writer.WriteString(XmlConvert.ToString(incomeTax));
			p_Writer.WriteEndElement();

			// Each entry becomes its own element with no wrapper, in the Hashtable's enumeration
			// order, which is not guaranteed to be stable.
			foreach (DictionaryEntry e in incomeTaxDetail)
			{
				p_Writer.WriteStartElement(Constants.tag_incomeTaxDetail);
					p_Writer.WriteAttributeString("key",e.Key.ToString());
					p_Writer.WriteString(XmlConvert.ToString((decimal)e.Value));
				p_Writer.WriteEndElement();
			}

			p_Writer.WriteStartElement(Constants.tag_businessTax);
				p_Writer.WriteString(XmlConvert.ToString(businessTax));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_businessTax2);
				p_Writer.WriteString(XmlConvert.ToString(businessTax2));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement(Constants.tag_taxAllowance);
			p_Writer.WriteString(XmlConvert.ToString(taxAllowance));
			p_Writer.WriteEndElement();

			// After saving, the object counts as unmodified.
			isModified = false;
		}


		/// <summary>
		/// Expects the reader to be on the first child element. It stops at the parent's end
		/// element without consuming it, so the caller reads past that end tag.
		/// </summary>
		public override void Read(XmlReader reader)
		{
			// Cleared first so that loading again does not add to old entries; Hashtable.Add would
			// throw on a key already present.
			incomeTaxDetail.Clear();

			// Each branch consumes a whole element, which moves the reader on until the closing
			// tag of the parent.
			while (reader.NodeType != XmlNodeType.EndElement)
			{
				if (reader.IsStartElement(Constants.tag_hasTax))
					hasTax = XmlConvert.ToBoolean(reader.ReadElementString(Constants.tag_hasTax));
				else if (reader.IsStartElement(Constants.tag_hasVAT))
					hasVAT = XmlConvert.ToBoolean(reader.ReadElementString(Constants.tag_hasVAT));
				else if (reader.IsStartElement(Constants.tag_vat))
					vat = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_vat));
				else if (reader.IsStartElement(Constants.tag_depreciationType))
					depreciationType = (DepreciationType) Enum.Parse(typeof(DepreciationType),
						reader.ReadElementString(Constants.tag_depreciationType),true);
				else if (reader.IsStartElement(Constants.tag_depreciation))
					depreciation = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_depreciation));
				else if (reader.IsStartElement(Constants.tag_depreciationDuration))
					depreciationDuration = XmlConvert.ToInt32(reader.ReadElementString(Constants.tag_depreciationDuration));
				else if (reader.IsStartElement(Constants.tag_specialTax))
					specialDepreciation = XmlConvert.ToBoolean(reader.ReadElementString(Constants.tag_specialTax));
				else if (reader.IsStartElement(Constants.tag_specDepr))
					specDeprPer = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_specDepr));
				else if (reader.IsStartElement(Constants.tag_specDeprDiv))
				{
					// The block must hold exactly five div elements. With fewer, ReadElementString
					// meets the wrong node and throws; with more, ReadEndElement throws.
					reader.ReadStartElement(Constants.tag_specDeprDiv);
					for (int i=0; i<specDeprDivision.Length; i++)
						specDeprDivision[i] = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_div));
					reader.ReadEndElement();
					// Inside this branch the customer type element is required right after the
					// block, and it is not matched anywhere else in the loop.
					customerType = (CustomerType) Enum.Parse(typeof(CustomerType),
						reader.ReadElementString(Constants.tag_customerType),true);
				}
				else if (reader.IsStartElement(Constants.tag_incomeTax))
					incomeTax = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_incomeTax));
				else if (reader.IsStartElement(Constants.tag_incomeTaxDetail))
				{
					// The key attribute must be an integer. If it is missing, GetAttribute returns
					// null and XmlConvert.ToInt32 throws.
					int k = XmlConvert.ToInt32(reader.GetAttribute("key"));
					decimal v = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_incomeTaxDetail));
					// A key that appears twice in the XML makes Add throw.
					incomeTaxDetail.Add(k,v);
				}
				else if (reader.IsStartElement(Constants.tag_businessTax))
					businessTax = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_businessTax));
				else if (reader.IsStartElement(Constants.tag_businessTax2))
					businessTax2 = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_businessTax2));
				else if (reader.IsStartElement(Constants.tag_taxAllowance))
					taxAllowance = XmlConvert.ToDecimal(reader.ReadElementString(Constants.tag_taxAllowance));
				else
					throw new XmlException(String.Format(StringTable.GetString("4436"),reader.Name));
			}

			// The loaded state matches the file, so the object counts as unmodified.
			isModified = false;
		}
	}
}
