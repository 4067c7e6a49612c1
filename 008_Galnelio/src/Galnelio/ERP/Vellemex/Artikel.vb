' Describes one article line as an XML element whose text content is Value and whose article
' number, quantity and group are written as attributes rather than child elements. Anzahl is a
' Decimal and so can never be Nothing; it and Artikelgruppe each have a companion Specified flag.
' XmlSerializer reads that flag to decide whether to write the attribute, and sets it to True when
' it reads one.
Namespace Galnelio.ERP.Vellemex
    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://pvscout.de/Basics")> _
    Partial Public Class Artikel


        Private eRPArtikelnummerField As String

        Private anzahlField As Decimal

        ''' <summary>
        ''' Defaults to False, so an Anzahl set without also setting AnzahlSpecified is dropped on
        ''' write: Anzahl = 3 with the flag still False yields no attribute, and reading that XML
        ''' back gives Anzahl 0.
        ''' </summary>
        Private anzahlFieldSpecified As Boolean

        Private artikelgruppeField As Artikelgruppe

        ''' <summary>
        ''' The same rule applies to Artikelgruppe: unless ArtikelgruppeSpecified is True, the
        ''' attribute is omitted, whatever the stored value.
        ''' </summary>
        Private artikelgruppeFieldSpecified As Boolean

        ''' <summary>
        ''' Holds the element's own text content, through XmlText on Value, rather than a child
        ''' element or attribute.
        ''' </summary>
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property ERPArtikelnummer() As String
            Get
                Return Me.eRPArtikelnummerField
            End Get
            Set(value As String)
                Me.eRPArtikelnummerField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Anzahl() As Decimal
            Get
                Return Me.anzahlField
            End Get
            Set(value As Decimal)
                Me.anzahlField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AnzahlSpecified() As Boolean
            Get
                Return Me.anzahlFieldSpecified
            End Get
            Set(value As Boolean)
                Me.anzahlFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Artikelgruppe() As Artikelgruppe
            Get
                Return Me.artikelgruppeField
            End Get
            Set(value As Artikelgruppe)
                Me.artikelgruppeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ArtikelgruppeSpecified() As Boolean
            Get
                Return Me.artikelgruppeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.artikelgruppeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set(value As String)
                Me.valueField = value
            End Set
        End Property
    End Class
End Namespace
