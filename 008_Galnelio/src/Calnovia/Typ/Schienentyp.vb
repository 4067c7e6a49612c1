' Describes one rail profile type: its display name, Bezeichnung, cable-duct flag, profile kinds,
' mounting options per Gestellsystem, eight numeric values, and the lists of rail types that fit
' with it. When read from XML, the fitting types arrive only as keys (their Bezeichnung). The lazy
' list getters resolve those keys through the database module on first read. WriteXml goes the
' other way and writes each fitting type's Bezeichnung. Bezeichnung also selects the static-value
' table loaded from resources, the sort rank, and the connector and end-cap article numbers.
' Cloning copies field by field, and equality compares most fields one by one.
Imports System.Xml
Imports System.IO
Imports Galnelio.Statik
Imports Galnelio.Artikel
Imports Galnelio.Interface.Artikel
Imports Galnelio.Typ
Imports Calnovia.Artikel
Imports Galnelio.Datentypen

Namespace Calnovia.Typ
Partial Public Class Schienentyp
	Inherits Galnelio.BasisKlasse

#Region "Serialisierung"
	''' <summary>
	''' Element and attribute names shared by ReadXMLSelect and WriteXml; renaming one changes the
	''' file format for both reading and writing, so older files would no longer be recognised.
	''' </summary>
	Protected Const c_XML_ELEMENT_STATIKWERTETABELLE = "StatikWerteTabelle"
	Protected Const c_XML_ELEMENT_LISTE_ARTEN = "Arten"
	Protected Const c_XML_ELEMENT_ART = "Art"
	Protected Const c_XML_ELEMENT_NAME = "Name"
	Protected Const c_XML_ELEMENT_KABELKANAL = "Kabelkanal"
	Protected Const c_XML_ELEMENT_BEZEICHNUNG = "Bezeichnung"
	Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN = "Basisschienen"
	''' <summary>
	''' Only WriteXml uses the single-item names; ReadXMLSelect takes each child of a list by
	''' position and reads its text without checking its name.
	''' </summary>
	Protected Const c_XML_ELEMENT_BASISSCHIENE = "Basisschiene"
	Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN = "Modultraegerschienen"
	Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE = "Modultraegerschiene"
	Protected Const c_XML_ATTRIBUTE_TYP = "Type"
	Protected Const c_XML_ELEMENT_MONTAGE_MOEGLICHKEITEN = "Montagemoeglichkeiten"
	Protected Const c_XML_ATTRIBUTE_MONTAGEART_OBERPROFIL = "MontageartOberprofil"
	Protected Const c_XML_ATTRIBUTE_MONTAGEART_UNTERPROFIL = "MontageartUnterprofil"

	Protected Const c_XML_ELEMENT_A_MM2 As String = "A_mm2"
	Protected Const c_XML_ELEMENT_WY_CM3 As String = "Wy_cm3"
	Protected Const c_XML_ELEMENT_WZ_CM_3 As String = "Wz_cm3"
	Protected Const c_XML_ELEMENT_IY_CM4 As String = "Iy_cm4"
	Protected Const c_XML_ELEMENT_IZ_CM4 As String = "Iz_cm4"
	Protected Const c_XML_ELEMENT_B_MM As String = "B_mm"
	Protected Const c_XML_ELEMENT_H_MM As String = "H_mm"
	Protected Const c_XML_ELEMENT_G_KGPROM As String = "G_kgProM"
#End Region

