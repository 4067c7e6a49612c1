' Holds the project data of a customer contact on top of the inherited contact fields, and moves
' it into XML, out of XML and between instances. The long constructor fills inherited contact
' properties and private project fields from screen values. WriteXml writes the base content first
' and then the project elements in a fixed order. ReadXml accepts the elements in any order by
' name, handing a "Kontakt" element to the base and an "Ansprechpartner" element to a new
' Ansprechpartner. Copy goes through CopyTo, and Equals compares the private fields, while the
' alias properties further down map onto these same fields.
Imports System.Xml
Imports Galnelio.Kontakt
Imports System.Xml.Serialization

Namespace Galnelio.Kontakt
''' <summary>
''' Zusatzinformation, wenn der Kontakt (Kunde) ein Projekt in Arbeit hat =&gt; Projekt in Arbeit: Kunden-Bauvorhaben
''' </summary>
Public Class Projektdaten : Inherits Kontakt

#Region "Fields"
	''' <summary>
	''' Filled by the constructor through CDbl on an Object, so a Nothing argument gives 0; it is
	''' written with XmlConvert, so 2.5 appears as "2.5" whatever the current culture is.
	''' </summary>
	Private m_Zuschlag As Double
	Private m_Beschreibung As String
	Private m_Projektname As String
	Private m_Projektnummer As String
	Private m_ProjektID As String
	''' <summary>
	''' May be Nothing, in which case WriteXml leaves out the Ansprechpartner element; ReadXml
	''' always replaces it with a new instance read from the element.
	''' </summary>
	Private m_Ansprechpartner As Ansprechpartner
	Private m_GrundstueckBezeichnung As String
	Private m_Flurnummer As String
	''' <summary>
	''' Written with CStr and read back with ReadElementContentAsInt, so non-integer content in the
	''' XML makes ReadXml throw.
	''' </summary>
	Private m_EntfernungZumElekrischenStandort As Integer

	''' <summary>
	''' Each date stays DateTime.MinValue until it is set; all four are written and read in Utc
	''' serialization mode.
	''' </summary>
	Private m_DatumErstellung As DateTime
	Private m_DatumDruck As DateTime
	Private m_DatumAenderung As DateTime
	Private m_DatumBenutzerdefiniert As DateTime

	Private m_LandISO As String

	Private m_BlitzschutzVorhanden As Boolean
	Private m_UessTyp2 As Boolean
#End Region

#Region "Konstruktoren"
	Public Sub New()
	End Sub

	' Used by UserProjektdaten.2.vb getProjektdaten: the project data from the
	' screen's fields, in the caller's order. Values Projektdaten has no field for (fire office,
	' project type, title, project date, risk) are not held; the print date is taken only where
	' the caller marks it valid.
	Public Sub New(ByVal p_VorName As String, ByVal p_Nachname As String, ByVal p_Ort As String, ByVal p_Plz As String, _
				   ByVal p_Land As String, ByVal p_Email As String, ByVal p_Fax As String, ByVal p_Feuerwehr As String, _
				   ByVal p_Handy As String, ByVal p_LandISO As String, ByVal p_Strasse As String, ByVal p_Telefon As String, _
				   ByVal p_ProjektID As String, ByVal p_ProjectName As String, ByVal p_ProjectType As String, ByVal p_Projektname As String, _
				   ByVal p_Projekttitel As String, ByVal p_Ansprechpartner As Ansprechpartner, ByVal p_Entfernung As Object, _
				   ByVal p_Grundbezeichnung As String, ByVal p_Zuschlag As Object, ByVal p_Erstelldatum As String, _
				   ByVal p_Druckdatum As Date, ByVal p_Projektdatum As Date, ByVal p_Benutzerdatum As Date, _
				   ByVal p_ProjektdatumGueltig As Boolean, ByVal p_DruckdatumGueltig As Boolean, ByVal p_Risiko As Double)
		Me.VorName = p_VorName
		Me.Name = p_Nachname
		Me.Ort = p_Ort
		Me.Postleitzahl = p_Plz
		Me.Land = p_Land
		Me.Email = p_Email
		Me.Fax = p_Fax
		Me.Mobil = p_Handy
		Me.Strasse = p_Strasse
		Me.Telefon = p_Telefon
		' The inherited contact properties above are set through their property setters, while the
		' project values below go straight into the private fields.
		m_LandISO = p_LandISO
		m_ProjektID = p_ProjektID
		' Projektnummer starts out as a copy of the project ID; the two are kept apart afterwards
		' and can be changed independently.
		m_Projektnummer = p_ProjektID
		' Falls back to the second name argument when the first is Nothing or empty: p_Projektname
		' "" with p_ProjectName "Dach Nord" gives "Dach Nord".
		m_Projektname = If(String.IsNullOrEmpty(p_Projektname), p_ProjectName, p_Projektname)
		m_Ansprechpartner = p_Ansprechpartner
		' CInt on an Object turns Nothing into 0 and rounds halves to even (2.5 gives 2, 3.5 gives
		' 4); a non-numeric string throws.
		m_EntfernungZumElekrischenStandort = CInt(p_Entfernung)
		m_GrundstueckBezeichnung = p_Grundbezeichnung
		m_Zuschlag = CDbl(p_Zuschlag)
		' Parsed with the current culture; if parsing fails, TryParse leaves DateTime.MinValue
		' rather than throwing.
		Date.TryParse(p_Erstelldatum, m_DatumErstellung)
		' When the caller marks the print date invalid, DatumDruck keeps its default of
		' DateTime.MinValue.
		If p_DruckdatumGueltig Then m_DatumDruck = p_Druckdatum
		m_DatumBenutzerdefiniert = p_Benutzerdatum
	End Sub
#End Region

#Region "XML Serialization"
	''' <summary>
	''' No schema is supplied; the XML layout exists only in ReadXml and WriteXml.
	''' </summary>
	Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
		Return Nothing
	End Function

	Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
		Try

			' An empty element such as <Projektdaten/> is consumed, and every field keeps its
			' current value.
			If reader.IsEmptyElement Then
				reader.ReadElementString()
				Return
			End If

			' The name of the wrapping element is remembered so that the loop ends at its matching
			' end tag, whatever that element is called.
			Dim endAttributName As String = reader.LocalName
			reader.ReadStartElement(endAttributName)

			While (reader.LocalName = endAttributName And reader.NodeType = Xml.XmlNodeType.EndElement) = False
