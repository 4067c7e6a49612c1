using System;
using System.Text;
using System.Xml;
using System.Reflection;
using System.IO;
using Galnelio.Helper;
using System.Net;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	/// <summary>
	/// Stellt alle Einstellungen zusammen, die sich auf alle Projekt beziehen
	/// </summary>
	public class AppSettings : Document
	{
		/// <summary>
		/// Einstellungen mit den Vorgaben; die Nutzerdaten, Kreditkonditionen und
		/// Vergütungstabellen hängen an diesem Dokument.
		/// </summary>
		public AppSettings(bool isDemo)
		{
			_isDemo = isDemo;
			fileExt = "wirt";
			helpFile = string.Empty;
			projectDir = string.Empty;
			vat = 19;
			user = new Address(this, isDemo);
			credConManager = new CredConManager(this);
			paymentEegApplication = new PaymentEeg(this);
			paymentEegUser = new PaymentEeg(this);
		}

        /// <summary>
        /// Static because the path helpers and ReadFromFile use it without an instance. It is also
        /// the name of the embedded default resource.
        /// </summary>
        private static string fileName = "settings.xml";         // Der Dateiname, unter dem die Einstellungen gespeichert werden sollen.
        private string helpFile;                                    // Der volle Name der Hilfe-Datei
        private string projectDir;                                  // Das Projekt-Verzeichnis, in welchem die lokale Preise-Datei ist
        private string fileExt;					// Die Dateiendung für die Projekt-Datei
        private string directory;				// Verzeichnis, in welchem die Einstellungen gespeichert werden
        private string directoryHelp;				// Verzeichnis, in welchem die Hilfe-Datei unter-Verzeichnis ist.
        private string directoryUserData;			// Verzeichnis, in welchem die Nutzerdaten stehen
        private bool _isDemo = false;				// Der Zugriff erfolgte als Demo
        private WebProxy _Proxy = null;				// Proxy Einstellungen
        private bool _ProxyVerwenden = false;			// Proxy Einstellugen verwenden ja / nein
        /// <summary>
        /// Set by every changing property setter. Read leaves it alone, because it writes the
        /// fields directly.
        /// </summary>
        private bool isModified;				// Die Daten wurden geändert und sollten neu abgespeichert werden.
				
		private Address user;					// Die Kundendaten
		
		private CredConManager credConManager;			// Login-Daten für den Service
	
		private PaymentEeg paymentEegApplication;		// Vergütungstabelle zum Antrag des Projekt-Kunden
		private PaymentEeg paymentEegUser;				// Vergütungstabelle, falls für den Nutzer eine abweichende angezeigt werden soll
		
		// Alle Eingabefelder der Wirtschaftlichkeit die über mehrere Textfelder belegt werden
		private decimal vat;					// Mehrwertsteuer
		private decimal businessTax;				// Gewerbesteuer
		private decimal taxAllowance;				// Einkommensteuersatz Arbeitnehmer
		private int minDeprDuration;				// Mindestabschreibungsdauer
		private decimal specialDepr;				// Sonderabschreibung
		/// <summary>
		/// Index 0 is January. The month methods convert from 1-based months.
		/// </summary>
		private decimal[] monthProfit = new decimal[12];	// Persönlicher Ertrag pro Monat
		private decimal taxDegressive;				// Degressiver Steuersatz
		
		private bool checkVATVersion21;				// Benutze MwSt-Rechner 21
        private PaymentEegRestrictionAfter2009 paymentEegRestrictionAfter2009_2009;		// Vergütungsbeschränkung (2009)
		private PaymentEegRestrictionAfter2009 paymentEegRestrictionAfter2009_2010;		// Vergütungsbeschränkung (2010)
		private PaymentEegRestrictionAfter2009 paymentEegRestrictionAfter2009_2011;		// Vergütungsbeschränkung (2011)
       
        /// <summary>
        /// Gibt an, wenn die geladenen Daten aus einer Demoversion kommen
        /// </summary>
        public bool isDemo { [MethodImpl(MethodImplOptions.NoInlining)]get { return _isDemo; } [MethodImpl(MethodImplOptions.NoInlining)]set { _isDemo = value; } }
        /// <summary>
        /// Liefert den Wert für den zu verwendenden Proxy
        /// </summary>
        public WebProxy Proxy { [MethodImpl(MethodImplOptions.NoInlining)]get { return _Proxy; } [MethodImpl(MethodImplOptions.NoInlining)]set { _Proxy = value; } }
        /// <summary>
        /// Liefert ein Flag, welches angibt, ob ein Proxy verwendet wird
        /// </summary>
        public bool ProxyVerwenden { [MethodImpl(MethodImplOptions.NoInlining)]get { return _ProxyVerwenden; } [MethodImpl(MethodImplOptions.NoInlining)]set { _ProxyVerwenden = value; } }

		/// <summary>
		/// Gibt an, ob der MwSt-Rechner 21 verwendet wird
		/// </summary>
		public bool CheckVATVersion21 { [MethodImpl(MethodImplOptions.NoInlining)]get { return checkVATVersion21; } [MethodImpl(MethodImplOptions.NoInlining)]set { checkVATVersion21 = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Liefert die verwendete Vergütungsbeschränkung des Kunden für 2009 für den Antrag
		/// </summary>
        public PaymentEegRestrictionAfter2009 PaymentEegRestrictionAfter2009_2009 { [MethodImpl(MethodImplOptions.NoInlining)]get { return paymentEegRestrictionAfter2009_2009; } [MethodImpl(MethodImplOptions.NoInlining)]set { paymentEegRestrictionAfter2009_2009 = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Liefert die verwendete Vergütungsbeschränkung des Kunden für 2010 für den Antrag
		/// </summary>
		public PaymentEegRestrictionAfter2009 PaymentEegRestrictionAfter2009_2010 { [MethodImpl(MethodImplOptions.NoInlining)]get { return paymentEegRestrictionAfter2009_2010; } [MethodImpl(MethodImplOptions.NoInlining)]set { paymentEegRestrictionAfter2009_2010 = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Liefert die verwendete Vergütungsbeschränkung des Kunden für 2011 für den Antrag
		/// </summary>
		public PaymentEegRestrictionAfter2009 PaymentEegRestrictionAfter2009_2011 { [MethodImpl(MethodImplOptions.NoInlining)]get { return paymentEegRestrictionAfter2009_2011; } [MethodImpl(MethodImplOptions.NoInlining)]set { paymentEegRestrictionAfter2009_2011 = value; isModified = true; DataChanged(); } }

		/// <summary>
		/// Gibt den angezeigten / ggf. abweichenden Degressiven Steuersatz aus (in Promille)
		/// </summary>
        public decimal TaxDegressive { [MethodImpl(MethodImplOptions.NoInlining)]get { return taxDegressive; } [MethodImpl(MethodImplOptions.NoInlining)]set { taxDegressive = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Liefert die Vergütung, wenn der Anwender selber einspeist
		/// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]public decimal PaymentEegUserGetPayment(int jahrDerInbetriebnahme, int p_monatDerInbetriebnahme, InstallationType type, decimal size) { return PaymentEegApplication.GetPayment(jahrDerInbetriebnahme, p_monatDerInbetriebnahme, type, paymentEegRestrictionAfter2009_2009, paymentEegRestrictionAfter2009_2010, paymentEegRestrictionAfter2009_2011, size); }
        /// <summary>
        /// Liefert die Vergütung, wenn der Anwender selber einspeist
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
		public decimal PaymentEigenNutzung(int jahrDerInbetriebnahme, int monatDerInbetriebnahme, InstallationType type, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2009, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2010, PaymentEegRestrictionAfter2009 p_PaymentEegRestrictionAfter2011) {
            // A null result means no tariff year matches the start date and type. The
            // own-consumption payment is then 0.
            PaymentEegYear jahr = PaymentEegApplication.GetPayment(jahrDerInbetriebnahme, type, p_PaymentEegRestrictionAfter2009, p_PaymentEegRestrictionAfter2010, p_PaymentEegRestrictionAfter2011, monatDerInbetriebnahme);
			if (jahr == null)
				return 0;

			return jahr.PaymentEigenstromverbrauch;
		}
		/// <summary>
		/// Kundendaten
		/// </summary>
		public Address User
		{
            [MethodImpl(MethodImplOptions.NoInlining)]
            get {
                // In demo mode every read returns a fresh address filled with demo data, so
                // changes made to the returned object are not kept.
                if (isDemo)
				{
					Address tmp = new Address(this, isDemo);
					tmp.setzeDemoversionBenutzerdaten();
					return tmp;
				}
				return user;
			}
            [MethodImpl(MethodImplOptions.NoInlining)]
            set {
                // In demo mode the stored customer data is left unchanged, but the settings are
                // still marked as modified.
                if (!isDemo)
					user = value;
				isModified = true;
				DataChanged();
			}
        }
		/// <summary>
		/// Spezielle Datenfelder der Wirtschaftlichkeit
		/// </summary>
		public decimal VAT		// Mehrwertsteuer (19%)
		{
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return vat; } 
            [MethodImpl(MethodImplOptions.NoInlining)]
            set {
				vat = value;
				isModified = true;
				DataChanged();
			}
		}
		/// <summary>
		/// Spezielle Datenfelder der Wirtschaftlichkeit
		/// </summary>
		public decimal BusinessTax { [MethodImpl(MethodImplOptions.NoInlining)]get { return businessTax; } [MethodImpl(MethodImplOptions.NoInlining)]set { businessTax = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Spezielle Datenfelder der Wirtschaftlichkeit
		/// </summary>
		public decimal TaxAllowance { [MethodImpl(MethodImplOptions.NoInlining)]get { return taxAllowance; } [MethodImpl(MethodImplOptions.NoInlining)]set { taxAllowance = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Spezielle Datenfelder der Wirtschaftlichkeit
		/// </summary>
		public int MinDeprDuration { [MethodImpl(MethodImplOptions.NoInlining)]get { return minDeprDuration; } [MethodImpl(MethodImplOptions.NoInlining)]set { minDeprDuration = value; isModified = true; DataChanged(); } }
		/// <summary>
		/// Spezielle Datenfelder der Wirtschaftlichkeit
		/// </summary>
		public decimal SpecialDepr { [MethodImpl(MethodImplOptions.NoInlining)]get { return specialDepr; } [MethodImpl(MethodImplOptions.NoInlining)]set { specialDepr = value; isModified = true; DataChanged(); } }

		/// <summary>
		/// Liefert die CredentialCon-Datenverwaltung
		/// </summary>
		public CredConManager CredConManager { [MethodImpl(MethodImplOptions.NoInlining)]get { return credConManager; } }
		/// <summary>
		/// Liefert die Vergütungstabelle für den Antrag
		/// </summary>
		public PaymentEeg PaymentEegApplication { [MethodImpl(MethodImplOptions.NoInlining)]get { return paymentEegApplication; } }

		// Pfad- und Dateinamen -----------------------------------------------
		/// <summary>
		/// Gibt den vollen Pfad der Hilfe
		/// </summary>
        public string Help { [MethodImpl(MethodImplOptions.NoInlining)]get { return directoryHelp + "\\" + helpFile; } }
        /// <summary>
        /// Gibt den vollen Pfad des Projekt-Verzeichnisses aus
        /// </summary>
        public string ProjectDir { [MethodImpl(MethodImplOptions.NoInlining)]get { return directoryUserData + "\\"; } }
        /// <summary>
        /// Gibt die Standard-Dateiendung für Projekte wieder
        /// </summary>
        public string DefaultExt { [MethodImpl(MethodImplOptions.NoInlining)]get { return fileExt; } }
        /// <summary>
        /// Gibt das Projekt-Datei-Filter
        /// </summary>
        public string Filter { [MethodImpl(MethodImplOptions.NoInlining)]get {
                // Gives a filter in the format OpenFileDialog/SaveFileDialog expects,
                // description|pattern pairs. For example, with extension "abc" it gives "<text>
                // (*.abc)|*.abc|<text> (*.*)|*.*".
                string[] str = new string[8];
				str[0] = StringTable.GetString("Wirtschaftlichkeitsdateien");
				str[1] = " (*.";
				str[2] = fileExt;
				str[3] = ")|*.";
				str[4] = fileExt;
				str[5] = "|";
				str[6] = StringTable.GetString("Alle Dateien");
				str[7] = " (*.*)|*.*";
				return string.Concat(str);
			}
		}
        /// <summary>
        /// Gibt den Dateifilter für alle Dateien zurück
        /// </summary>
        public string FilterAllFiles { [MethodImpl(MethodImplOptions.NoInlining)]
            get {
			return StringTable.GetString("Alle Dateien") + " (*.*)|*.*";
			}
		}
        #region Ladefunktionen
        /// <summary>
        /// Liefert den Dateinamen der Einstellungen inkl. des vollständigen Pfades zurück
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string getPathAndFileName() { return getAndCreateUserDirectory() + Path.DirectorySeparatorChar + fileName; }
		/// <summary>
		/// Gibt den Namen des Verzeichnises aus
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string getAndCreateUserDirectory()
		{
			string personal;
			string companyDir;
			string tmp;
			
			// Settings live under LocalApplicationData\CompanyName\ProductName. The company folder
			// is created before the product folder beneath it.
			personal = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData).ToString();
			companyDir = personal + "\\" + Application.CompanyName;
			tmp = companyDir + "\\" + Application.ProductName;
			if (!Directory.Exists(companyDir))
				Directory.CreateDirectory(companyDir);
			
			if (!Directory.Exists(tmp))
				Directory.CreateDirectory(tmp);
			
			// Called on every path lookup, so the default settings file is put in place before
			// anything tries to read it.
			extractFilesToUserPath(tmp);
			
			return tmp;
		}
		/// <summary>
		/// Kopiert die Preisdatei aus den Ressourcen in den Anwendungsdaten Ordner
		/// </summary>
		/// <param name="p_path">Zielverzeichnis</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
		public static void extractFilesToUserPath(string p_path)
		{
			Assembly assembly = null;
			Stream sourceFile = null;
			FileStream destinationFile = null;
			
			try
			{
				int count;
				byte[] buf = new byte[4096];
				assembly = typeof(AppSettings).Assembly;
				// An existing settings file is never overwritten, so user changes survive. The
				// embedded default is copied only the first time.
				if (File.Exists(p_path + "\\" + fileName))
					return;
				
				// The resource is looked up by this exact manifest name in this assembly. If
				// it is missing, the stream is null, the loop throws, and the exception is
				// swallowed.
				sourceFile = assembly.GetManifestResourceStream("settings.xml");
				destinationFile = new FileStream(p_path + "\\" + fileName, FileMode.Create, FileAccess.Write);
				while ((count = sourceFile.Read(buf, 0, 4096)) != 0)
				{
                    destinationFile.Write(buf, 0, count);
				}
				destinationFile.Close();   // Close the destination file.
				sourceFile.Close();                 // Close the source file.
			}
			catch (Exception)
			{             
				if (sourceFile != null) sourceFile.Close();
				if (destinationFile != null)
				{
					destinationFile.Close();
					File.Delete(p_path + "\\" + fileName);
				}
			}
		}
		/// <summary>
		/// Gibt den Verzeichnisnamen zurück und erstellt das Verzeichnis gleich
		/// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
		private string getAndCreateHelpDirectory() { return Directory.GetCurrentDirectory(); }
		/// <summary>
		/// Holt den Pfad der Projektdateien
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string getAndCreateUserDirectoryProject()
		{
			string Personal;
			string CompanyDir;
			string tmp;
			
			// Project files go under My Documents, not the application data folder used for
			// settings, in CompanyName\ProductName\projectDir.
			Personal = Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToString();
			CompanyDir = Personal + "\\" + Application.CompanyName;
			if (!Directory.Exists(CompanyDir))
				Directory.CreateDirectory(CompanyDir);
			
			tmp = CompanyDir + "\\" + Application.ProductName;
			if (!Directory.Exists(tmp))
				Directory.CreateDirectory(tmp);
			
			tmp = tmp + "\\" + projectDir;
			if (!Directory.Exists(tmp))
				Directory.CreateDirectory(tmp);
	
			return tmp;
		}
        #endregion
        #region Monatliche Gewinn-Berechnung
        /// <summary>
        /// Gibt den zu verwendenden Persönlichen Ertrag pro kWp in Cent zurück im angegebenen Monat
        /// </summary>
        /// <param name="month">Monat (1-12) März = 3</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal GetMonthProfit(int month)
		{
			// The month is 1-based. For example, month 3 (March) reads monthProfit[2]. Values
			// outside 1..12 give 0 instead of an exception.
			month--;
			if (month < 0 || month > 11)
				return 0;
			
			return monthProfit[month];
		}
		/// <summary>
		/// Gibt die zu verwendenden durchschnittlichen Erträge pro kWp in Cent zurück im angegebenen Bereich (inkl.)
		/// </summary>
		/// <param name="startMonth">Startmonat (1-12) März = 3</param>
		/// <param name="endMonth">Endmonat (1-12) März = 3</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public decimal GetMonthProfit(int startMonth, int endMonth)
		{
			decimal gewinn = 0;
			
			// Both bounds are inclusive and the values are summed. For example, 3..5 adds
			// monthProfit[2] + [3] + [4]. If startMonth > endMonth, the loop does not run and the
			// result is 0.
			if (startMonth < 1 || startMonth > 12 ||
			    endMonth < 0 || endMonth > 12)
				return 0;

			for (int i = startMonth; i <= endMonth; i++)
			{
				gewinn += monthProfit[i - 1];
			}
			
			return gewinn;
		}
        #endregion
        #region write / Read
        /// <summary>
        /// Gibt an ob die Daten verändert sind
        /// </summary>
        public override bool IsModified { [MethodImpl(MethodImplOptions.NoInlining)] get {return isModified;} }

		/// <summary>
		/// Schreibt das Projekt in den übergebenen XmlWriter
		/// </summary>
		/// <param name="p_Writer">Der Writer, in den geschrieben wird</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Write(XmlWriter p_Writer)
		{
			// User and credConManager are written without a null check, so both must be set before
			// saving.
			p_Writer.WriteStartElement("User");
            user.Write(p_Writer);
			p_Writer.WriteEndElement();
			p_Writer.WriteStartElement("CredConLogin");
            credConManager.Write(p_Writer);
			p_Writer.WriteEndElement();
			
			// Allgemeine Daten der Wirtschaftlichkeit
			p_Writer.WriteStartElement("VAT");
			p_Writer.WriteString(XmlConvert.ToString(vat));
			p_Writer.WriteEndElement();
			
			p_Writer.WriteStartElement("BusinessTax");
			p_Writer.WriteString(XmlConvert.ToString(businessTax));
			p_Writer.WriteEndElement();
			
			p_Writer.WriteStartElement("TaxAllowance");
			p_Writer.WriteString(XmlConvert.ToString(taxAllowance));
			p_Writer.WriteEndElement();
			
			p_Writer.WriteStartElement("MinDeprDuration");
			p_Writer.WriteString(XmlConvert.ToString(minDeprDuration));
			p_Writer.WriteEndElement();
			
			p_Writer.WriteStartElement("SpecialDepr");
			p_Writer.WriteString(XmlConvert.ToString(specialDepr));
			p_Writer.WriteEndElement();
			
			p_Writer.WriteStartElement("TaxDegressive");
			p_Writer.WriteString(XmlConvert.ToString(taxDegressive));
			p_Writer.WriteEndElement();
			
			p_Writer.WriteStartElement("CheckVATVersion21");
			p_Writer.WriteString(XmlConvert.ToString(checkVATVersion21));
			p_Writer.WriteEndElement();
			
			// Proxy Einstellungen
			if (Proxy != null && Proxy.Address != null)
			{
				p_Writer.WriteStartElement("Address");
				// Only host and port are kept. Credentials and any other WebProxy settings are
				// lost on the next load.
				p_Writer.WriteString(Proxy.Address.Host);
				p_Writer.WriteEndElement();
				
				p_Writer.WriteStartElement("Port");
				p_Writer.WriteString(XmlConvert.ToString(Proxy.Address.Port));
				p_Writer.WriteEndElement();
			}
			p_Writer.WriteStartElement("Proxy");
			p_Writer.WriteString(XmlConvert.ToString(ProxyVerwenden));
			p_Writer.WriteEndElement();
			
			// Vergütungsbeschränkung (2009)
			p_Writer.WriteStartElement("RestrictionAfter2009_2009");
            // Each year is stored as three boolean attributes, and at most one of them is true. If
            // the value belongs to no listed case, all three are false and Read leaves the field
            // unchanged.
            if (paymentEegRestrictionAfter2009_2009 == PaymentEegRestrictionAfter2009.PaymentEeg2009Under1000MW)
				p_Writer.WriteAttributeString("PaymentEeg2009Under1000MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2009Under1000MW", XmlConvert.ToString(false));
			
            if (paymentEegRestrictionAfter2009_2009 == PaymentEegRestrictionAfter2009.PaymentEeg2009Between1000MWand1500MW)
				p_Writer.WriteAttributeString("PaymentEeg2009Between1000MWand1500MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2009Between1000MWand1500MW", XmlConvert.ToString(false));
			
            if (paymentEegRestrictionAfter2009_2009 == PaymentEegRestrictionAfter2009.PaymentEeg2009Overl1500MW)
				p_Writer.WriteAttributeString("PaymentEeg2009Overl1500MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2009Overl1500MW", XmlConvert.ToString(false));
			p_Writer.WriteEndElement();
			
			// Vergütungsbeschränkung (2010)
			p_Writer.WriteStartElement("RestrictionAfter2009_2010");
            if (paymentEegRestrictionAfter2009_2010 == PaymentEegRestrictionAfter2009.PaymentEeg2010Under1100MW)
				p_Writer.WriteAttributeString("PaymentEeg2010Under1100MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2010Under1100MW", XmlConvert.ToString(false));
			
			if (paymentEegRestrictionAfter2009_2010 == PaymentEegRestrictionAfter2009.PaymentEeg2010Between1100MWand1700MW)
				p_Writer.WriteAttributeString("PaymentEeg2010Between1100MWand1700MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2010Between1100MWand1700MW", XmlConvert.ToString(false));
			
			if (paymentEegRestrictionAfter2009_2010 == PaymentEegRestrictionAfter2009.PaymentEeg2010Over1700MW)
				p_Writer.WriteAttributeString("PaymentEeg2010Over1700MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2010Over1700MW", XmlConvert.ToString(false));
			p_Writer.WriteEndElement();
			
			// Vergütungsbeschränkung (2011)
			p_Writer.WriteStartElement("RestrictionAfter2009_2011");
            if (paymentEegRestrictionAfter2009_2011 == PaymentEegRestrictionAfter2009.PaymentEeg2011Under1200MW)
				p_Writer.WriteAttributeString("PaymentEeg2011Under1200MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2011Under1200MW", XmlConvert.ToString(false));
			
            if (paymentEegRestrictionAfter2009_2011 == PaymentEegRestrictionAfter2009.PaymentEeg2011Between1200MWand1900MW)
				p_Writer.WriteAttributeString("PaymentEeg2011Between1200MWand1900MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2011Between1200MWand1900MW", XmlConvert.ToString(false));
			
            if (paymentEegRestrictionAfter2009_2011 == PaymentEegRestrictionAfter2009.PaymentEeg2011Over1900MW)
				p_Writer.WriteAttributeString("PaymentEeg2011Over1900MW", XmlConvert.ToString(true));
			else
				p_Writer.WriteAttributeString("PaymentEeg2011Over1900MW", XmlConvert.ToString(false));
			p_Writer.WriteEndElement();
		}
        /// <summary>
        /// Liest die Daten aus der übergebenen Schnittstelle wieder ein
        /// </summary>
        /// <param name="reader">Der Reader, der beim erweiterten Daten-Element steht</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Read(XmlReader reader)
        {
            string proxyAdress = "";
            int proxyPort = 0;

            // Reads sibling elements until the closing tag of the enclosing element. Each branch
            // must consume its own element completely, otherwise the loop sees the same node
            // again.
            while (reader.NodeType != XmlNodeType.EndElement)
            {
                // Nutzerdaten Auslesen -------------------------------------------
                if (reader.IsStartElement("User") == true)
                {
                    reader.ReadStartElement("User");
                    // user must already exist, because Read fills the present object rather than
                    // creating one.
                    user.Read(reader);
                    reader.ReadEndElement();
                }
                else if (reader.IsStartElement("CredConLogin") == true)
                {
                    // An empty <CredConLogin/> has no end tag, so ReadStartElement/ReadEndElement
                    // would fail. Read just steps over it and the manager keeps its state.
                    if (reader.IsEmptyElement)
                        reader.Read();
                    else
                    {
                        reader.ReadStartElement("CredConLogin");
                        credConManager.Read(reader);
                        reader.ReadEndElement();
                    }
                }
                // Daten der Wirtschaftlichkeit
                else if (reader.IsStartElement("VAT") == true)
                {
                    // XmlConvert uses the invariant format, for example "19.0", so files stay
                    // readable whatever the Windows number settings are.
                    vat = XmlConvert.ToDecimal(reader.ReadElementString("VAT"));
                }
                else if (reader.IsStartElement("BusinessTax") == true)
                {
                    businessTax = XmlConvert.ToDecimal(reader.ReadElementString("BusinessTax"));
                }
                else if (reader.IsStartElement("TaxAllowance") == true)
                {
                    taxAllowance = XmlConvert.ToDecimal(reader.ReadElementString("TaxAllowance"));
                }
                else if (reader.IsStartElement("MinDeprDuration") == true)
                {
                    minDeprDuration = XmlConvert.ToInt32(reader.ReadElementString("MinDeprDuration"));
                }
                else if (reader.IsStartElement("SpecialDepr") == true)
                {
                    specialDepr = XmlConvert.ToDecimal(reader.ReadElementString("SpecialDepr"));
                }
                else if (reader.IsStartElement("CheckVATVersion21") == true)
                {
                    checkVATVersion21 = XmlConvert.ToBoolean(reader.ReadElementString("CheckVATVersion21"));
                }
                // Proxy Einstellungen auslesen ---------------------------------------
                else if (reader.IsStartElement("Address") == true)
                {
                    proxyAdress = reader.ReadElementString("Address");
                }
                else if (reader.IsStartElement("Port") == true)
                {
                    proxyPort = XmlConvert.ToInt32(reader.ReadElementString("Port"));
                }
                else if (reader.IsStartElement("Proxy") == true)
                {
                    ProxyVerwenden = XmlConvert.ToBoolean(reader.ReadElementString("Proxy"));
                }
                else if (reader.IsStartElement("TaxDegressive") == true)
                {
                    taxDegressive = XmlConvert.ToDecimal(reader.ReadElementString("TaxDegressive"));
                }
                else if (reader.IsStartElement("PaymentEegUser") == true)
                {
                    // The content is read only to move past this element. A user payment table
                    // stored in the file is not taken over into paymentEegUser.
                    reader.ReadInnerXml();
                }
                // Vergütungsbeschränkung (2009)
                else if (reader.IsStartElement("RestrictionAfter2009_2009") == true)
                {
                    // A missing attribute gives null, which XmlConvert.ToBoolean rejects with an
                    // exception, so all three attributes must be present. If more than one is
                    // true, the last one checked wins.
                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2009Under1000MW")) == true)
                        paymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Under1000MW;

                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2009Between1000MWand1500MW")) == true)
                        paymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Between1000MWand1500MW;

                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2009Overl1500MW")) == true)
                        paymentEegRestrictionAfter2009_2009 = PaymentEegRestrictionAfter2009.PaymentEeg2009Overl1500MW;

                    // The restriction element carries only attributes, so one Read moves past it,
                    // provided it is written as an empty element, as Write does.
                    reader.Read();
                }
                // Vergütungsbeschränkung (2010)
                else if (reader.IsStartElement("RestrictionAfter2009_2010") == true)
                {
                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2010Under1100MW")) == true)
                        paymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Under1100MW;

                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2010Between1100MWand1700MW")) == true)
                        paymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Between1100MWand1700MW;

                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2010Over1700MW")) == true)
                        paymentEegRestrictionAfter2009_2010 = PaymentEegRestrictionAfter2009.PaymentEeg2010Over1700MW;

                    reader.Read();
                }
                // Vergütungsbeschränkung (2011)
                else if (reader.IsStartElement("RestrictionAfter2009_2011") == true)
                {
                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2011Under1200MW")) == true)
                        paymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Under1200MW;

                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2011Between1200MWand1900MW")) == true)
                        paymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Between1200MWand1900MW;

                    if (XmlConvert.ToBoolean(reader.GetAttribute("PaymentEeg2011Over1900MW")) == true)
                        paymentEegRestrictionAfter2009_2011 = PaymentEegRestrictionAfter2009.PaymentEeg2011Over1900MW;

                    reader.Read();
                }
                else
                    throw new XmlException(string.Format(StringTable.GetString("Es konnte kein gültiger Port eingelesen werden - Aktueller Reader im Node {0}"), reader.Name));
                // ----------------------------------------------------------------------

                if (proxyPort > 0 && !string.IsNullOrEmpty(proxyAdress))
                    Proxy = new WebProxy(proxyAdress, proxyPort);
            }
        }
		/// <summary>
		/// Schreibt die Daten in die Datei, aus der sie gelesen wurden
		/// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void WriteToFile()
		{
			XmlTextWriter writer;

            // The target folder is the one in the directory field, and the file is always
            // settings.xml. Any existing file is overwritten.
            writer = new XmlTextWriter(directory + "\\" + fileName, new System.Text.UTF8Encoding());
			writer.Formatting = Formatting.Indented;
			writer.Indentation = 2;
			writer.IndentChar = ' ';

			// Elemente zusammensetzen
			writer.WriteStartDocument(true);
			writer.WriteStartElement("Properties");
			Write(writer);
			writer.WriteEndElement();
			writer.WriteEndDocument();
			writer.Flush();
			writer.Close();
		}
		/// <summary>
		/// Holt die Daten aus der Datei
		/// </summary>
		/// <param name="fileName">Der Name der Datei (ohne Pfad-Angabe)</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void ReadFromFile(string fileName)
		{
			XmlTextReader reader = null;
			
			try
			{
                // The path is always built from the static file name. The fileName argument does
                // not affect which file is opened.
                reader = new XmlTextReader(directory + "\\" + AppSettings.fileName);
				// No resolver is set, so external entities and DTD references are not fetched
				// while loading.
				reader.XmlResolver = null;
				reader.WhitespaceHandling = WhitespaceHandling.None;		// Ignoriert alle Whitespaces (wie ein Leerzeichen)
				reader.MoveToContent();										// Bis zum ersten Content (Element?) vorspulern
				// Fails with an XmlException if the root element is not Properties. Read then
				// starts at the first child.
				reader.ReadStartElement("Properties");
				
				Read(reader);
				reader.Close();
			}
			catch (Exception e)
			{
				// The reader is closed before the exception is passed on, so the settings file is
				// not left locked after a failed load.
				if (reader != null) reader.Close();
				throw e;
			}
		}
		/// <summary>
		/// Kapselt <see cref="ReadFromFile(string)"/>
		/// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ReadFromFile() { ReadFromFile(AppSettings.fileName);}
        #endregion
    }
}
