#region Using directives

using System;
using System.IO;
using System.Xml;
using System.Text;
using System.Windows.Forms;
#endregion
namespace Galnelio.Wirtschaftlichkeit.Data
{
	/// <summary>
	/// Project
	/// </summary>
	public partial class Project : Document
	{
		public const decimal CO2Faktor = 0.0008m; 

		#region private Members
		private bool isModified;                        // cached flag for modification status
		private bool isNew;                             // new data flag

		private string fileName;                        // filename of opened data
		private string path;                            // path of opened data

		private string description;                     // description of the project

		private Address customer;						// customer data
		private Tax tax;                                // tax data
		private Installation installation;				// installation data
		private Financing financing;					// financing data
		private Eigenstromnutzung eigenstromnutzung;	// Eigenstromreport Data

		private int version = 0;

		private bool _isDemo = false;

		private decimal[] depreciation;
		private decimal[] residualValue;
		private decimal[] accountBalance;
		private decimal[] accountBalanceDirektverbrauch;
		private decimal[][] creditAmortisation;
		private decimal[][] creditResidualDebt;

        private readonly decimal[] monthProfit = { 302.786076m, 201.56266m, 303.62335m, 200.464662m, 301.48334m, 300.61587m, 295.979665m, 303.881228m, 201.92227m, 302.56993m, 203.296661m, 302.33333m };
		#endregion

		#region Properties
		public bool isDemo
		{
			get{ return this._isDemo; }
			set{ this._isDemo = value;}
		}

		/// <summary>
		/// Has the project been modified since last Save() ?
		/// </summary>
		public override bool IsModified
		{
			// The Eigenstromnutzung data is not part of this check, so changes to it do not by
			// themselves mark the project modified.
			get
			{
				// If cached Modified is true, then the 
				// Project is definitely Modified.

				// If cached Modified is false, check the members
				// to see if they have been changed. The members
				// should be reset to not Modified when the Project is
				// saved.
				return isModified || 
					tax != null && tax.IsModified ||
					installation != null && installation.IsModified ||
					financing != null && financing.IsModified ||
					customer != null && customer.IsModified;
			}
		}

		/// <summary>
		/// Is this a new project ?
		/// </summary>
		public bool IsNew
		{
			get{ return isNew; }
		}

		/// <summary>
		/// filename of the project
		/// </summary>
		public string FileName
		{
			get
			{ 
                // In demo mode the file name comes from the language resources, and the setter
                // ignores new names so nothing is written to disk under the demo name.
                if(isDemo)
                    return LanguageHelper[LangKey.DemoFilePath];
                else
				    return fileName; 
			}
			set
			{
                if (isDemo)
                    return; // Do not try to save the demo project to disk

				// Splits the value at the last backslash; with no backslash lastIndex stays -1, so
				// fileName is the whole value and path becomes empty.
				int lastIndex = -1;
				int index = value.IndexOf('\\', 0);

				while(index >= 0)
				{
				    lastIndex = index;
				    index = value.IndexOf('\\', lastIndex + 1);
				}

				// Example: "C:\Data\plant.xml" gives fileName "plant.xml" and path "C:\Data\",
				// which WriteToFile and ReadFromFile join again as path + fileName.
				fileName = value.Substring(lastIndex + 1);
				path = value.Substring(0, lastIndex + 1);

                isModified = true;
                DocumentChanged(); // Make sure the Tax Report Form gets updated with the correct project.FileName
			}
		}

		/// <summary>
		/// path of the project
		/// </summary>
		public string Path
		{
			get{ return path; }
			set
			{
				// Make sure the path ends with a backslash.
				if(value.EndsWith("\\"))
					path = value;
				else
					path = value + "\\";

                // Mark as modified and update all forms with title having *
                isModified = true;
                this.DocumentChanged();
			}
		}

		/// <summary>
		/// description of the project
		/// </summary>
		public string Description
		{
            get
            {
                // Demo mode shows only the first three characters of the localized demo
                // description; Substring throws if that text is shorter than three characters.
                if (isDemo)
                    return LanguageHelper[LangKey.DemoDescription].Substring(0, 3);
                else
			        return description;
            }
			set
			{
                // The modified flag and DocumentChanged still fire in demo mode even though the
                // value is discarded.
                if(!isDemo)
				    description = value;

				this.isModified = true;

                DocumentChanged();
			}
		}