'--------------start of own implementations-------
				If reader.NodeType = Xml.XmlNodeType.Element Then
					Dim currentAttributName As String = reader.LocalName

#Region "Reading of the values of Projektdaten"

					' Each handled case consumes its whole element, which moves the reader on, so
					' the loop never sees the same element twice.
					Select Case currentAttributName
						Case "Kontakt"
							' The nested element is handed to the base reader, and the loop
							' continues from wherever that reader leaves off.
							MyBase.ReadXml(reader)
						Case "Beschreibung"
							' An empty element reads back as "", so a Beschreibung that was
							' Nothing when written comes back as an empty string.
							m_Beschreibung = reader.ReadElementString()
						Case "LandISO"
							m_LandISO = reader.ReadElementString()
						Case "Projektnummer"
							m_Projektnummer = reader.ReadElementString()
						Case "ProjektID"
							m_ProjektID = reader.ReadElementString()
						Case "Projektname"
							m_Projektname = reader.ReadElementString()
						Case "Ansprechpartner"
							m_Ansprechpartner = New Ansprechpartner
							m_Ansprechpartner.ReadXml(reader)
						Case "GrundstueckBezeichnung"
							m_GrundstueckBezeichnung = reader.ReadElementString()
						Case "Flurnummer"
							m_Flurnummer = reader.ReadElementString()
						Case "EntfernungZumElekrischenStandort"
							m_EntfernungZumElekrischenStandort = reader.ReadElementContentAsInt()
						Case "DatumErstellung"
							' Utc mode returns the value as UTC, matching the mode used in
							' WriteXml.
							m_DatumErstellung = XmlConvert.ToDateTime(reader.ReadElementString(), System.Xml.XmlDateTimeSerializationMode.Utc)
						Case "DatumDruck"
							m_DatumDruck = XmlConvert.ToDateTime(reader.ReadElementString(), System.Xml.XmlDateTimeSerializationMode.Utc)
						Case "DatumAenderung"
							m_DatumAenderung = XmlConvert.ToDateTime(reader.ReadElementString(), System.Xml.XmlDateTimeSerializationMode.Utc)
						Case "DatumBenutzerdefiniert"
							m_DatumBenutzerdefiniert = XmlConvert.ToDateTime(reader.ReadElementString(), System.Xml.XmlDateTimeSerializationMode.Utc)
						Case "BlitzschutzVorhanden"
							m_BlitzschutzVorhanden = XmlConvert.ToBoolean(reader.ReadElementString())
						Case "UessTyp2"
							m_UessTyp2 = XmlConvert.ToBoolean(reader.ReadElementString())
						Case "Zuschlag"
							m_Zuschlag = XmlConvert.ToDouble(reader.ReadElementString())
						Case Else
							' Unknown elements are skipped whole, also those with child elements.
							reader.Skip()
					End Select