#Region "Konstanten"
	''' <summary>
	''' Profile names are compared exactly against Bezeichnung in getSortValue, getVerbinder,
	''' getEndkappe and getZusatzVerbinder.
	''' </summary>
	Public Const c_PROFIL_ECO = "ECO"
	Public Const c_PROFIL_SOLO = "SOLO"
	Public Const c_PROFIL_SOLOLIGHT = "SOLOLIGHT"
	Public Const c_PROFIL_SOLOPLUS = "SOLOPLUS"
	Public Const c_PROFIL_PROFI = "PROFI"
	Public Const c_PROFIL_PROFIPLUS = "PROFIPLUS"

	''' <summary>
	''' The FIXZ names have no rank in getSortValue, so they sort after the six profiles above.
	''' </summary>
	Public Const c_PROFIL_FIXZ7_UNTEN = "FIXZ7_UNTEN"
	Public Const c_PROFIL_FIXZ15_UNTEN = "FIXZ15_UNTEN"

	Public Const c_PROFIL_FIXZ7_OBEN = "FIXZ7_OBEN"
	Public Const c_PROFIL_FIXZ15_OBEN = "FIXZ15_OBEN"
#End Region

#Region "Parameter"
	Private m_StatikWerteTabelle As StatikWerteTabelle
	Private m_Arten As List(Of Profilart)
	Private m_Name As IArtikelText
	Private m_Kabelkanal As Boolean
	Private m_Bezeichnung As String

	''' <summary>
	''' Gibt die Statikwertetabelle zurück, die aus den Ressourcen zur Bezeichnung gelesen wird
	''' </summary>
	Public Property StatikWerteTabelle() As StatikWerteTabelle
		Get
			' Each read rebuilds the table from the resource string named by Bezeichnung and
			' overwrites the field. A value given to the setter, the constructor or ReadXMLSelect
			' is therefore replaced on the next Get. WriteXml and the copy constructor read the
			' field directly and so see the stored value instead.
			m_StatikWerteTabelle = New StatikWerteTabelle(New StringReader(Global.My.Resources.ResourceManager.GetString(Me.Bezeichnung)))
			Return m_StatikWerteTabelle
		End Get
		Set(ByVal value As StatikWerteTabelle)
			m_StatikWerteTabelle = value
		End Set
	End Property

	Public Property Arten() As List(Of Profilart)
		Get
			Return m_Arten
		End Get
		Set(ByVal value As List(Of Profilart))
			m_Arten = value
		End Set
	End Property

	Public Property Name() As IArtikelText
		Get
			Return m_Name
		End Get
		Set(ByVal value As IArtikelText)
			m_Name = value
		End Set
	End Property

	Public Property Kabelkanal() As Boolean
		Get
			Return m_Kabelkanal
		End Get
		Set(ByVal value As Boolean)
			m_Kabelkanal = value
		End Set
	End Property

	Public Property Bezeichnung() As String
		Get
			Return m_Bezeichnung
		End Get
		Set(ByVal value As String)
			m_Bezeichnung = value
		End Set
	End Property

	''' <summary>
	''' Resolved fitting types; Nothing or an empty list both mean "not yet resolved" to the getter
	''' below.
	''' </summary>
	Private m_PassendeBasisSchienenTypen As List(Of Schienentyp)

	''' <summary>
	''' Gibt die passenden Basisschienen zurück und macht daraus Schienen Objekte
	''' </summary>
	Public Property PassendeBasisSchienenTypen() As List(Of Schienentyp)
		Get
			' An empty list also triggers the rebuild. A type whose keys all fail to resolve
			' therefore repeats every database lookup on each read.
			If m_PassendeBasisSchienenTypen Is Nothing OrElse m_PassendeBasisSchienenTypen.Count = 0 Then
				m_PassendeBasisSchienenTypen = New List(Of Schienentyp)()
				If Not m_PassendeBasisschienenKeys Is Nothing Then
					For Each b In m_PassendeBasisschienenKeys
						Dim s As Schienentyp
						' Keys are Bezeichnung strings. Lookups that return Nothing are skipped,
						' so the result can be shorter than the key list.
						s = ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp(b)
						If Not s Is Nothing Then
							m_PassendeBasisSchienenTypen.Add(s)
						End If
					Next
				End If
			End If
			Return m_PassendeBasisSchienenTypen
		End Get
		Set(ByVal value As List(Of Schienentyp))
			m_PassendeBasisSchienenTypen = value
		End Set
	End Property

	Private m_PassendeModultraegerSchienenTypen As List(Of Schienentyp)
	Public Property PassendeModultraegerSchienenTypen() As List(Of Schienentyp)
		Get
			' Same lazy rule as PassendeBasisSchienenTypen: rebuild from the keys whenever the
			' list is Nothing or empty.
			If m_PassendeModultraegerSchienenTypen Is Nothing OrElse m_PassendeModultraegerSchienenTypen.Count = 0 Then
				m_PassendeModultraegerSchienenTypen = New List(Of Schienentyp)()
				If Not m_PassendeModultraegerschienenKeys Is Nothing Then
					For Each b In m_PassendeModultraegerschienenKeys
						Dim s As Schienentyp
						s = ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp(b)
						If Not s Is Nothing Then
							m_PassendeModultraegerSchienenTypen.Add(s)
						End If
					Next
				End If
			End If
			Return m_PassendeModultraegerSchienenTypen
		End Get
		Set(ByVal value As List(Of Schienentyp))
			m_PassendeModultraegerSchienenTypen = value
		End Set
	End Property

	''' <summary>
	''' Sorts the stored list in place, so later reads of PassendeModultraegerSchienenTypen return
	''' the sorted order. The list is loaded through PassendeModultraegerSchienenTypen first.
	''' </summary>
	Public ReadOnly Property GetPassendeModultraegerSchienenTypenSorted() As List(Of Schienentyp)
		Get
			' TypeOf ... Is is False only for Nothing. Reading the property here first runs the
			' lazy load, so the field is filled before Sort runs on it.
			If TypeOf (PassendeModultraegerSchienenTypen) Is List(Of Schienentyp) Then
				m_PassendeModultraegerSchienenTypen.Sort(AddressOf Sort)
			End If
			Return m_PassendeModultraegerSchienenTypen
		End Get
	End Property

	''' <summary>
	''' Maps each Gestellsystem to the Profilart values that can be mounted on it. In XML, each
	''' entry becomes one child element carrying two Boolean attributes.
	''' </summary>
	Private m_MontageMoeglichkeit As Dictionary(Of Gestellsystem, List(Of Profilart))
	Public Property MontageMoeglichkeit() As Dictionary(Of Gestellsystem, List(Of Profilart))
		Get
			Return m_MontageMoeglichkeit
		End Get
		Set(ByVal value As Dictionary(Of Gestellsystem, List(Of Profilart)))
			m_MontageMoeglichkeit = value
		End Set
	End Property


	''' <summary>
	''' Zero until set by the full constructor or read from XML. WriteXml always writes all eight,
	''' and Equals compares them exactly.
	''' </summary>
	Private m_A_mm2 As Double = 0
	Private m_Wy_cm3 As Double = 0
	Private m_Wz_cm3 As Double = 0
	Private m_Iy_cm4 As Double = 0
	Private m_Iz_cm4 As Double = 0
	Private m_B_mm As Double = 0
	Private m_H_mm As Double = 0
	Private m_G_kgProM As Double = 0

#Region "Getter"

	''' <summary>
	''' Bezeichnung keys collected by ReadXMLSelect, which the lazy getters turn into Schienentyp
	''' objects. The copy constructor copies them; the full constructor leaves them Nothing.
	''' </summary>
	Private m_PassendeBasisschienenKeys As List(Of String)
	Private m_PassendeModultraegerschienenKeys As List(Of String)

	Public Property A_mm2() As Double
		Get
			Return m_A_mm2
		End Get
		Set(ByVal value As Double)
			m_A_mm2 = value
		End Set
	End Property

	Public Property Wy_cm3() As Double
		Get
			Return m_Wy_cm3
		End Get
		Set(ByVal value As Double)
			m_Wy_cm3 = value
		End Set
	End Property
	Public Property Wz_cm3() As Double
		Get
			Return m_Wz_cm3
		End Get
		Set(ByVal value As Double)
			m_Wz_cm3 = value
		End Set
	End Property
	Public Property Iy_cm4() As Double
		Get
			Return m_Iy_cm4
		End Get
		Set(ByVal value As Double)
			m_Iy_cm4 = value
		End Set
	End Property
	Public Property Iz_cm4() As Double
		Get
			Return m_Iz_cm4
		End Get
		Set(ByVal value As Double)
			m_Iz_cm4 = value
		End Set
	End Property
	Public Property B_mm() As Double
		Get
			Return m_B_mm
		End Get
		Set(ByVal value As Double)
			m_B_mm = value
		End Set
	End Property
	Public Property H_mm() As Double
		Get
			Return m_H_mm
		End Get
		Set(ByVal value As Double)
			m_H_mm = value
		End Set
	End Property
	Public Property G_kgProM() As Double
		Get
			Return m_G_kgProM
		End Get
		Set(ByVal value As Double)
			m_G_kgProM = value
		End Set
	End Property
#End Region

	''' <summary>
	''' Protected access to the base-rail key list; the property name is spelled differently from
	''' the field and from the public list property.
	''' </summary>
	Protected Property PassenBasisSchienenKeys() As List(Of String)
		Get
			Return m_PassendeBasisschienenKeys
		End Get
		Set(ByVal value As List(Of String))
			m_PassendeBasisschienenKeys = value
		End Set
	End Property

	Protected Property PassendeModultraegerschienenKeys() As List(Of String)
		Get
			Return m_PassendeModultraegerschienenKeys
		End Get
		Set(ByVal value As List(Of String))
			m_PassendeModultraegerschienenKeys = value
		End Set
	End Property

#End Region

#Region "Konstruktor"

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Kopierkonstruktor (Clone): alle Werte der Vorlage, die Listen als eigene Kopien.
	''' </summary>
	Public Sub New(ByVal p_Schienentyp As Schienentyp)
		' StatikWerteTabelle, Name and MontageMoeglichkeit are assigned by reference, so the clone
		' shares those objects with the template. For example, adding to one dictionary shows in
		' both.
		MyBase.New()
		m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
		If Not p_Schienentyp.m_Arten Is Nothing Then m_Arten = New List(Of Profilart)(p_Schienentyp.m_Arten)
		m_Name = p_Schienentyp.m_Name
		m_Kabelkanal = p_Schienentyp.m_Kabelkanal
		m_Bezeichnung = p_Schienentyp.m_Bezeichnung
		' Fields are read directly rather than through the properties, so cloning triggers neither
		' the lazy database lookup nor the resource reload. The copied lists still hold the same
		' Schienentyp objects.
		If Not p_Schienentyp.m_PassendeBasisSchienenTypen Is Nothing Then m_PassendeBasisSchienenTypen = New List(Of Schienentyp)(p_Schienentyp.m_PassendeBasisSchienenTypen)
		If Not p_Schienentyp.m_PassendeModultraegerSchienenTypen Is Nothing Then m_PassendeModultraegerSchienenTypen = New List(Of Schienentyp)(p_Schienentyp.m_PassendeModultraegerSchienenTypen)
		If Not p_Schienentyp.m_PassendeBasisschienenKeys Is Nothing Then m_PassendeBasisschienenKeys = New List(Of String)(p_Schienentyp.m_PassendeBasisschienenKeys)
		If Not p_Schienentyp.m_PassendeModultraegerschienenKeys Is Nothing Then m_PassendeModultraegerschienenKeys = New List(Of String)(p_Schienentyp.m_PassendeModultraegerschienenKeys)
		m_MontageMoeglichkeit = p_Schienentyp.m_MontageMoeglichkeit
		m_A_mm2 = p_Schienentyp.m_A_mm2
		m_Wy_cm3 = p_Schienentyp.m_Wy_cm3
		m_Wz_cm3 = p_Schienentyp.m_Wz_cm3
		m_Iy_cm4 = p_Schienentyp.m_Iy_cm4
		m_Iz_cm4 = p_Schienentyp.m_Iz_cm4
		m_B_mm = p_Schienentyp.m_B_mm
		m_H_mm = p_Schienentyp.m_H_mm
		m_G_kgProM = p_Schienentyp.m_G_kgProM
	End Sub

	''' <summary>
	''' Erzeugt Schienentyp Objekt, um daraus weitere Typen zu erzeugen
	''' </summary>
	''' <param name="p_Spannweitentabelle">Die Spannweitentabelle</param>
	''' <param name="p_Arten">Die Arten der Schiene</param>
	''' <param name="p_Name">Name der Schiene</param>
	''' <param name="p_Kabelkanal">Ist die Schiene auch ein Kabelkanal?</param>
	''' <param name="p_Bezeichnung">Bezeichnung der Schiene</param>
	''' <param name="p_PassendeBasisschienenTypen">Liste der passenden Basisschienen</param>
	''' <param name="p_PassendeModultraegerschienenTypen">Liste der passenden Modultraegerschienen</param>
	''' <param name="p_MonategMoeglichkeit">Die Montagemöglichkeiten je Gestellsystem</param>
	Public Sub New(ByVal p_Spannweitentabelle As StatikWerteTabelle, _
 ByVal p_Arten As List(Of Profilart), _
 ByVal p_Name As IArtikelText, _
 ByVal p_Kabelkanal As Boolean, _
 ByVal p_Bezeichnung As String, _
 ByVal p_PassendeBasisschienenTypen As List(Of Schienentyp), _
 ByVal p_PassendeModultraegerschienenTypen As List(Of Schienentyp), _
 ByVal p_MonategMoeglichkeit As Dictionary(Of Gestellsystem, List(Of Profilart)), _
 ByVal p_A_mm2 As Double, _
 ByVal p_Wy_cm3 As Double, _
 ByVal p_Wz_cm3 As Double, _
 ByVal p_Iy_cm4 As Double, _
 ByVal p_Iz_cm4 As Double, _
 ByVal p_B_mm As Double, _
 ByVal p_H_mm As Double, _
 ByVal p_G_kgProM As Double)

		' Lists and the dictionary are stored as given, without copying. No key lists are set, so
		' if an empty fitting-type list is passed, the lazy getter has nothing to resolve and the
		' list stays empty.
		m_StatikWerteTabelle = p_Spannweitentabelle
		m_Arten = p_Arten
		m_Name = p_Name
		m_Kabelkanal = p_Kabelkanal
		m_Bezeichnung = p_Bezeichnung
		m_PassendeBasisSchienenTypen = p_PassendeBasisschienenTypen
		m_PassendeModultraegerSchienenTypen = p_PassendeModultraegerschienenTypen
		m_MontageMoeglichkeit = p_MonategMoeglichkeit
		m_A_mm2 = p_A_mm2
		m_Wy_cm3 = p_Wy_cm3
		m_Wz_cm3 = p_Wz_cm3
		m_Iz_cm4 = p_Iz_cm4
		m_Iy_cm4 = p_Iy_cm4
		m_B_mm = p_B_mm
		m_H_mm = p_H_mm
		m_G_kgProM = p_G_kgProM
	End Sub

#End Region

#Region "Sort"

	''' <summary>
	''' Comparison delegate for List.Sort, ascending by getSortValue. For example, SOLO (2) against
	''' PROFI (3) returns -1.
	''' </summary>
	Public Shared Function Sort(ByVal p_objA As Schienentyp, ByVal p_objB As Schienentyp) As Integer
		If (p_objA Is Nothing) Then
			Return 0
		End If
		If (p_objB Is Nothing) Then
			Return 0
		End If
		If p_objA.getSortValue() < p_objB.getSortValue() Then
			Return -1
		ElseIf p_objA.getSortValue() > p_objB.getSortValue() Then
			Return 1
		End If
		Return 0
	End Function

	Public Function getSortValue() As Integer
		' Names not listed keep Integer.MaxValue, so FIXZ and unknown profiles sort after all six
		' ranked ones and tie with each other. PROFI (3) ranks ahead of SOLOPLUS (4).
		Dim Order As Integer = Integer.MaxValue
		Select Case Me.Bezeichnung
			Case c_PROFIL_ECO
				Order = 0
			Case c_PROFIL_SOLOLIGHT
				Order = 1
			Case c_PROFIL_SOLO
				Order = 2
			Case c_PROFIL_PROFI
				Order = 3
			Case c_PROFIL_SOLOPLUS
				Order = 4
			Case c_PROFIL_PROFIPLUS
				Order = 5
		End Select
		Return Order
	End Function


#End Region


#Region "Serialisieren"
	''' <summary>
	''' Called with the reader on a child element's start tag. Known names are handled here and
	''' return True; anything else goes to the base class. Each case has to leave the reader past
	''' the element it consumed, or the caller's loop loses its place.
	''' </summary>
	Public Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean
		Select Case reader.LocalName
			Case c_XML_ELEMENT_NAME
				m_Name = New ArtikelText()
				m_Name.ReadXml(reader)
			Case c_XML_ELEMENT_BEZEICHNUNG
				m_Bezeichnung = reader.ReadElementString()
			Case c_XML_ELEMENT_KABELKANAL
				m_Kabelkanal = XmlConvert.ToBoolean(reader.ReadElementString())
			Case c_XML_ELEMENT_STATIKWERTETABELLE
				m_StatikWerteTabelle = New StatikWerteTabelle()
				m_StatikWerteTabelle.ReadXml(reader)
			Case c_XML_ELEMENT_LISTE_BASISSCHIENEN
				' Assigning an empty list makes the lazy getter resolve the keys collected below
				' on its next read.
				PassendeBasisSchienenTypen = New List(Of Schienentyp)()
				' The two Read calls step off the list's start tag and over the node after it, so
				' the loop starts on the first child element. This relies on whitespace between
				' the tags.
				reader.Read()
				reader.Read()
				' Keys are appended to an existing list, so reading the same list element twice
				' yields duplicate keys.
				If m_PassendeBasisschienenKeys Is Nothing Then
					m_PassendeBasisschienenKeys = New List(Of String)()
				End If
				While (reader.NodeType <> XmlNodeType.EndElement)
					If (reader.LocalName = c_XML_ELEMENT_LISTE_BASISSCHIENEN) Then
						Exit While
					End If
					' ReadElementString returns the child's text and moves past its end tag. The
					' following Read skips the whitespace before the next child, so the loop ends
					' on the list's closing tag.
					Dim k As String = reader.ReadElementString()
					m_PassendeBasisschienenKeys.Add(k)
					reader.Read()
				End While
				' Consumes the list's closing tag so the caller continues with the next sibling.
				reader.Read()
			Case c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN
				PassendeModultraegerSchienenTypen = New List(Of Schienentyp)()
				reader.Read()
				reader.Read()
				If m_PassendeModultraegerschienenKeys Is Nothing Then
					m_PassendeModultraegerschienenKeys = New List(Of String)()
				End If
				While (reader.NodeType <> XmlNodeType.EndElement)
					If (reader.LocalName = c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN) Then
						Exit While
					End If
					Dim k As String = reader.ReadElementString()
					m_PassendeModultraegerschienenKeys.Add(k)
					reader.Read()
				End While
				reader.Read()
			Case c_XML_ELEMENT_A_MM2
				m_A_mm2 = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_WY_CM3
				m_Wy_cm3 = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_WZ_CM_3
				m_Wz_cm3 = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_IY_CM4
				m_Iy_cm4 = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_IZ_CM4
				m_Iz_cm4 = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_B_MM
				m_B_mm = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_H_MM
				m_H_mm = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_G_KGPROM
				m_G_kgProM = XmlConvert.ToDouble(reader.ReadElementString())
			Case c_XML_ELEMENT_LISTE_ARTEN
				m_Arten = New List(Of Profilart)()
				' Here MoveToContent skips whitespace, rather than relying on a second Read as in
				' the list cases.
				reader.Read()
				reader.MoveToContent()
				While (reader.NodeType <> XmlNodeType.EndElement)
					If (reader.LocalName = c_XML_ELEMENT_ART) Then
						Dim art As Profilart
						' WriteXml stores each Art as its integer value, and Enum.Parse accepts
						' numeric strings. For example, "1" parses to the Profilart whose value is
						' 1.
						art = CType(Profilart.Parse(GetType(Profilart), reader.ReadElementString()), Profilart)
						Arten.Add(art)
					ElseIf reader.LocalName.Equals(String.Empty) Then
						reader.Read()
					End If
				End While
				reader.Read()
			Case c_XML_ELEMENT_MONTAGE_MOEGLICHKEITEN
				MontageMoeglichkeit = New Dictionary(Of Gestellsystem, List(Of Profilart))()
				reader.Read()
				reader.Read()
				While (reader.NodeType <> XmlNodeType.EndElement)
					If (reader.LocalName = c_XML_ELEMENT_MONTAGE_MOEGLICHKEITEN) Then
						Exit While
					End If
					If String.IsNullOrEmpty(reader.LocalName) Then
						reader.Read()
					Else
						Dim elementName As String = reader.LocalName
						' Worked case: MontageartOberprofil="true" and
						' MontageartUnterprofil="false" yields [Modultraegerprofil]; both true
						' yields Modultraegerprofil followed by Basisprofil.
						Dim oberprofil As Boolean = XmlConvert.ToBoolean(reader.GetAttribute(c_XML_ATTRIBUTE_MONTAGEART_OBERPROFIL))
						Dim unterprofil As Boolean = XmlConvert.ToBoolean(reader.GetAttribute(c_XML_ATTRIBUTE_MONTAGEART_UNTERPROFIL))
						Dim v As List(Of Profilart) = New List(Of Profilart)()
						If oberprofil Then
							v.Add(Profilart.Modultraegerprofil)
						End If
						If unterprofil Then
							v.Add(Profilart.Basisprofil)
						End If
						Dim key As Gestellsystem = Nothing
						' The element name is matched to the Gestellsystem with an equal TextKey.
						' Unmatched names are read past and dropped, and Dictionary.Add throws if
						' the same system appears twice.
						For Each system As Gestellsystem In Gestellsystem.getValue()
							If system.TextKey.Equals(elementName) Then
								key = system
								Exit For
							End If
						Next
						If Not key Is Nothing Then
							MontageMoeglichkeit.Add(key, v)
							reader.ReadElementString()
						Else
							reader.ReadElementString()
						End If
					End If
				End While
				' The end tag is consumed only when the reader actually stands on the container's
				' closing tag.
				If reader.LocalName = c_XML_ELEMENT_MONTAGE_MOEGLICHKEITEN AndAlso reader.NodeType = XmlNodeType.EndElement Then
					reader.ReadEndElement()
				End If
			Case Else
				Return MyBase.ReadXMLSelect(reader)
		End Select
		Return True
	End Function

	''' <summary>
	''' Base content is written first. The reader dispatches by element name, so the order below
	''' only affects the file's layout.
	''' </summary>
	Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
		MyBase.WriteXml(writer)

		' Uses the field rather than the property, so writing does not reload the table from
		' resources.
		If Not m_StatikWerteTabelle Is Nothing Then
			writer.WriteStartElement(Schienentyp.c_XML_ELEMENT_STATIKWERTETABELLE)
			m_StatikWerteTabelle.WriteXml(writer)
			writer.WriteEndElement()
		End If

		If Not Arten Is Nothing AndAlso Arten.Count > 0 Then
			writer.WriteStartElement(Schienentyp.c_XML_ELEMENT_LISTE_ARTEN)
			For Each art As Profilart In Me.Arten
				writer.WriteElementString(Schienentyp.c_XML_ELEMENT_ART, XmlConvert.ToString(CInt(art)))
			Next
			writer.WriteEndElement()
		End If

		If Not m_Name Is Nothing Then
			writer.WriteStartElement(Schienentyp.c_XML_ELEMENT_NAME)
			m_Name.WriteXml(writer)
			writer.WriteEndElement()
		End If
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(m_Kabelkanal))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)

		' Reading the property runs the lazy lookup. Keys that came from XML are written back only
		' if they still resolve in the database; unresolved keys are not saved again.
		If Not PassendeBasisSchienenTypen Is Nothing AndAlso PassendeBasisSchienenTypen.Count > 0 Then
			Dim bs As Schienentyp
			writer.WriteStartElement(Schienentyp.c_XML_ELEMENT_LISTE_BASISSCHIENEN)
			For Each bs In PassendeBasisSchienenTypen
				writer.WriteElementString(Schienentyp.c_XML_ELEMENT_BASISSCHIENE, bs.Bezeichnung())
			Next
			writer.WriteEndElement()
		End If

		If Not PassendeModultraegerSchienenTypen Is Nothing AndAlso PassendeModultraegerSchienenTypen.Count > 0 Then
			Dim bs As Schienentyp
			writer.WriteStartElement(Schienentyp.c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN)
			For Each bs In PassendeModultraegerSchienenTypen
				writer.WriteElementString(Schienentyp.c_XML_ELEMENT_MODULTRAEGERSCHIENE, bs.Bezeichnung())
			Next
			writer.WriteEndElement()
		End If

		Dim key As Gestellsystem = Nothing
		If Not Me.MontageMoeglichkeit Is Nothing Then
			' An empty dictionary still produces an empty container element; only Nothing
			' suppresses it.
			writer.WriteStartElement(Schienentyp.c_XML_ELEMENT_MONTAGE_MOEGLICHKEITEN)
			Dim keys As Dictionary(Of Gestellsystem, List(Of Profilart)).KeyCollection = Me.MontageMoeglichkeit.Keys()
			For Each key In keys
				' Each entry is written as an element named by the system's TextKey, with the same
				' attribute pair that ReadXMLSelect turns back into Profilart values.
				writer.WriteStartElement(key.TextKey)
				Dim value As List(Of Profilart) = Me.MontageMoeglichkeit.Item(key)
				writer.WriteAttributeString(Schienentyp.c_XML_ATTRIBUTE_MONTAGEART_UNTERPROFIL, XmlConvert.ToString(value.Contains(Profilart.Basisprofil)))
				writer.WriteAttributeString(Schienentyp.c_XML_ATTRIBUTE_MONTAGEART_OBERPROFIL, XmlConvert.ToString(value.Contains(Profilart.Modultraegerprofil)))
				writer.WriteEndElement()
			Next
			writer.WriteEndElement()
		End If

		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_A_MM2, XmlConvert.ToString(Me.A_mm2))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_WY_CM3, XmlConvert.ToString(Me.Wy_cm3))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_WZ_CM_3, XmlConvert.ToString(Me.Wz_cm3))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_IY_CM4, XmlConvert.ToString(Me.Iy_cm4))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_IZ_CM4, XmlConvert.ToString(Me.Iz_cm4))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_B_MM, XmlConvert.ToString(Me.B_mm))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_H_MM, XmlConvert.ToString(Me.H_mm))
		writer.WriteElementString(Schienentyp.c_XML_ELEMENT_G_KGPROM, XmlConvert.ToString(Me.G_kgProM))
	End Sub

