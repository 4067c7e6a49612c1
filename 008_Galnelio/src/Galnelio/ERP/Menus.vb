' Maps an XML article list to objects for XmlSerializer: ArtikelListe is the root element
' Stammdaten, and each ArtikelItem in it is one Artikel element. Reading a document fills the
' Artikel array, and each item's public properties carry its data. The two article numbers are
' stored as attributes and the other properties as child elements. Both classes are partial, and
' each constructor hands the new instance to Initialisieren before the serializer assigns any
' property.
Namespace Galnelio.ERP

<Serializable()> <System.ComponentModel.DesignerCategory("code")> <System.Xml.Serialization.XmlType([Namespace]:="http://artikeldaten.example/Artikelliste"), System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"), System.Diagnostics.DebuggerStepThrough()> <System.Xml.Serialization.XmlRoot("Stammdaten", [Namespace]:="http://artikeldaten.example/Artikelliste", IsNullable:=False)> _
Partial Public Class ArtikelListe

    Private artikelField() As ArtikelItem

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor and calls it when reading, so
    ''' Initialisieren runs before any deserialized value is set.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        Initialisieren(Me)
    End Sub

    ''' <summary>
    ''' With XmlElement on an array, each item becomes its own Artikel element directly under the
    ''' root, with no wrapping element, and a null array writes no Artikel elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("Artikel")> _
    Public Property Artikel() As ArtikelItem()
        Get
            Return Me.artikelField
        End Get
        Set(ByVal value As ArtikelItem())
            Me.artikelField = value
        End Set
    End Property
End Class

<Serializable()> <System.Diagnostics.DebuggerStepThrough()> <System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42"), System.Xml.Serialization.XmlType([Namespace]:="http://artikeldaten.example/Artikel")> _
Partial Public Class ArtikelItem

    Private artikelgruppeField As Artikelgruppe

    Private beschreibungField As String

    Private beschreibungZusatzField As String

    Private einheitField As Einheit

    Private herstellerField As String

    Private herstellerIDField As String

    Private eRPArtikelnummerField As String

    Private melvaToArtikelnummerField As String

    ''' <summary>
    ''' The serializer calls this when reading each Artikel element, so Initialisieren sees the item
    ''' before its elements and attributes are applied.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        Initialisieren(Me)
    End Sub

    ''' <summary>
    ''' Properties without an XML attribute are serialized as child elements named after the
    ''' property.
    ''' </summary>
    Public Property Artikelgruppe() As Artikelgruppe
        Get
            Return Me.artikelgruppeField
        End Get
        Set(ByVal value As Artikelgruppe)
            Me.artikelgruppeField = value
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return Me.beschreibungField
        End Get
        Set(ByVal value As String)
            Me.beschreibungField = value
        End Set
    End Property

    Public Property BeschreibungZusatz() As String
        Get
            Return Me.beschreibungZusatzField
        End Get
        Set(ByVal value As String)
            Me.beschreibungZusatzField = value
        End Set
    End Property

    Public Property Einheit() As Einheit
        Get
            Return Me.einheitField
        End Get
        Set(ByVal value As Einheit)
            Me.einheitField = value
        End Set
    End Property

    Public Property Hersteller() As String
        Get
            Return Me.herstellerField
        End Get
        Set(ByVal value As String)
            Me.herstellerField = value
        End Set
    End Property

    Public Property HerstellerID() As String
        Get
            Return Me.herstellerIDField
        End Get
        Set(ByVal value As String)
            Me.herstellerIDField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as an attribute on the Artikel element rather than a child element, and a null value
    ''' leaves the attribute out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute()> _
    Public Property ERPArtikelnummer() As String
        Get
            Return Me.eRPArtikelnummerField
        End Get
        Set(ByVal value As String)
            Me.eRPArtikelnummerField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttribute()> _
    Public Property MelvaToArtikelnummer() As String
        Get
            Return Me.melvaToArtikelnummerField
        End Get
        Set(ByVal value As String)
            Me.melvaToArtikelnummerField = value
        End Set
    End Property
End Class
End Namespace