#End Region

				Else
					' Text, whitespace and comment nodes between elements are stepped over; at the
					' end of the input the method returns without reading an end tag.
					If reader.Read() = False Then Return
				End If
			End While

			' Consumes the closing tag of the wrapping element, so the caller's reader sits after
			' this object.
			reader.ReadEndElement()
		Catch ex As Exception
			' Exceptions are passed on unchanged, including format errors from XmlConvert and
			' ReadElementContentAsInt.
			Throw
		End Try

	End Sub

	Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

		' The base content goes first, straight into the element the caller has opened; the order
		' of the elements below is not needed by ReadXml, which matches them by name.
		MyBase.WriteXml(writer)

		' WriteElementString writes an empty element when the string is Nothing, so every string
		' element is always present.
		writer.WriteElementString("Beschreibung", m_Beschreibung)
		writer.WriteElementString("Projektname", m_Projektname)
		writer.WriteElementString("Projektnummer", m_Projektnummer)
		writer.WriteElementString("ProjektID", m_ProjektID)

		If m_Ansprechpartner IsNot Nothing Then
			writer.WriteStartElement("Ansprechpartner")
			m_Ansprechpartner.WriteXml(writer)
			writer.WriteEndElement()
		End If

		writer.WriteElementString("GrundstueckBezeichnung", m_GrundstueckBezeichnung)
		writer.WriteElementString("Flurnummer", m_Flurnummer)
		writer.WriteElementString("EntfernungZumElekrischenStandort", CStr(m_EntfernungZumElekrischenStandort))

		writer.WriteElementString("DatumErstellung", XmlConvert.ToString(m_DatumErstellung, System.Xml.XmlDateTimeSerializationMode.Utc))
		writer.WriteElementString("Zuschlag", XmlConvert.ToString(m_Zuschlag))
		writer.WriteElementString("DatumDruck", XmlConvert.ToString(m_DatumDruck, System.Xml.XmlDateTimeSerializationMode.Utc))
		writer.WriteElementString("DatumAenderung", XmlConvert.ToString(m_DatumAenderung, System.Xml.XmlDateTimeSerializationMode.Utc))
		writer.WriteElementString("DatumBenutzerdefiniert", XmlConvert.ToString(m_DatumBenutzerdefiniert, System.Xml.XmlDateTimeSerializationMode.Utc))

		' Booleans are written as "true" or "false", the form that XmlConvert.ToBoolean reads
		' back.
		writer.WriteElementString("BlitzschutzVorhanden", XmlConvert.ToString(m_BlitzschutzVorhanden))
		writer.WriteElementString("UessTyp2", XmlConvert.ToString(m_UessTyp2))
		writer.WriteElementString("LandISO", m_LandISO)
	End Sub