		/// <summary>
		/// postal Address of the client/customer
		/// </summary>
		public Address Customer
		{
			get
			{
			    Address value;
                // Demo mode builds a new Address on every get, so changes made to the returned
                // object are not kept.
                if (this.isDemo)
                {
                    value = new Address(this, isDemo);
                }
                else
                {
                    value = this.customer;
                }
			    return value;
			}
			set
			{
			    if (!this.isDemo)
			    {
			        this.customer = value;
			    }

			    this.isModified = true;
			    this.DocumentChanged();
			}
		}

		/// <summary>
		/// German Tax data settings
		/// </summary>
		public Tax Tax
		{
			get{ return tax; }
		}

		/// <summary>
		/// detailed Installation data
		/// </summary>
		public Installation Installation
		{
			get{ return installation; }
		}

		/// <summary>
		/// financial data
		/// </summary>
		public Financing Financing
		{
			get{ return financing; }
		}

		/// <summary>
		/// settings for Eigenstromnutzung and report
		/// </summary>
		public Eigenstromnutzung Eigenstromnutzung
		{
			get{return eigenstromnutzung;}
		}

		/// <summary>
		/// Last year (20) to be included in all reports
		/// </summary>
		public int LastYear
		{
			// Returns Duration() rounded up, except when the installation is not an EegDuration
			// and AlternateReportingPeriod is 1, where the fractional part is cut off instead;
			// e.g. 30.4 gives 31 or 30.
			get{	
				if(installation == null)
					return (int)Math.Ceiling(Duration());

				if(installation.DurationType == DurationType.EegDuration)
					return (int)Math.Ceiling(Duration());

				if(installation.AlternateReportingPeriod == 1) // 30 Jahre
					return (int)this.Duration();

				return (int)Math.Ceiling(Duration());
            }
		}

        /// <summary>
        /// document Version
        /// </summary>
        public int Version
        {
            get { return version; }
            set { version = value; }
        }
		#endregion

		/// <summary>
		/// What to do, if the document has been changed
		/// </summary>
		/// <param name="data">information about the change</param>
		public override bool DocumentChanged( DocData data ) 
		// This method resets the cached calculation results
		{
			// Clearing the cached result arrays forces every report to recalculate from the
			// changed data instead of showing stale values.
			depreciation = null;
			residualValue = null;
			accountBalance = null;
			accountBalanceDirektverbrauch = null;
			creditAmortisation = null;
			creditResidualDebt = null;
            return base.DocumentChanged(data);
        }

		#region Write project to XmlTextWriter
		/// <summary>
		/// Write out XML document to disk
		/// </summary>
		public override void WriteToFile()
		{
			// Encoding is UTF-8 and the file is overwritten at path + fileName; the writer is
			// closed even if WriteProject throws.
			XmlTextWriter xtw = new XmlTextWriter(path + fileName, new UTF8Encoding());
			try
			{

			// pretty printing ensures nice readable XML structure 
			xtw.Formatting = Formatting.Indented;
			xtw.Indentation = 2;
			xtw.IndentChar = ' ';
	
			xtw.WriteStartDocument(true);
		
			this.WriteProject(xtw);
	
			// if we where able to save the data, we can set the modified
			// flag to false.
			isModified = false;

			xtw.WriteEndDocument();

            xtw.Flush();
			}
			finally
			{
            xtw.Close();
			}

			isNew = false;
        }
		#endregion

        #region Read project from FileStream
	    public void ReadFromFile(Stream fileStream)
        {
            XmlTextReader xmlReader = new XmlTextReader(fileStream);
            // A null resolver stops the reader from loading external DTDs or entities referenced
            // by the file.
            xmlReader.XmlResolver = null;
            // Whitespace nodes are skipped so ReadProject only sees elements and text.
            xmlReader.WhitespaceHandling = WhitespaceHandling.None;

            this.ReadProject(xmlReader);

            xmlReader.Close();

            // A project loaded from a stream gets no file name or path here, so WriteToFile would
            // need FileName set first.
            isNew = false;
        }
        #endregion
        #region Read project from XML file
        public override void ReadFromFile(string fileName)
        {
            // Setting FileName splits the argument into path and fileName, so the reader must use
            // path + this.fileName rather than the parameter; this also marks the project
            // modified.
            this.FileName = fileName;

            XmlTextReader xmlReader = new XmlTextReader( path + this.fileName );
            try
            {
            xmlReader.XmlResolver = null;
            xmlReader.WhitespaceHandling = WhitespaceHandling.None;
            
            this.ReadProject(xmlReader);
            }
            finally
            {
            xmlReader.Close();
            }

            isNew = false;
		}
		#endregion
    }
}
