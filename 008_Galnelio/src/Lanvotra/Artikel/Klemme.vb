' Holds article data that extends the base article with a module thickness range, grounding, edge
' distance, anodised and set flags, plus nested frame and clamp-type objects, and moves all of it
' to and from XML. ReadXml walks the child elements of the current element and hands each one to
' ReadXmlSelect, which fills the matching field or passes the element on to the base class.
' WriteXml writes the base fields first and then this class's own elements. The shared Equals and
' both operators compare the objects field by field, and Copy builds a new instance from the
' public properties.
Imports Galnelio.Typ
Imports System.Xml
Imports Galnelio.Artikel


Namespace Lanvotra.Artikel
''' <summary>
''' Klasse um Artikeldaten zu repräsentieren
''' </summary>
<System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
Public Class Klemme
    Inherits Galnelio.Artikel.Artikel


    ''' <summary>
    ''' Informiert über das Interface zum Lesen den Aufbau der Klemme
    ''' </summary>
    ''' <param name="p_reader">das zu Lesende Object</param>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        ' The Catch only rethrows the same exception, so the caller sees it as if no handler were
        ' present.
        Try
            ' A self-closing element is consumed in one step and leaves every field at its current
            ' value, which is the default on a new instance.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Try
            End If

            ' The element's own name is kept so the loop can recognise its matching end tag,
            ' whatever name the caller used.
            Dim name As String = p_reader.LocalName
            p_reader.ReadStartElement(name)

            Do

                ' The loop ends only on the end tag of the outer element; nested elements are
                ' consumed inside ReadXmlSelect or by Skip, so their end tags are not reached
                ' here.
                If p_reader.LocalName = name And p_reader.NodeType = XmlNodeType.EndElement Then
                    p_reader.ReadEndElement()
                    Return
                ElseIf p_reader.NodeType = XmlNodeType.Element Then
                    ' Child elements that neither this class nor the base class recognises are
                    ' skipped with their content.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                Else
                    ' Text, whitespace and comment nodes are stepped over; running out of input
                    ' ends the read without an end tag.
                    If Not p_reader.Read() Then Return
                End If
            Loop


        Catch ex As Exception
            Throw
        End Try

  End Sub


  ''' <summary>
  ''' Prüft, welcher Name eingelesen werden soll und gibt das Ergebniss zurück
  ''' </summary>
  ''' <param name="p_reader">das aus zu lesende Objekt</param>
  Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

    ' Elements are matched by name, so their order in the XML does not matter; the order used in
    ' WriteXml is not required when reading.
    Select Case p_reader.LocalName

      ' A nested element named Klemme is read recursively into this same object, so its children
      ' overwrite fields here.
      Case "Klemme"
        Me.ReadXml(p_reader)

      Case "MinModulDicke_mm"
        ' XmlConvert reads decimals in invariant form, so "4.5" gives 4.5 whatever the current
        ' culture is.
        m_MinModulDicke_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)

      Case "MaxModulDicke_mm"
        m_MaxModulDicke_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)

      Case "MitErdung"
        m_MitErdung = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

      Case "AbstandPVModule_mm"
        m_AbstandPVModule_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)

      Case "RahmenArt"
        ' A fresh frame object replaces any earlier one and is given the reader while it is
        ' positioned on the RahmenArt start tag, which mirrors the wrapper that WriteXml writes
        ' around it.
        m_RahmenArt = New PVModulrahmen()
        m_RahmenArt.ReadXml(p_reader)

      Case "KlemmenArt"
        m_KlemmenArt = New KlemmenArt
        m_KlemmenArt.ReadXml(p_reader)

      Case "Eloxiert"
        m_Eloxiert = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
        ' These explicit returns give the same True as the fall-through at the end of the Select.
        Return True

      Case "ArtikelSet"
        m_ArtikelSet = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
        Return True


      Case Else
        ' Unknown names go to the base class, whose answer decides whether ReadXml skips the
        ' element.
        Return MyBase.ReadXmlSelect(p_reader)

    End Select

    ' Each case above that handled an element reports it as consumed.
    Return True

  End Function

  ''' <summary>
  ''' Informiert über das Interface um das Objekt zu schreiben
  ''' </summary>
  ''' <param name="writer">das zu schreibende Objekt</param>
  Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

    ' Base article fields come first, so the output holds them as sibling elements ahead of this
    ' class's own elements.
    MyBase.WriteXml(writer)
    ' XmlConvert writes invariant text, and booleans come out as "true" or "false", which
    ' ToBoolean reads back.
    writer.WriteElementString("MinModulDicke_mm", System.Xml.XmlConvert.ToString(m_MinModulDicke_mm))
    writer.WriteElementString("MaxModulDicke_mm", System.Xml.XmlConvert.ToString(m_MaxModulDicke_mm))

    writer.WriteElementString("MitErdung", System.Xml.XmlConvert.ToString(m_MitErdung))
    writer.WriteElementString("AbstandPVModule_mm", System.Xml.XmlConvert.ToString(m_AbstandPVModule_mm))
    writer.WriteElementString("Eloxiert", System.Xml.XmlConvert.ToString(m_Eloxiert))
    ' A missing frame or clamp type produces no element at all, so reading such output leaves
    ' those fields as Nothing on a new instance.
    If m_RahmenArt IsNot Nothing Then
      writer.WriteStartElement("RahmenArt")
      m_RahmenArt.WriteXml(writer)
      writer.WriteEndElement()
    End If

    If m_KlemmenArt IsNot Nothing Then
      writer.WriteStartElement("KlemmenArt")
      m_KlemmenArt.WriteXml(writer)
      writer.WriteEndElement()
    End If

    writer.WriteElementString("ArtikelSet", System.Xml.XmlConvert.ToString(m_ArtikelSet))

  End Sub

#Region " Constructors "
  ''' <summary>
  ''' Initialisiert das Objekt
  ''' </summary>
  Public Sub New()

    MyBase.New()

  End Sub