#End Region

#Region "Property"
	''' <summary>
	''' Prozentuale Veränderung des Projektpreises
	''' </summary>
	Public Property Zuschlag() As Double
		Get
			Return Me.m_Zuschlag
		End Get
		Set(value As Double)
			Me.m_Zuschlag = value
		End Set
	End Property

	''' <summary>
	''' Umfangreiche Beschreibung des Projekts
	''' </summary>
	Public Property Beschreibung() As String
		Get
			Return Me.m_Beschreibung
		End Get
		Set(value As String)
			Me.m_Beschreibung = value
		End Set
	End Property

	''' <summary>
	''' Name des Projekts
	''' </summary>
	Public Property Projektname() As String
		Get
			Return Me.m_Projektname
		End Get
		Set(value As String)
			Me.m_Projektname = value
		End Set
	End Property

	''' <summary>
	''' Projektnummer als vom Nutzer (Installationsteam) individuell vergebene ID
	''' </summary>
	Public Property Projektnummer() As String
		Get
			Return Me.m_Projektnummer
		End Get
		Set(value As String)
			Me.m_Projektnummer = value
		End Set
	End Property

	''' <summary>
	''' ID des Projekts
	''' </summary>
	''' <returns>[string]</returns>
	Public Property ProjektID() As String
		Get
			Return Me.m_ProjektID
		End Get
		Set(value As String)
			Me.m_ProjektID = value
		End Set
	End Property

	''' <summary>
	''' Projektanprechpartner, i.e. the contact person who deals with the customer
	''' </summary>
	Public Property Ansprechpartner() As Ansprechpartner
		Get
			Return Me.m_Ansprechpartner
		End Get
		Set(value As Ansprechpartner)
			Me.m_Ansprechpartner = value
		End Set
	End Property

	''' <summary>
	''' Gibt die Grundstücksbezeichnung an.
	''' </summary>
	Public Property GrundstueckBezeichnung() As String
		Get
			Return Me.m_GrundstueckBezeichnung
		End Get
		Set(ByVal value As String)
			Me.m_GrundstueckBezeichnung = value
		End Set
	End Property

	''' <summary>
	''' Flurnummer des Projektes
	''' </summary>
	Public Property Flurnummer() As String
		Get
			Return Me.m_Flurnummer
		End Get
		Set(value As String)
			Me.m_Flurnummer = value
		End Set
	End Property

	''' <summary>
	''' Angabe der Entfernung zum elektrischen Standort vom Projekt
	''' </summary>
	Public Property EntfernungZumElekrischenStandort() As Integer
		Get
			Return Me.m_EntfernungZumElekrischenStandort
		End Get
		Set(ByVal Value As Integer)
			Me.m_EntfernungZumElekrischenStandort = Value
		End Set
	End Property

#Region "Datum Properties"

	''' <summary>
	''' Ursprungsdatum der Projekt-Erstellung
	''' </summary>
	Public Property DatumErstellung() As DateTime
		Get
			Return Me.m_DatumErstellung
		End Get
		Set(value As DateTime)
			Me.m_DatumErstellung = value
		End Set
	End Property

	''' <summary>
	''' Druck-Datum
	''' </summary>
	Public Property DatumDruck() As DateTime
		Get
			Return Me.m_DatumDruck
		End Get
		Set(value As DateTime)
			Me.m_DatumDruck = value
		End Set
	End Property

	''' <summary>
	''' Datum der letzten Veränderung
	''' </summary>
	Public Property DatumAenderung() As DateTime
		Get
			Return Me.m_DatumAenderung
		End Get
		Set(value As DateTime)
			Me.m_DatumAenderung = value
		End Set
	End Property

	''' <summary>
	''' Benutzerdefiniertes Datum
	''' </summary>
	Public Property DatumBenutzerdefiniert() As DateTime
		Get
			Return Me.m_DatumBenutzerdefiniert
		End Get
		Set(value As DateTime)
			Me.m_DatumBenutzerdefiniert = value
		End Set
	End Property