#End Region

#Region "Funktionen"

	''' <summary>
	''' Gibt den Schienenmontageverbinder zurück
	''' (Verbinder von Schiene auf Modul)
	''' </summary>
	''' <param name="p_pvmodul">Modul für das der Verbinder gesucht werden soll</param>
	''' <returns>Der Verbinder</returns>
	Public Function getVerbinder(ByVal p_pvmodul As Galnelio.Artikel.PVModul) As Unterkonstruktion
		Dim schwarz As Boolean = ModPVscout.istPVModulSchwarz(p_pvmodul)
		Dim artikelnummer As String = ""
		' The connector article number comes from the TraegerProfilArt member chosen by
		' Bezeichnung; FIXZ15_UNTEN maps to FIXZ15_UNTEN20. Names outside the ten cases leave
		' artikelnummer at its initial value, and the lookup still runs with it.
		Select Case Me.Bezeichnung
			Case c_PROFIL_ECO
				artikelnummer = TraegerProfilArt.ECO_05.ArtikelNummerVerbinder
			Case c_PROFIL_SOLO
				artikelnummer = TraegerProfilArt.SOLO_05.ArtikelNummerVerbinder
			Case c_PROFIL_SOLOLIGHT
				artikelnummer = TraegerProfilArt.SOLO_LIGHT.ArtikelNummerVerbinder
			Case c_PROFIL_SOLOPLUS
				artikelnummer = TraegerProfilArt.SOLO_PLUS.ArtikelNummerVerbinder
			Case c_PROFIL_PROFI
				artikelnummer = TraegerProfilArt.PROFI_05.ArtikelNummerVerbinder
			Case c_PROFIL_PROFIPLUS
				artikelnummer = TraegerProfilArt.PROFIPLUS.ArtikelNummerVerbinder
			Case c_PROFIL_FIXZ7_OBEN
				artikelnummer = TraegerProfilArt.FIXZ7_OBEN.ArtikelNummerVerbinder
			Case c_PROFIL_FIXZ7_UNTEN
				artikelnummer = TraegerProfilArt.FIXZ7_UNTEN.ArtikelNummerVerbinder
			Case c_PROFIL_FIXZ15_OBEN
				artikelnummer = TraegerProfilArt.FIXZ15_OBEN.ArtikelNummerVerbinder
			Case c_PROFIL_FIXZ15_UNTEN
				artikelnummer = TraegerProfilArt.FIXZ15_UNTEN20.ArtikelNummerVerbinder
		End Select
		Return ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(artikelnummer)
	End Function

	''' <summary>
	''' Gibt den Zusatzverbinder zurück falls noch benötigt falls nicht ""
	''' </summary>
	''' <returns>Der Zusatzverbinder</returns>
	Public Function getZusatzVerbinder() As Unterkonstruktion
		Dim artikelnummer As String = ""
		' Only the two FIXZ15 names set an article number; every other name passes the initial
		' value to the lookup.
		Select Case Me.Bezeichnung
			Case c_PROFIL_FIXZ15_OBEN, c_PROFIL_FIXZ15_UNTEN
				artikelnummer = "ARTIKELNUMMER_ZUSATZVERBINDER"
		End Select
		Return ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(artikelnummer)
	End Function

	''' <summary>
	''' Gibt die Endkappe der Schiene zurück
	''' </summary>
	''' <param name="p_pvmodul">Der Typ des Moduls</param>
	Public Function getEndkappe(ByVal p_pvmodul As Galnelio.Artikel.PVModul) As Galnelio.Artikel.Artikel
		Dim artikelnummer As String
		' Only PROFI, SOLO and SOLOLIGHT get an end cap. All other names return Nothing without a
		' database lookup.
		If Me.Bezeichnung = c_PROFIL_PROFI OrElse Me.Bezeichnung = c_PROFIL_SOLO OrElse Me.Bezeichnung = c_PROFIL_SOLOLIGHT Then
			artikelnummer = "399360"
		Else
			Return Nothing
		End If
		Return ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(artikelnummer)
	End Function

