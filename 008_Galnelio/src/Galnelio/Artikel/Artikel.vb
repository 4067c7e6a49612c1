' Base article holding number, manufacturer, two multilingual texts, unit, price, image, version
' numbers and availability, with copy, equality and XML support. ReadXml walks the children of the
' root element and hands each one to the overridable ReadXmlSelect; any element it does not claim
' is skipped. A derived article adds its own elements by overriding ReadXmlSelect and falling back
' to this one. Copy creates an instance of the runtime type and fills it through the overridable
' CopyTo, while the copy constructor takes only the base data. Equality compares number,
' manufacturer and both version numbers; the hash uses only number and manufacturer, so equal
' articles always hash alike.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Datentypen

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Grundklasse aller Artikel der Stücklisten und Datenbanken: Nummer, Hersteller, Texte,
    ''' Einheit, Preis, Bild und Versionsstand. Die abgeleiteten Artikel lesen ihre eigenen Elemente
    ''' in ReadXmlSelect und geben die übrigen an diese Klasse weiter.
    ''' </summary>
    <DebuggerDisplay("{Artikelnummer}")>
    Public Class Artikel
        Implements IXmlSerializable, Galnelio.Interface.Artikel.IArtikel

        ''' <summary>
        ''' Artikelnummer is the same value as ArtNr, ArtikelNr and getArtikelnummer, and it takes
        ''' part in both Equals and GetHashCode.
        ''' </summary>
        Public Property Artikelnummer As String = String.Empty Implements Galnelio.Interface.Artikel.IArtikel.Artikelnummer
        Public Property BestellNummer As String = String.Empty
        Public Property Hersteller As String = String.Empty Implements Galnelio.Interface.Artikel.IArtikel.Hersteller
        Public Property HerstellerID As String = String.Empty
        Public Property HerstellerWeb As String = String.Empty
        Public Property Beschreibung1 As ArtikelText = New ArtikelText()
        Public Property Beschreibung2 As ArtikelText = New ArtikelText()
        Public Property Einheit As Galnelio.Typ.Unit = Galnelio.Typ.Unit.STUECK
        Public Property Verpackungseinheit As Decimal = 1D
        Public Property Preis As Decimal
        ''' <summary>
        ''' CopyTo hands this same Image object to the copy. WriteXml stores the image as base64
        ''' PNG.
        ''' </summary>
        Public Property Image As System.Drawing.Image
        ''' <summary>
        ''' Defaults to the time of construction; ReadXml overwrites it only when an UpdateDatum
        ''' element is present.
        ''' </summary>
        Public Property UpdateDatum As Date = Date.Now
        Public Property VersionsNummer As Integer
        Public Property VersionsZusatzNummer As Integer
        Public Property IstEigenerArtikel As Boolean
        ''' <summary>Ob der Artikel lieferbar ist; nicht verfügbare Artikel lassen die Auswahlen aus, wenn sie die Verfügbarkeit beachten.</summary>
        Public Property ArtikelIstVerfuegbar As Boolean = True
        ''' <summary>Ob der Artikel in der Datenbank aktiv ist; inaktive Einträge lassen die Suchen in den Datenbanken aus.</summary>
        Public Property Aktiv As Boolean = True
        ''' <summary>Schlüssel des XML-Elements der Brandoberfläche, dessen Kinder die Schienen in ihre eigenen Werte lesen.</summary>
        Public Const c_XML_ELEMENT_BRANDOBERFLAECHE As String = "c_XML_ELEMENT_BRANDOBERFLAECHE"
        ' Aus den Aufrufern (ReadXmlSelect der Unterkonstruktion): der XML-Tag eines verschachtelten Artikels; er trägt seinen eigenen Namen.
        Public Const IniKeyArtikel As String = "IniKeyArtikel"
        ' Aus den Aufrufern (Artikelbildschirme, Stücklisten): Bezeichnung und Beschreibung als Text.
        Public Property Bezeichnung As String
        ''' <summary>
        ''' Bezeichnung and Beschreibung are not reset by init, copied by CopyTo or written by
        ''' WriteXml, so they exist only on this instance in memory.
        ''' </summary>
        Public Property Beschreibung As String


        ''' <summary>Die Bezeichnung in den Sprachen (die erste Beschreibung), wie die Importe sie setzen.</summary>
        Public Property ArtikelText As Galnelio.Datentypen.ArtikelText
            Get
                ' A second name for Beschreibung1; setting it replaces the first description
                ' object itself.
                Return Beschreibung1
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung1 = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Ein neuer Artikel mit den Artikeldaten (dieser Basis) von p_Artikel.
        ''' </summary>
        Public Sub New(ByVal p_Artikel As Artikel)
            MyBase.New()
            ' Passing True copies only the base data, even when p_Artikel is a derived article.
            ' With Nothing the new article keeps its defaults.
            If p_Artikel IsNot Nothing Then p_Artikel.CopyTo(Me, True)
        End Sub

        ''' <summary>
        ''' Setzt die Werte des neuen Artikels.
        ''' </summary>
        Protected Sub init()
            ' Returns the base values to the same defaults as the property initialisers. It is
            ' protected so that derived articles can call it.
            Artikelnummer = String.Empty
            BestellNummer = String.Empty
            Hersteller = String.Empty
            HerstellerID = String.Empty
            HerstellerWeb = String.Empty
            Beschreibung1 = New ArtikelText()
            Beschreibung2 = New ArtikelText()
            Einheit = Galnelio.Typ.Unit.STUECK
            Verpackungseinheit = 1D
            Preis = 0D
            Image = Nothing
            UpdateDatum = Date.Now
            VersionsNummer = 0
            VersionsZusatzNummer = 0
            IstEigenerArtikel = False
            ArtikelIstVerfuegbar = True
        End Sub

        ''' <summary>
        ''' Der Text der ersten Beschreibung in der aktuellen Sprache.
        ''' </summary>
        Public Overridable Function getBeschreibung1() As String
            ' A missing text gives an empty string instead of an exception; ToString relies on
            ' this method.
            If Beschreibung1 Is Nothing Then Return String.Empty
            Return Beschreibung1.getArtikelText()
        End Function

        ''' <summary>
        ''' Der Text der zweiten Beschreibung in der aktuellen Sprache.
        ''' </summary>
        Public Overridable Function getBeschreibung2() As String
            If Beschreibung2 Is Nothing Then Return String.Empty
            Return Beschreibung2.getArtikelText()
        End Function

        ''' <summary>Ob der Artikel lieferbar ist.</summary>
        Public Property Verfuegbar As Boolean
            Get
                Return ArtikelIstVerfuegbar
            End Get
            Set(value As Boolean)
                ArtikelIstVerfuegbar = value
            End Set
        End Property

        Public Function getArtikelnummer() As String
            Return Artikelnummer
        End Function

        ''' <summary>Der Preis, mit dem der Artikel ins Angebot geht (Preis), unter den Namen der Angebotsdaten.</summary>
        Public Property PreisFuerErstellung As Decimal
            Get
                Return Preis
            End Get
            Set(value As Decimal)
                Preis = value
            End Set
        End Property

        Public Function getPreis() As Decimal
            Return Preis
        End Function

        Public Sub setPreisFuerErstellung(ByVal p_Preis As Decimal)
            Preis = p_Preis
        End Sub

        Public Function getVerfuegbar() As Boolean
            Return ArtikelIstVerfuegbar
        End Function

        Public Sub setArtikelIstVerfuegbar(ByVal p_Verfuegbar As Boolean)
            ArtikelIstVerfuegbar = p_Verfuegbar
        End Sub

        ''' <summary>Ob der Artikel ausgelaufen (nicht mehr verfügbar) ist: Not ArtikelIstVerfuegbar.</summary>
        Public ReadOnly Property Ausgelaufen As Boolean
            Get
                ' Ausgelaufen is always the inverse of Verfuegbar and getVerfuegbar, because all
                ' three read ArtikelIstVerfuegbar.
                Return Not ArtikelIstVerfuegbar
            End Get
        End Property

        ''' <summary>Die Artikelnummer (unter den Namen der Exporte und Masken).</summary>
        Public Property ArtNr As String
            Get
                Return Artikelnummer
            End Get
            Set(value As String)
                Artikelnummer = value
            End Set
        End Property

        Public Property ArtikelNr As String
            Get
                Return Artikelnummer
            End Get
            Set(value As String)
                Artikelnummer = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return getBeschreibung1()
        End Function

#Region "Kopieren"

        Public Overridable Function Copy() As Object
            ' Activator.CreateInstance needs a public parameterless constructor on the runtime
            ' type. Passing False lets derived CopyTo overrides copy their own members as well.
            Dim result As Object = Activator.CreateInstance(Me.GetType())
            Me.CopyTo(result, False)
            Return result
        End Function

        Public Overridable Function Clone() As Object
            Return Me.Copy()
        End Function

        ''' <summary>
        ''' Kopiert die Eigenschaften dieser Klasse auf p_obj; die abgeleiteten Artikel kopieren ihre
        ''' eigenen, wenn p_onlyBaseClass nicht gesetzt ist.
        ''' </summary>
        Public Overridable Sub CopyTo(ByRef p_obj As Object, ByVal p_onlyBaseClass As Boolean)
            ' A target that is not an Artikel is silently left alone; p_obj is never reassigned
            ' despite being ByRef.
            Dim ziel As Artikel = TryCast(p_obj, Artikel)
            If ziel Is Nothing Then Return
            ziel.Artikelnummer = Me.Artikelnummer
            ziel.BestellNummer = Me.BestellNummer
            ziel.Hersteller = Me.Hersteller
            ziel.HerstellerID = Me.HerstellerID
            ziel.HerstellerWeb = Me.HerstellerWeb
            ' The texts are copied through Copy, so the copy can be edited without changing the
            ' source texts; Nothing stays Nothing.
            ziel.Beschreibung1 = If(Me.Beschreibung1 Is Nothing, Nothing, Me.Beschreibung1.Copy())
            ziel.Beschreibung2 = If(Me.Beschreibung2 Is Nothing, Nothing, Me.Beschreibung2.Copy())
            ziel.Einheit = Me.Einheit
            ziel.Verpackungseinheit = Me.Verpackungseinheit
            ziel.Preis = Me.Preis
            ziel.Image = Me.Image
            ziel.UpdateDatum = Me.UpdateDatum
            ziel.VersionsNummer = Me.VersionsNummer
            ziel.VersionsZusatzNummer = Me.VersionsZusatzNummer
            ziel.IstEigenerArtikel = Me.IstEigenerArtikel
            ziel.ArtikelIstVerfuegbar = Me.ArtikelIstVerfuegbar
            ziel.Aktiv = Me.Aktiv
        End Sub

#End Region

#Region "Vergleich"

        ''' <summary>
        ''' Gleich sind Artikel mit gleicher Nummer, gleichem Hersteller und gleicher Versionsnummer.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As Artikel = TryCast(obj, Artikel)
            If other Is Nothing Then Return False
            ' The shared String.Equals treats two Nothing values as equal and compares
            ' case-sensitively. For example, the same number and manufacturer with
            ' VersionsZusatzNummer 1 against 2 is not equal, yet both articles get the same hash,
            ' which is allowed.
            Return String.Equals(Artikelnummer, other.Artikelnummer) AndAlso
                   String.Equals(Hersteller, other.Hersteller) AndAlso
                   VersionsNummer = other.VersionsNummer AndAlso
                   VersionsZusatzNummer = other.VersionsZusatzNummer
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Nothing is hashed as an empty string, so an article with no number still gets a
            ' hash.
            Return If(Artikelnummer, String.Empty).GetHashCode() Xor If(Hersteller, String.Empty).GetHashCode()
        End Function

        ''' <summary>
        ''' Vergleicht wie Equals; zweimal Nothing ist gleich.
        ''' </summary>
        Public Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
            ' Nothing = Nothing gives True and Nothing against an article gives False. Otherwise
            ' Equals decides, and it also returns False when p_objB is Nothing.
            If p_objA Is Nothing Then Return p_objB Is Nothing
            Return p_objA.Equals(p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
            Return Not (p_objA = p_objB)
        End Operator

#End Region

#Region "XML"

        Public Overridable Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema
            ' The standard IXmlSerializable answer when no schema is provided.
            Return Nothing
        End Function

        Public Overridable Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' An empty element such as <Artikel/> is consumed whole and every value keeps its
            ' default.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If
            ' The root name is remembered so that the loop stops at the matching end tag. This
            ' works because ReadXmlSelect and Skip consume whole child elements.
            Dim rootElement As String = p_reader.LocalName
            p_reader.ReadStartElement(rootElement)
            Do Until p_reader.LocalName = rootElement AndAlso p_reader.NodeType = XmlNodeType.EndElement
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' Unclaimed elements are skipped, so files carrying extra elements still load.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    Return
                End If
            Loop
            p_reader.ReadEndElement()
        End Sub

        ''' <summary>
        ''' Liest das Element, auf dem der Reader steht, wenn es zu dieser Klasse gehört, und gibt
        ''' dann True zurück; der Reader steht danach hinter dem Element.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' Contract for overrides: consume the entire current element and return True, or
            ' consume nothing and return False. Unknown names should be passed to
            ' MyBase.ReadXmlSelect.
            Select Case p_reader.LocalName
                Case "Artikelnummer"
                    Artikelnummer = p_reader.ReadElementString()
                Case "BestellNummer"
                    BestellNummer = p_reader.ReadElementString()
                Case "Hersteller"
                    Hersteller = p_reader.ReadElementString()
                Case "HerstellerID"
                    HerstellerID = p_reader.ReadElementString()
                Case "HerstellerWeb"
                    HerstellerWeb = p_reader.ReadElementString()
                Case "Beschreibung1"
                    Beschreibung1 = New ArtikelText()
                    Beschreibung1.ReadXml(p_reader)
                Case "Beschreibung2"
                    Beschreibung2 = New ArtikelText()
                    Beschreibung2.ReadXml(p_reader)
                Case "Einheit"
                    ' The unit reads its own XML from the current element.
                    Einheit = New Galnelio.Typ.Unit()
                    Einheit.ReadXml(p_reader)
                Case "Verpackungseinheit"
                    ' XmlConvert uses the invariant format, for example "1.5" on any system
                    ' locale; text that cannot be parsed throws.
                    Verpackungseinheit = XmlConvert.ToDecimal(p_reader.ReadElementString())
                Case "Preis"
                    Preis = XmlConvert.ToDecimal(p_reader.ReadElementString())
                Case "Image"
                    Dim bytes As Byte() = Convert.FromBase64String(p_reader.ReadElementString())
                    ' An empty base64 text yields zero bytes and therefore no image; any other
                    ' content is decoded as an image stream.
                    Image = If(bytes.Length = 0, Nothing, System.Drawing.Image.FromStream(New IO.MemoryStream(bytes)))
                Case "UpdateDatum"
                    ' RoundtripKind keeps the DateTime kind that WriteXml wrote, so UTC and local
                    ' times come back as they were.
                    UpdateDatum = XmlConvert.ToDateTime(p_reader.ReadElementString(), XmlDateTimeSerializationMode.RoundtripKind)
                Case "VersionsNummer"
                    VersionsNummer = XmlConvert.ToInt32(p_reader.ReadElementString())
                Case "VersionsZusatzNummer"
                    VersionsZusatzNummer = XmlConvert.ToInt32(p_reader.ReadElementString())
                Case "IstEigenerArtikel"
                    IstEigenerArtikel = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "ArtikelIstVerfuegbar"
                    ArtikelIstVerfuegbar = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Aktiv"
                    Aktiv = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Public Overridable Sub WriteXml(ByVal p_writer As XmlWriter) Implements IXmlSerializable.WriteXml
            p_writer.WriteElementString("Artikelnummer", Artikelnummer)
            p_writer.WriteElementString("BestellNummer", BestellNummer)
            p_writer.WriteElementString("Hersteller", Hersteller)
            p_writer.WriteElementString("HerstellerID", HerstellerID)
            p_writer.WriteElementString("HerstellerWeb", HerstellerWeb)
            ' A description that is Nothing is not written at all, so after reading it comes back
            ' as the new empty ArtikelText from the initialiser rather than Nothing.
            If Beschreibung1 IsNot Nothing Then
                p_writer.WriteStartElement("Beschreibung1")
                Beschreibung1.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            If Beschreibung2 IsNot Nothing Then
                p_writer.WriteStartElement("Beschreibung2")
                Beschreibung2.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            If Einheit IsNot Nothing Then
                p_writer.WriteStartElement("Einheit")
                Einheit.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' Written with XmlConvert in the invariant format that ReadXmlSelect parses back.
            p_writer.WriteElementString("Verpackungseinheit", XmlConvert.ToString(Verpackungseinheit))
            p_writer.WriteElementString("Preis", XmlConvert.ToString(Preis))
            If Image IsNot Nothing Then
                Using ms As New IO.MemoryStream()
                    ' The image is re-encoded as PNG, whatever format it was loaded from.
                    Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    p_writer.WriteElementString("Image", Convert.ToBase64String(ms.ToArray()))
                End Using
            End If
            p_writer.WriteElementString("UpdateDatum", XmlConvert.ToString(UpdateDatum, XmlDateTimeSerializationMode.RoundtripKind))
            p_writer.WriteElementString("VersionsNummer", XmlConvert.ToString(VersionsNummer))
            p_writer.WriteElementString("VersionsZusatzNummer", XmlConvert.ToString(VersionsZusatzNummer))
            p_writer.WriteElementString("IstEigenerArtikel", XmlConvert.ToString(IstEigenerArtikel))
            p_writer.WriteElementString("ArtikelIstVerfuegbar", XmlConvert.ToString(ArtikelIstVerfuegbar))
            ' The order of elements is free, because ReadXmlSelect matches each element by name.
            p_writer.WriteElementString("Aktiv", XmlConvert.ToString(Aktiv))
        End Sub

#End Region

    End Class

End Namespace