#End Region

	''' <summary>
	''' Gibt das Land als ISO-String an. Deutschland besitzt bspw. die DE-Kennung.
	''' </summary>
	Public Property LandISO() As String
		Get
			Return Me.m_LandISO
		End Get
		Set(ByVal value As String)
			Me.m_LandISO = value
		End Set
	End Property

	''' <summary>
	''' Gibt an, ob ein Blitzschutz installiert wird bzw. vorhanden ist
	''' </summary>
	Public Property BlitzschutzVorhanden() As Boolean
		Get
			Return Me.m_BlitzschutzVorhanden
		End Get
		Set(ByVal value As Boolean)
			Me.m_BlitzschutzVorhanden = value
		End Set
	End Property

	''' <summary>
	''' Written and read as the UessTyp2 element; BlitzschutzTyp2 and InnererBlitzschutz below
	''' expose this same flag.
	''' </summary>
	Public Property UessTyp2() As Boolean
		Get
			Return Me.m_UessTyp2
		End Get
		Set(ByVal value As Boolean)
			Me.m_UessTyp2 = value
		End Set
	End Property

#End Region

#Region "Object copy/compare"
	''' <summary>
	''' Hides the base Copy so that callers get a Projektdaten; if any exception occurs it returns
	''' Nothing instead of a partial copy.
	''' </summary>
	Public Shadows Function Copy() As Projektdaten
		Try
			Dim zwischenergebnis As Projektdaten = New Projektdaten()
			' CObj passes a temporary, so the ByRef parameter cannot replace zwischenergebnis.
			Me.CopyTo(CObj(zwischenergebnis), False)
			Return zwischenergebnis
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Overrides Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
		' A target that is not a Projektdaten receives nothing, not even the base contact fields.
		Dim p_target As Projektdaten = TryCast(p_obj, Projektdaten)
		If p_target IsNot Nothing Then
			' Base fields are copied first; with onlyBaseClass True the project fields of the
			' target stay as they were.
			MyBase.CopyTo(CObj(p_obj), onlyBaseClass)
			If Not onlyBaseClass Then
				p_target.m_Zuschlag = Me.m_Zuschlag
				p_target.m_Beschreibung = Me.m_Beschreibung
				p_target.m_Projektname = Me.m_Projektname
				p_target.m_Projektnummer = Me.m_Projektnummer
				p_target.m_ProjektID = Me.m_ProjektID
				' The reference is copied, so source and copy share one Ansprechpartner, and
				' changes to it show in both.
				p_target.m_Ansprechpartner = Me.m_Ansprechpartner
				p_target.m_GrundstueckBezeichnung = Me.m_GrundstueckBezeichnung
				p_target.m_Flurnummer = Me.m_Flurnummer
				p_target.m_EntfernungZumElekrischenStandort = Me.m_EntfernungZumElekrischenStandort
				p_target.m_DatumErstellung = Me.m_DatumErstellung
				p_target.m_DatumDruck = Me.m_DatumDruck
				p_target.m_DatumAenderung = Me.m_DatumAenderung
				p_target.m_DatumBenutzerdefiniert = Me.m_DatumBenutzerdefiniert
				p_target.m_LandISO = Me.m_LandISO
				p_target.m_BlitzschutzVorhanden = Me.m_BlitzschutzVorhanden
				p_target.m_UessTyp2 = Me.m_UessTyp2
			End If
		End If
	End Sub

	''' <summary>
	''' Delegates to the shared overload, so a Nothing argument gives False here, because Me is
	''' never Nothing.
	''' </summary>
	Public Overloads Function Equals(p_obj As Projektdaten) As Boolean
		Return Projektdaten.Equals(Me, p_obj)
	End Function

	Public Overloads Shared Function Equals(p_objA As Projektdaten, p_objB As Projektdaten) As Boolean
		'Untersuche auf Nothing
		If ((p_objA Is Nothing) And (p_objB Is Nothing)) Then
			Return True
		End If
		If (Not (p_objA Is Nothing) And (p_objB Is Nothing)) Then
			Return False
		End If
		If ((p_objA Is Nothing) And Not (p_objB Is Nothing)) Then
			Return False
		End If

		' Compares the doubles exactly, so 0.1 + 0.2 does not equal 0.3.
		If p_objA.Zuschlag <> p_objB.Zuschlag Then
			Return False
		End If
		' The strings are compared ignoring case in the current culture ("Dach" equals "DACH");
		' Nothing equals Nothing but not "".
		If String.Equals(p_objA.m_Beschreibung, p_objB.m_Beschreibung, StringComparison.CurrentCultureIgnoreCase) = False Then
			Return False
		End If
		If String.Equals(p_objA.m_Projektname, p_objB.m_Projektname, StringComparison.CurrentCultureIgnoreCase) = False Then
			Return False
		End If
		If String.Equals(p_objA.m_Projektnummer, p_objB.m_Projektnummer, StringComparison.CurrentCultureIgnoreCase) = False Then
			Return False
		End If

		' Compares the contacts through the shared Ansprechpartner.Equals, so two Nothing contacts
		' are handled there.
		If Galnelio.Kontakt.Ansprechpartner.Equals(p_objA.m_Ansprechpartner, p_objB.m_Ansprechpartner) = False Then
			Return False
		End If

		If String.Equals(p_objA.m_GrundstueckBezeichnung, p_objB.m_GrundstueckBezeichnung, StringComparison.CurrentCultureIgnoreCase) = False Then
			Return False
		End If
		If String.Equals(p_objA.m_Flurnummer, p_objB.m_Flurnummer, StringComparison.CurrentCultureIgnoreCase) = False Then
			Return False
		End If

		' DateTime.Equals compares ticks only, so the same tick count with a different Kind still
		' counts as equal.
		If DateTime.Equals(p_objA.m_DatumErstellung, p_objB.m_DatumErstellung) = False Then
			Return False
		End If
		If DateTime.Equals(p_objA.m_DatumDruck, p_objB.m_DatumDruck) = False Then
			Return False
		End If
		If DateTime.Equals(p_objA.m_DatumAenderung, p_objB.m_DatumAenderung) = False Then
			Return False
		End If
		If DateTime.Equals(p_objA.m_DatumBenutzerdefiniert, p_objB.m_DatumBenutzerdefiniert) = False Then
			Return False
		End If

		' The boxed integers are compared by value. ProjektID, LandISO, BlitzschutzVorhanden,
		' UessTyp2 and the inherited contact fields are not compared in this method.
		If Object.Equals(p_objA.m_EntfernungZumElekrischenStandort, p_objB.m_EntfernungZumElekrischenStandort) = False Then
			Return False
		End If
		Return True
	End Function
