/*
 * Holds the inputs for self-consumed and directly marketed electricity on a document node, and
 * turns some of them into figures for a given year. Values are set through properties or by Read,
 * which walks the child elements of the current XML element in any order. Write emits them in a
 * fixed order, with the key as an attribute on each entry of the five year-keyed Hashtables. The
 * grid price is switched between two bases by a fixed 119/100 factor. GetNetzStromKosten and
 * GetEEGUmlage_ctProkWh combine base values with the detail tables to give a value for a year
 * index. The constructor and the detail setters keep the tables non-null, so the calculations and
 * Write can enumerate them directly.
 */
using System;
using System.Text;
using System.Xml;
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data {
	public partial class Eigenstromnutzung : DocData {
		/// <summary>
		/// Sets the starting state of a new object: brutto grid price, VStAbzugsberechtigt No,
		/// PersonenIdentitaet Yes, and empty detail tables, so Read, Write and the calculations can
		/// use the tables without null checks.
		/// </summary>
		public Eigenstromnutzung(DocData parent)
			: base(parent)
		{
			m_KostenArtNetzbezug = EnumKosten.brutto;
			m_VStAbzugsberechtigt = EnumJaNein.Nein;
			m_PersonenIdentitaet = EnumJaNein.Ja;
			m_PreissteigerungDetail = new Hashtable();
			m_EEGUmlage_CtProkWhDetail = new Hashtable();
			m_DirektverbrauchDetail = new Hashtable();
			m_RegelmaessigeKostenDetail = new Hashtable();
			m_EinmaligeKostenDetail = new Hashtable();
		}



		#region Felder

		private bool m_Direktverbrauch;
		private int m_DirektverbrauchJahr;
		private EnumKosten m_KostenArtNetzbezug;
		private decimal m_KostenNetzbezugsstrom;
		private decimal m_PreissteigerungNetzbezugsstrom;
		private EnumJaNein m_VStAbzugsberechtigt;
		private EnumJaNein m_PersonenIdentitaet;
		private decimal m_DirektverbrauchsQuote;
		private decimal m_RegelmaessigeKosten;
		private decimal m_EinmaligeKosten;
		/// <summary>
		/// Each key is an int year index and each value a decimal percent; Write and
		/// GetNetzStromKosten unbox them with those exact types.
		/// </summary>
		private Hashtable m_PreissteigerungDetail;
		private decimal m_EEGUmlage_CtProkWh;
		private Hashtable m_EEGUmlage_CtProkWhDetail;
		private Hashtable m_DirektverbrauchDetail;
		private Hashtable m_RegelmaessigeKostenDetail;
		private Hashtable m_EinmaligeKostenDetail;
		private decimal m_VerguetungDirektverbrauch;
		private decimal m_DirektvermarktungsPreis;
		/// <summary>
		/// Read back only through getDirektvermarktungsMarktPraemie, which gates it by
		/// commissioning date; Read and Write use the field directly, so the stored value
		/// round-trips unchanged.
		/// </summary>
		private decimal _mDirektvermarktungsMarktPraemie;
		private decimal m_DirektvermarktungsPreisSteigerung;

		#endregion

		#region Properties

		public bool Direktverbrauch {
			get { return m_Direktverbrauch; }
			set { m_Direktverbrauch = value; }
		}

		public int DirektverbrauchJahr {
			get { return m_DirektverbrauchJahr; }
			set { m_DirektverbrauchJahr = value; }
		}

		public EnumKosten KostenArtNetzbezug {
			get { return m_KostenArtNetzbezug; }
			set { m_KostenArtNetzbezug = value; }
		}

		/// <summary>
		/// Returns the stored price on the netto basis. A brutto entry is multiplied by 100 and
		/// divided by 119, e.g. 23.8 becomes 2380 / 119 = 20. A netto entry or any other enum value
		/// is returned as is.
		/// </summary>
		public decimal KostenNetzbezugsstromNetto {
			get
			{
				decimal result;

				switch (KostenArtNetzbezug) {
					case EnumKosten.brutto:
						result = (m_KostenNetzbezugsstrom * 100) / 119;
						break;
					case EnumKosten.netto:
						result = m_KostenNetzbezugsstrom;
						break;

					default:
						result = m_KostenNetzbezugsstrom;
						break;
				}
				return result;
			}
		}


		/// <summary>
		/// Mirror of KostenNetzbezugsstromNetto: a netto entry is scaled by 119/100, e.g. 20
		/// becomes 2000 * 119 / 100 = 23.8, while a brutto or other entry passes through. So 23.8
		/// brutto converted to netto and back gives 23.8 again.
		/// </summary>
		public decimal KostenNetzbezugsstromBrutto {
			get
			{
				decimal result;

				switch (KostenArtNetzbezug) {
					case EnumKosten.netto:
						result = (m_KostenNetzbezugsstrom * 119) / 100;
						break;
					case EnumKosten.brutto:
						result = m_KostenNetzbezugsstrom;
						break;

					default:
						result = m_KostenNetzbezugsstrom;
						break;
				}
				return result;
			}
		}

		/// <summary>
		/// Raw price in the basis chosen by KostenArtNetzbezug. This value, not the netto or brutto
		/// view, is what Read and Write persist and what GetNetzStromKosten compounds from.
		/// </summary>
		public decimal KostenNetzbezugsstrom {
			get { return m_KostenNetzbezugsstrom; }
			set { m_KostenNetzbezugsstrom = value; }
		}

		public decimal PreissteigerungNetzbezugsstrom {
			get { return m_PreissteigerungNetzbezugsstrom; }
			set { m_PreissteigerungNetzbezugsstrom = value; }
		}

		public EnumJaNein VStAbzugsberechtigt {
			get { return m_VStAbzugsberechtigt; }
			set { m_VStAbzugsberechtigt = value; }
		}

		public EnumJaNein PersonenIdentitaet {
			get { return m_PersonenIdentitaet; }
			set { m_PersonenIdentitaet = value; }
		}

		public decimal DirektverbrauchsQuote {
			get { return m_DirektverbrauchsQuote; }
			set { m_DirektverbrauchsQuote = value; }
		}

		public decimal RegelmaessigeKosten {
			get { return m_RegelmaessigeKosten; }
			set { m_RegelmaessigeKosten = value; }
		}

		public decimal EEGUmlage_CtProkWh {
			get
			{
				return m_EEGUmlage_CtProkWh;
			}
			set
			{
				m_EEGUmlage_CtProkWh = value;
			}
		}

		/// <summary>
		/// A non-null value replaces the reference, so later changes the caller makes to that table
		/// show up here. Null keeps the current table and empties it, so the field never becomes
		/// null through this setter. In both cases DataChanged is called afterwards.
		/// </summary>
		public Hashtable EEGUmlage_CtProkWhDetail {
			get
			{
				return m_EEGUmlage_CtProkWhDetail;
			}
			set
			{
				if (value != null) m_EEGUmlage_CtProkWhDetail = value;
				else m_EEGUmlage_CtProkWhDetail.Clear();

				DataChanged();
			}
		}

		public decimal EinmaligeKosten {
			get { return m_EinmaligeKosten; }
			set { m_EinmaligeKosten = value; }
		}

		/// <summary>
		/// Same replace-or-clear rule as EEGUmlage_CtProkWhDetail, followed by DataChanged.
		/// </summary>
		public Hashtable PreissteigerungDetail {
			get { return m_PreissteigerungDetail; }
			set {
				if (value != null)
					m_PreissteigerungDetail = value;
				else
					m_PreissteigerungDetail.Clear();

				DataChanged();
			}
		}

		/// <summary>
		/// Same replace-or-clear rule as the other detail tables, followed by DataChanged.
		/// </summary>
		public Hashtable DirektverbrauchDetail {
			get { return m_DirektverbrauchDetail; }
			set {
				if (value != null) m_DirektverbrauchDetail = value;
				else m_DirektverbrauchDetail.Clear();

				DataChanged();
			}
		}

		public Hashtable RegelmaessigeKostenDetail {
			get { return m_RegelmaessigeKostenDetail; }
			set {
				if (value != null) m_RegelmaessigeKostenDetail = value;
				else m_RegelmaessigeKostenDetail.Clear();

				// Dieser Wert ist hierachisch untergeordnet und muss deshalb auch das DataChanged auslösen
				DataChanged();
			}
		}

		/// <summary>
		/// Same replace-or-clear rule as the other detail tables, followed by DataChanged.
		/// </summary>
		public Hashtable EinmaligeKostenDetail {
			get { return m_EinmaligeKostenDetail; }
			set {
				if (value != null) m_EinmaligeKostenDetail = value;
				else m_EinmaligeKostenDetail.Clear();

				DataChanged();
			}
		}

		/// <summary>
		/// Backed by m_VerguetungDirektverbrauch; both GetVerguetungsSatz32_2 methods add a fixed
		/// bonus to this value.
		/// </summary>
		public decimal VerguetungEigennutzung {
			get { return m_VerguetungDirektverbrauch; }
			set { m_VerguetungDirektverbrauch = value; }
		}

		public decimal DirektvermarktungsPreis {
			get { return m_DirektvermarktungsPreis; }
			set { m_DirektvermarktungsPreis = value; }
		}

		/// <summary>
		/// The stored premium comes back only for commissioning in 2014 with a month above 8, or in
		/// any later year. For example, (2014, 8) and (2013, 12) give 0, while (2014, 9) and (2016,
		/// 1) give the stored value. The month is not looked at for years after 2014.
		/// </summary>
		public decimal getDirektvermarktungsMarktPraemie(int p_inbetriebnahmeJahr, int p_inbetriebnahmeMonat) {

			if (p_inbetriebnahmeMonat > 8 && p_inbetriebnahmeJahr == 2014)	// Für 2014: Marktprämie für Anlagen mit Inbetriebnahme ab September 2014
				return _mDirektvermarktungsMarktPraemie;
			else if (p_inbetriebnahmeJahr > 2014)
				return _mDirektvermarktungsMarktPraemie;                      // ab 2015: Marktprämie
			else
				return 0;
		}

		/// <summary>
		/// Stores the premium with no date gate; the gate applies only when the value is read back
		/// through getDirektvermarktungsMarktPraemie.
		/// </summary>
		public void setDirektvermarktungsMarktPraemie(decimal p_DirektvermarktungsMarktPraemie)
		{
			_mDirektvermarktungsMarktPraemie = p_DirektvermarktungsMarktPraemie;
		}

		public decimal DirektvermarktungsPreisSteigerung {
			get { return m_DirektvermarktungsPreisSteigerung; }
			set { m_DirektvermarktungsPreisSteigerung = value; }
		}

		/// <summary>
		/// Backing field of DirektvermarktungsQuote.
		/// </summary>
		private decimal ch;

		public decimal DirektvermarktungsQuote
		{
			get
			{
				return ch;
			}

			set
			{
				ch = value;
			}
		}

		#endregion

		#region CPersistable Members

		/// <summary>
		/// Fills the object from the child elements at the reader's position until it reaches an
		/// end element. Each branch consumes one whole element with ReadElementString, which
		/// advances the reader so the loop moves on. An element name that no branch matches raises
		/// XmlException with that name, so every element Write produces needs a branch here.
		/// </summary>
		public override void Read( XmlReader reader ) {
			// The detail tables are emptied first because the loop only adds to them. Without
			// this, reading into an object that already has entries would throw on the first
			// repeated key, since Hashtable.Add rejects duplicates.
			PreissteigerungDetail.Clear();
			EEGUmlage_CtProkWhDetail.Clear();
			DirektverbrauchDetail.Clear();
			RegelmaessigeKostenDetail.Clear();
			EinmaligeKostenDetail.Clear();

			while ( reader.NodeType != XmlNodeType.EndElement ) {
				// Scalar elements simply overwrite their property, so if one appears twice the
				// last value wins.
				if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6644 ) ) )
				{
					DirektvermarktungsQuote = XmlConvert.ToDecimal(reader.ReadElementString(Practices.Helper.StringTable.GetString(6644)));

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6764 ) ) )
				{
					DirektverbrauchJahr = XmlConvert.ToInt32( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6764 ) ) );

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7038 ) ) ) 
				{
					DirektverbrauchsQuote = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7038 ) ) );

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6580 ) ) )
				{
					// Written to the field directly, bypassing the date gate of the getter; this
					// matches the raw value Write emits.
					_mDirektvermarktungsMarktPraemie = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString(6580) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7084 ) ) )
				{
					RegelmaessigeKosten = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7084 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7200 ) ) )
				{
					// C# evaluates arguments left to right, so the key attribute is read before
					// ReadElementString moves past the element. A missing or non-integer attribute
					// makes XmlConvert.ToInt32 throw, and a repeated key makes Add throw.
					PreissteigerungDetail.Add( XmlConvert.ToInt32( reader.GetAttribute( Practices.Helper.StringTable.GetString( 2148 ) ) ),
						XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7200 ) ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6892 ) ) )
				{
					PreissteigerungNetzbezugsstrom = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6892 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7246 ) ) )
				{
					EEGUmlage_CtProkWhDetail.Add( XmlConvert.ToInt32( reader.GetAttribute( Practices.Helper.StringTable.GetString( 2148 ) ) ),
						XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7246 ) ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6496 ) ) ) 
				{
					Direktverbrauch = XmlConvert.ToBoolean( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6496 ) ) );

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7160 ) ) ) 
				{
					EEGUmlage_CtProkWh = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7160 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7398 ) ) ) 
				{
					EinmaligeKostenDetail.Add( XmlConvert.ToInt32( reader.GetAttribute( Practices.Helper.StringTable.GetString( 2148 ) ) ),
						XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7398 ) ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6956 ) ) ) 
				{
					// Enum values are stored as their integer, and the cast accepts any int,
					// including values EnumJaNein does not define.
					VStAbzugsberechtigt = (EnumJaNein) XmlConvert.ToInt32( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6956 ) ) );

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6998 ) ) ) 
				{
					PersonenIdentitaet = (EnumJaNein) XmlConvert.ToInt32( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6998 ) ) );

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6806 ) ) ) 
				{
					KostenArtNetzbezug = (EnumKosten) XmlConvert.ToInt32( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6806 ) ) );

				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7126 ) ) )
				{
					EinmaligeKosten = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7126 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6530 ) ) ) 
				{
					DirektvermarktungsPreis = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6530 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6694 ) ) ) 
				{
					DirektvermarktungsPreisSteigerung = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6694 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7444 ) ) ) 
				{
					VerguetungEigennutzung = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7444 ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7298 ) ) ) 
				{
					DirektverbrauchDetail.Add( XmlConvert.ToInt32( reader.GetAttribute( Practices.Helper.StringTable.GetString( 2148 ) ) ),
						XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7298 ) ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 7344 ) ) ) 
				{
					RegelmaessigeKostenDetail.Add( XmlConvert.ToInt32( reader.GetAttribute( Practices.Helper.StringTable.GetString( 2148 ) ) ),
						XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 7344 ) ) ) );
				}
				else if ( reader.IsStartElement( Practices.Helper.StringTable.GetString( 6846 ) ) ) 
				{
					KostenNetzbezugsstrom = XmlConvert.ToDecimal( reader.ReadElementString( Practices.Helper.StringTable.GetString( 6846 ) ) );
				}
				else
					throw new XmlException( string.Format( Practices.Helper.StringTable.GetString( 4436 ), reader.Name ) );
			}

		}

		/// <summary>
		/// Writes each scalar as a child element, then one element per detail-table entry with the
		/// key as an attribute, and finally VerguetungEigennutzung. Enums go out as integers and
		/// decimals through XmlConvert, matching the XmlConvert parsing in Read. Detail entries
		/// follow Hashtable enumeration order, which is not sorted by key.
		/// </summary>
		public override void Write( XmlWriter p_Writer ) {

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6496 ) );
			p_Writer.WriteString( XmlConvert.ToString( Direktverbrauch ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6530 ) );
			p_Writer.WriteString( XmlConvert.ToString((DirektvermarktungsPreis )));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6580 ) );
			// The raw field is written here, not the date-gated value returned by
			// getDirektvermarktungsMarktPraemie.
			p_Writer.WriteString( XmlConvert.ToString( _mDirektvermarktungsMarktPraemie ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6644 ) );
			p_Writer.WriteString( XmlConvert.ToString( DirektvermarktungsQuote));
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6694 ) );
			p_Writer.WriteString( XmlConvert.ToString( DirektvermarktungsPreisSteigerung ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6764 ) );
			p_Writer.WriteString( XmlConvert.ToString( DirektverbrauchJahr ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6806 ) );
			p_Writer.WriteString( XmlConvert.ToString( ( int ) KostenArtNetzbezug ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6846 ) );
			// The entered value is written unconverted; its basis is saved separately in the
			// KostenArtNetzbezug element.
			p_Writer.WriteString( XmlConvert.ToString( KostenNetzbezugsstrom ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6892 ) );
			p_Writer.WriteString( XmlConvert.ToString( PreissteigerungNetzbezugsstrom ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6956 ) );
			p_Writer.WriteString( XmlConvert.ToString( ( int ) VStAbzugsberechtigt ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 6998 ) );
			p_Writer.WriteString( XmlConvert.ToString( (int)PersonenIdentitaet ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7038 ) );
			p_Writer.WriteString( XmlConvert.ToString( DirektverbrauchsQuote ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7084 ) );
			p_Writer.WriteString( XmlConvert.ToString( RegelmaessigeKosten ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7126 ) );
			p_Writer.WriteString( XmlConvert.ToString( EinmaligeKosten ) );
			p_Writer.WriteEndElement();

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7160 ) );
			p_Writer.WriteString( XmlConvert.ToString( EEGUmlage_CtProkWh ) );
			p_Writer.WriteEndElement();

			// The casts require every key to be an int and every value a decimal. Any other entry
			// type throws InvalidCastException after part of the output has already been written.
			IDictionaryEnumerator e = (PreissteigerungDetail.GetEnumerator());

			while ( e.MoveNext() ) {
				p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7200 ) );
				p_Writer.WriteAttributeString( Practices.Helper.StringTable.GetString( 2148 ), ( ( int ) ( e.Key ) ).ToString() );
				p_Writer.WriteString( XmlConvert.ToString( ( decimal ) ( e.Value ) ) );
				p_Writer.WriteEndElement();
			}

			// One enumerator variable is reused for each table, and each loop writes one element
			// per entry.
			e = ( EEGUmlage_CtProkWhDetail.GetEnumerator() );
			while ( e.MoveNext() ) {
				p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7246 ) );
				p_Writer.WriteAttributeString( Practices.Helper.StringTable.GetString( 2148 ), ( ( int ) ( e.Key ) ).ToString() );
				p_Writer.WriteString( XmlConvert.ToString( ( decimal ) ( e.Value ) ) );
				p_Writer.WriteEndElement();
			}

			e = ( DirektverbrauchDetail.GetEnumerator() );

			while ( e.MoveNext() ) {
				p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7298 ) );
				p_Writer.WriteAttributeString( Practices.Helper.StringTable.GetString( 2148 ), ( ( int ) ( e.Key ) ).ToString() );
				p_Writer.WriteString( XmlConvert.ToString( ( decimal ) ( e.Value ) ) );
				p_Writer.WriteEndElement();
			}

			e = ( RegelmaessigeKostenDetail.GetEnumerator() );

			while ( e.MoveNext() ) {
				p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7344 ) );
				p_Writer.WriteAttributeString( Practices.Helper.StringTable.GetString( 2148 ), ( ( int ) ( e.Key ) ).ToString() );
				p_Writer.WriteString( XmlConvert.ToString( ( decimal ) ( e.Value ) ) );
				p_Writer.WriteEndElement();
			}

			e = ( EinmaligeKostenDetail.GetEnumerator() );

			while ( e.MoveNext() ) {
				p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7398 ) );
				p_Writer.WriteAttributeString( Practices.Helper.StringTable.GetString( 2148 ), ( ( int ) ( e.Key ) ).ToString() );
				p_Writer.WriteString( XmlConvert.ToString( ( decimal ) ( e.Value ) ) );
				p_Writer.WriteEndElement();
			}

			p_Writer.WriteStartElement( Practices.Helper.StringTable.GetString( 7444 ) );
			p_Writer.WriteString( XmlConvert.ToString( VerguetungEigennutzung ) );
			p_Writer.WriteEndElement();
		}

		#endregion

		#region IPersistable Members

		public override bool IsModified {
			get { throw new Exception( Practices.Helper.StringTable.GetString( 7498 ) ); }
		}

		/// <summary>
		/// Adds to VerguetungEigennutzung the bonus for a share of 30, which GetBonusEigenverbrauch
		/// maps to 0.08; e.g. 12.5 gives 12.58.
		/// </summary>
		public decimal GetVerguetungsSatz32_2Bis30ProzentEigenStromnutzung()
		{
			decimal result;

			Project _project = ( Project )Parent.Doc;

			result = VerguetungEigennutzung + GetBonusEigenverbrauch( new decimal( 30 ) ); 

			return result;
		}

		/// <summary>
		/// Works like the method above but with a share of 100, which maps to 0.0362; e.g. 12.5
		/// gives 12.5362.
		/// </summary>
		public decimal GetVerguetungsSatz32_2Ab30ProzentEigenStromnutzung()
		{
			decimal result;

			Project _project = ( Project )Parent.Doc;

			result = VerguetungEigennutzung + GetBonusEigenverbrauch( new decimal( 100 ) );

			return result;
		}

		/// <summary>
		/// Picks a fixed bonus by share. Up to and including 30 gives new decimal(8, 0, 0, false,
		/// 2) = 0.08; above 30 gives new decimal(362, 0, 0, false, 4) = 0.0362. That constructor
		/// divides the 96-bit integer built from the first three arguments by 10 to the power of
		/// the scale.
		/// </summary>
		private decimal GetBonusEigenverbrauch( decimal p_AnteilEigenverbrauch ) {
			decimal result;
			if ( p_AnteilEigenverbrauch <= 30 )
				result = new decimal( 8, 0, 0, false, 2 );
			else if ( p_AnteilEigenverbrauch > 30 )
				result = new decimal( 362, 0, 0, false, 4 );
			else
				result = new decimal( 0 );

			return result;
		}

		/// <summary>
		/// Compounds the price over the steps i = 0 to year - 1, starting from
		/// KostenNetzbezugsstrom in its entered basis. With an empty detail table, every step uses
		/// the flat rate: 30 at 2 percent for year 2 gives 30 * 1.02 * 1.02 = 31.212. Once any
		/// detail entry exists, only steps whose index is a key grow the price and the flat rate is
		/// ignored. A year of 0 or less returns the starting price.
		/// </summary>
		public decimal GetNetzStromKosten(int year)
		{
			decimal result = KostenNetzbezugsstrom;

			//if there is no detail use the single value as preissteigerung
			for(int i = 0 ; i < year ; i++)
			{
				if (m_PreissteigerungDetail == null)
				{
					result = result  *  ((m_PreissteigerungNetzbezugsstrom + 100) / 100);
					continue;
				}

				if(m_PreissteigerungDetail.Count > 0)
				{
					if (m_PreissteigerungDetail.ContainsKey(i))
					{
						// The stored value must be a decimal, because the unboxing cast throws for
						// any other type.
						result = result *  (((decimal)m_PreissteigerungDetail[i] + 100 ) / 100);
					}
				}
				else
				{
					result = result  *  ((m_PreissteigerungNetzbezugsstrom + 100) / 100);
				}
			}

			return result;
		}

		/// <summary>
		/// Starts from the flat EEGUmlage_CtProkWh. For year above 0 it returns instead the detail
		/// value of the smallest key from 0 to year - 1, and nothing is compounded. With entries
		/// {2: 6.5, 4: 7.0}, year 3 and year 6 both give 6.5, and year 2 gives the flat value. Keys
		/// outside that range are never used.
		/// </summary>
		public decimal GetEEGUmlage_ctProkWh(int year)
		{
			decimal result = m_EEGUmlage_CtProkWh;

			if (m_EEGUmlage_CtProkWhDetail != null)
			{
				for (int i = 0; i < year; i++)
				{
					if (m_EEGUmlage_CtProkWhDetail.Count > 0)
					{
						if (m_EEGUmlage_CtProkWhDetail.ContainsKey(i))
						{
							return (decimal)m_EEGUmlage_CtProkWhDetail[i];
						}
					}

				}
			}

			return result;

		}

		#endregion
	}
}