#End Region

#Region " Methoden "

  ''' <summary>
  ''' The base comparison runs first, so two objects whose base article data differs return False
  ''' before any clamp field is compared.
  ''' </summary>
  Public Overloads Shared Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

    If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then Return False
    If objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm Then Return False
    If objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm Then Return False
    If objA.m_MitErdung <> objB.m_MitErdung Then Return False
    If objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm Then Return False
    ' The nested objects are compared with their own types' shared Equals rather than by
    ' reference.
    If Not PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) Then Return False
    If Not KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) Then Return False
    If objA.m_Eloxiert <> objB.m_Eloxiert Then Return False
    If objA.m_ArtikelSet <> objB.m_ArtikelSet Then Return False

    Return True

  End Function

  ''' <summary>
  ''' Builds the new instance through public properties: first the base article values, then this
  ''' class's fields.
  ''' </summary>
  Public Function Copy() As Klemme

    Dim toR As New Klemme

    toR.UpdateDatum = Me.UpdateDatum
    toR.Artikelnummer = Me.Artikelnummer
    toR.Hersteller = Me.Hersteller
    toR.Einheit = Me.Einheit
    toR.Image = Me.Image
    toR.HerstellerID = Me.HerstellerID
    toR.HerstellerWeb = Me.HerstellerWeb
    toR.VersionsNummer = Me.VersionsNummer
    toR.BestellNummer = Me.BestellNummer
    toR.VersionsZusatzNummer = Me.VersionsZusatzNummer
    toR.Preis = Me.Preis
    toR.Beschreibung1 = Me.Beschreibung1
    toR.Beschreibung2 = Me.Beschreibung2
    toR.Verpackungseinheit = Me.Verpackungseinheit
    toR.IstEigenerArtikel = Me.IstEigenerArtikel

    toR.MinModulDicke_mm = Me.MinModulDicke_mm
    toR.MaxModulDicke_mm = Me.MaxModulDicke_mm
    toR.MitErdung = Me.MitErdung
    toR.AbstandPVModule_mm = Me.AbstandPVModule_mm
    ' The frame and clamp type are assigned as they are, not built anew with New.
    toR.RahmenArt = Me.RahmenArt
    toR.KlemmenArt = Me.KlemmenArt
    toR.Eloxiert = Me.Eloxiert
    toR.ArtikelSet = Me.ArtikelSet

    Return toR

  End Function

#End Region

#Region " Equals Overrides oder so "

  ''' <summary>
  ''' Both operators rest on the shared Equals overload above, so = and &lt;&gt; always give
  ''' opposite results for the same pair.
  ''' </summary>
  Public Shared Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

    If Equals(objA, objB) Then Return True
    Return False

  End Operator
  Public Shared Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

    If Equals(objA, objB) Then Return False
    Return True

  End Operator
#End Region