#End Region

	''' <summary>
	''' Die Angaben der Projektdatenmaske zu Baustelle, Montageplanung, Kontaktaufnahme und
	''' Abnahme (gehalten); Plz ist die Postleitzahl, Blitzschutz ist BlitzschutzVorhanden.
	''' </summary>
	Public Property Baustelle As String
	''' <summary>
	''' Neither this class's XML methods nor its CopyTo or Equals read or set these auto-properties,
	''' so Copy returns them at their defaults (Nothing, 0, DateTime.MinValue).
	''' </summary>
	Public Property Projektverantwortlicher As String
	Public Property SpracheAngebot As String
	Public Property Sprache As Object
	Public Property MontageplanungVornameAnsprechpartner As String
	Public Property MontageplanungNahmeAnsprechpartner As String
	Public Property Breitengrad As String
	Public Property Laengengrad As String
	Public Property Bemerkung As String
	Public Property Monteurstunden As Decimal
	Public Property DatumErsteKontaktaufnahme As DateTime
	Public Property DatumLetzteKontaktaufnahme As DateTime
	Public Property DatumAbnahme As DateTime

	''' <summary>Typ 2 des Blitzschutzes bzw. der Überspannungsschutz Typ 2 ohne ihn: gespeichert als UessTyp2.</summary>
	Public Property BlitzschutzTyp2 As Boolean
		Get
			' Another name for UessTyp2, so setting it also changes InnererBlitzschutz and the
			' serialized UessTyp2 element.
			Return Me.UessTyp2
		End Get
		Set(ByVal value As Boolean)
			Me.UessTyp2 = value
		End Set
	End Property

	Public Property Plz() As String
		Get
			' Another name for the inherited Postleitzahl, so it is written, copied and read back
			' wherever the base handles Postleitzahl.
			Return Me.Postleitzahl
		End Get
		Set(ByVal value As String)
			Me.Postleitzahl = value
		End Set
	End Property

	''' <summary>Der Zeitpunkt der letzten Änderung (DatumAenderung).</summary>
	Public Property LetzteAenderung() As DateTime
		Get
			' Another name for DatumAenderung, so values set here are serialized, copied and
			' compared.
			Return Me.DatumAenderung
		End Get
		Set(ByVal value As DateTime)
			Me.DatumAenderung = value
		End Set
	End Property

	''' <summary>Kundennummer des Projektkunden und Kommission des Auftrags, wie die Übernahmen sie setzen (gehalten).</summary>
	Public Property Kundennummer As String
	''' <summary>
	''' Typed as Object, so any value can be held here, and nothing in this class converts it.
	''' </summary>
	Public Property Kommission As Object
	''' <summary>Programmversion, Angebotsnummer und Berechnungsversion für den Projektdatenblock der Zusammenfassung (gehalten; ohne Version entfällt deren Zeile).</summary>
	Public Property pvScoutVersion As Version
	Public Property Angebotsnummer As String
	Public Property Berechnungsversion As String

	''' <summary>
	''' A third name for BlitzschutzVorhanden, next to AeussererBlitzschutz; setting any one of them
	''' changes what the others return.
	''' </summary>
	Public Property Blitzschutz() As Boolean
		Get
			Return Me.BlitzschutzVorhanden
		End Get
		Set(ByVal value As Boolean)
			Me.BlitzschutzVorhanden = value
		End Set
	End Property

	''' <summary>
	''' Der Blitzschutz unter den Namen, unter denen die Zusammenfassung ihn druckt: äußerer Blitzschutz
	''' ist BlitzschutzVorhanden, innerer Blitzschutz der Überspannungsschutz Typ 2 (UessTyp2).
	''' </summary>
	Public ReadOnly Property AeussererBlitzschutz() As Boolean
		Get
			Return Me.BlitzschutzVorhanden
		End Get
	End Property

	''' <summary>
	''' Read-only view of UessTyp2; the flag is changed through UessTyp2 or BlitzschutzTyp2.
	''' </summary>
	Public ReadOnly Property InnererBlitzschutz() As Boolean
		Get
			Return Me.UessTyp2
		End Get
	End Property

	''' <summary>Die Einspeisevergütung der drei Leistungsstufen, wie die Wirtschaftlichkeitsmaske sie setzt (gehalten).</summary>
	Public Property VerguetungStufe1 As Decimal
	''' <summary>
	''' Like VerguetungStufe1, these stages are kept only in memory and are not written by WriteXml
	''' or set by CopyTo.
	''' </summary>
	Public Property VerguetungStufe2 As Decimal
	Public Property VerguetungStufe3 As Decimal

End Class
End Namespace