#Region "ToString"
	Public Overrides Function ToString() As String
		' Requires Name to be set; with m_Name Nothing this throws a NullReferenceException.
		Return CStr(m_Name.getArtikelText())
	End Function
#End Region

#Region "Gleichheit"

	''' <summary>
	''' Base equality must hold first, and two Nothing values count as equal. StatikWerteTabelle,
	''' the fitting-type lists, their keys and MontageMoeglichkeit are not compared, so types that
	''' differ only there are equal.
	''' </summary>
	Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
		If (Not Galnelio.BasisKlasse.Equals(p1, p2)) Then
			Return False
		End If
		If p1 Is Nothing AndAlso p2 Is Nothing Then
			Return True
		End If
		If (Not TypeOf (p1) Is Schienentyp) Then
			Return False
		End If
		Dim s As Schienentyp = CType(p1, Schienentyp)
		Dim gleich As Schienentyp = CType(p2, Schienentyp)
		If (s.Arten Is Nothing AndAlso Not gleich.Arten Is Nothing) Then
			Return False
		End If
		If (Not s.Arten Is Nothing AndAlso gleich.Arten Is Nothing) Then
			Return False
		End If
		If (Not s.Arten Is Nothing AndAlso Not gleich.Arten Is Nothing) Then
			If (s.Arten.Count <> gleich.Arten.Count) Then
				Return False
			End If
			If (s.Arten.Count > 0) Then
				For i As Integer = 0 To s.Arten.Count - 1 Step 1
					' Arten are compared by position. For example, [Basisprofil,
					' Modultraegerprofil] against the reversed list returns False.
					If (s.Arten(i) <> gleich.Arten(i)) Then
						Return False
					End If
				Next
			End If
		End If
		If (s.m_Name Is Nothing AndAlso Not gleich.m_Name Is Nothing) Then
			Return False
		End If
		If (Not s.m_Name Is Nothing AndAlso gleich.m_Name Is Nothing) Then
			Return False
		End If
		If (Not s.m_Name Is Nothing) Then
			If (Not ArtikelText.Equals(s.Name, gleich.Name)) Then
				Return False
			End If
		End If
		If (s.m_Kabelkanal <> gleich.m_Kabelkanal) Then
			Return False
		End If
		If (Not String.Equals(s.m_Bezeichnung, gleich.m_Bezeichnung)) Then
			Return False
		End If
		' Doubles are compared exactly, with no tolerance, so values that differ only by rounding
		' make the types unequal.
		If (s.m_A_mm2 <> gleich.m_A_mm2) Then
			Return False
		End If
		If (s.m_Wy_cm3 <> gleich.m_Wy_cm3) Then
			Return False
		End If
		If (s.m_Wz_cm3 <> gleich.m_Wz_cm3) Then
			Return False
		End If
		If (s.m_Iy_cm4 <> gleich.m_Iy_cm4) Then
			Return False
		End If
		If (s.m_Iz_cm4 <> gleich.m_Iz_cm4) Then
			Return False
		End If
		If (s.m_B_mm <> gleich.m_B_mm) Then
			Return False
		End If
		If (s.m_H_mm <> gleich.m_H_mm) Then
			Return False
		End If
		If (s.m_G_kgProM <> gleich.m_G_kgProM) Then
			Return False
		End If
		Return True
	End Function

	Public Overloads Overrides Function Equals(ByVal p As Object) As Boolean
		' Delegates to the shared overload with this instance as the first argument.
		Return Schienentyp.Equals(Me, p)
	End Function

	Public Overrides Function Clone() As Object
		' Uses the copy constructor, so the clone follows its sharing rules for the table, name
		' and dictionary.
		Return New Schienentyp(Me)
	End Function

#End Region

#End Region
End Class
End Namespace