#Region " Properties "

  ''' <summary>
  ''' Get/Set die minimale Moduldicke in mm
  ''' </summary>
  Public Property MinModulDicke_mm() As Decimal
    Get
      Return m_MinModulDicke_mm
    End Get
    Set(ByVal value As Decimal)
      m_MinModulDicke_mm = value
    End Set
  End Property

  Private m_MinModulDicke_mm As Decimal

  ''' <summary>
  ''' Get/Set die maximale Moduldicke in mm
  ''' </summary>
  Public Property MaxModulDicke_mm() As Decimal
    Get
      Return m_MaxModulDicke_mm
    End Get
    Set(ByVal value As Decimal)
      m_MaxModulDicke_mm = value
    End Set
  End Property

  Private m_MaxModulDicke_mm As Decimal

  ''' <summary>
  ''' Gibt an ob die Klemmen eine Erdung haben
  ''' </summary>
  Public Property MitErdung() As Boolean
    Get
      Return m_MitErdung
    End Get
    Set(ByVal value As Boolean)
      m_MitErdung = value
    End Set
  End Property

  Private m_MitErdung As Boolean

  ''' <summary>
  ''' Get/Set den Abstand den die Klemmen von der Modulkannte einhalten müssen
  ''' </summary>
  Public Property AbstandPVModule_mm() As Decimal
    Get
      Return m_AbstandPVModule_mm
    End Get
    Set(ByVal value As Decimal)
      m_AbstandPVModule_mm = value
    End Set
  End Property

  Private m_AbstandPVModule_mm As Decimal

  ''' <summary>
  ''' Get/Set die Art des Rahmens der Klemme
  ''' </summary>
  Public Property RahmenArt() As PVModulrahmen
    Get
      Return m_RahmenArt
    End Get
    Set(ByVal value As PVModulrahmen)
      m_RahmenArt = value
    End Set
  End Property

  Private m_RahmenArt As PVModulrahmen

  ''' <summary>
  ''' Get/Set die Art der Klemme
  ''' </summary>
  Public Property KlemmenArt() As KlemmenArt
    Get
      Return m_KlemmenArt
    End Get
    Set(ByVal value As KlemmenArt)
      m_KlemmenArt = value
    End Set
  End Property

  Private m_KlemmenArt As KlemmenArt

  ''' <summary>
  ''' Get/Set ob Eloxiert
  ''' </summary>
  Public Property Eloxiert() As Boolean
    Get
      Return m_Eloxiert
    End Get
    Set(ByVal value As Boolean)
      m_Eloxiert = value
    End Set
  End Property

  Private m_Eloxiert As Boolean

  ''' <summary>
  ''' Get/Set, ob der Artikel für die Klemme gesetzt wurde
  ''' </summary>
  Public Property ArtikelSet() As Boolean
    Get
      Return m_ArtikelSet
    End Get
    Set(ByVal value As Boolean)
      m_ArtikelSet = value
    End Set
  End Property

  Private m_ArtikelSet As Boolean

#Region " Für den Export automatisch generierte properties "
  ''' <summary>
  ''' Returns a boxed Boolean that is True only when Artikelnummer is exactly "0", "1", "2" or "3";
  ''' any other text, including Nothing, which VB compares as an empty string, gives False.
  ''' </summary>
  Public ReadOnly Property istFuerFirstSolar() As Object
    Get
      Select Case Me.Artikelnummer
        Case "1"
          Return True
        Case "2"
          Return True
        Case "0"
          Return True
        Case "3"
          Return True
        Case Else
          Return False
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Uses the same four article numbers as the property above, so both properties always return the
  ''' same value.
  ''' </summary>
  Public ReadOnly Property istFuerAboundSolar() As Object
    Get
      Select Case Me.Artikelnummer
        Case "1"
          Return True
        Case "2"
          Return True
        Case "0"
          Return True
        Case "3"
          Return True
        Case Else
          Return False
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Matches the same four article numbers again, so for any instance it agrees with the two
  ''' properties above.
  ''' </summary>
  Public ReadOnly Property istFuerQCellsScheutenSolar() As Object
    Get
      Select Case Me.Artikelnummer
        Case "1"
          Return True
        Case "2"
          Return True
        Case "0"
          Return True
        Case "3"
          Return True
        Case Else
          Return False
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Matches the same four article numbers again, so for any instance it agrees with the three
  ''' properties above.
  ''' </summary>
  Public ReadOnly Property istFuerNexPower() As Object
  Get
    Select Case Me.Artikelnummer
      Case "1"
        Return True
      Case "2"
        Return True
      Case "0"
        Return True
      Case "3"
        Return True
      Case Else
        Return False
    End Select
  End Get
  End Property

#End Region
#End Region

  ''' <summary>
  ''' The text shown for the object is the value of the base member getBeschreibung1.
  ''' </summary>
  Public Overrides Function ToString() As String

    Return Me.getBeschreibung1

  End Function

End Class
End Namespace
