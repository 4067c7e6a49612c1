' Holds one project record as a plain data object that XmlSerializer writes to, or reads from, a
' root element named Projekt in the ProjektDaten namespace. Every property only reads or writes
' its backing field, so no validation, defaults or cross-field rules run. Callers fill the object
' and hand it to the serializer, or read it back after deserialisation. Roof records and articles
' travel as arrays whose items are written in their own namespaces. The two address objects come
' from the imported namespaces.
Imports System
Imports Galnelio.ERP.KundenDaten
Imports Galnelio.ERP.Vellemex

Namespace Galnelio.ERP.Vellemex

    ''' <summary>
    ''' The root element is named Projekt rather than after the class, so documents read with this
    ''' type must use that name in the ProjektDaten namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://solardaten.example/ProjektDaten"),  _
     System.Xml.Serialization.XmlRootAttribute("Projekt", [Namespace]:="http://solardaten.example/ProjektDaten", IsNullable:=false),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Vellemex_Projekt

        ''' <summary>
        ''' No constructor does any setup, so every reference field starts as Nothing, and the
        ''' serializer leaves out the element for any such property still Nothing.
        ''' </summary>
        Private projektIDField As String

        Private projektnameField As String

        Private kundenAdresseDataField As KundenAdresse

        Private projektAdresseDataField As ProjektAdresse

        Private dachInfoField() As DacheigenschaftenInfo

        Private artikelListeField() As Artikel

        Private standortField As String

        Private leistungsverhaeltnissField As Decimal

        Private performanceRatioField As Decimal

        Private ertragSpezifischField As Decimal

        Private ausfallsicherheitBeachtenField As Boolean

        Private leistungsfaktorEVUField As Boolean

        Private manuellVerschaltetField As Boolean

        Private wirtInbetriebnahmeField As Date

        ''' <summary>
        ''' DataType integer on a String keeps the xsd:integer value as text, so a number of any
        ''' length passes through unchanged. Callers must parse it themselves, and an empty or
        ''' non-numeric string is not caught here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property ProjektID() As String
            Get
                Return Me.projektIDField
            End Get
            Set
                Me.projektIDField = value
            End Set
        End Property

        Public Property Projektname() As String
            Get
                Return Me.projektnameField
            End Get
            Set
                Me.projektnameField = value
            End Set
        End Property

        Public Property KundenAdresseData() As KundenAdresse
            Get
                Return Me.kundenAdresseDataField
            End Get
            Set
                Me.kundenAdresseDataField = value
            End Set
        End Property

        Public Property ProjektAdresseData() As ProjektAdresse
            Get
                Return Me.projektAdresseDataField
            End Get
            Set
                Me.projektAdresseDataField = value
            End Set
        End Property

        ''' <summary>
        ''' This is written as a DachInfo wrapper element whose items use the ProjektInfoDefineds
        ''' namespace. With IsNullable false, Nothing entries are skipped rather than written as
        ''' nil, and a Nothing array leaves out the wrapper entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds", IsNullable:=false)>  _
        Public Property DachInfo() As DacheigenschaftenInfo()
            Get
                Return Me.dachInfoField
            End Get
            Set
                Me.dachInfoField = value
            End Set
        End Property

        ''' <summary>
        ''' This uses the same wrapper layout as DachInfo, but its items are qualified with the
        ''' Basics namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://solardaten.example/Basics", IsNullable:=false)>  _
        Public Property ArtikelListe() As Artikel()
            Get
                Return Me.artikelListeField
            End Get
            Set
                Me.artikelListeField = value
            End Set
        End Property

        Public Property Standort() As String
            Get
                Return Me.standortField
            End Get
            Set
                Me.standortField = value
            End Set
        End Property

        ''' <summary>
        ''' The Decimal and Boolean properties have no Specified companion, so they are always
        ''' written. An element missing from the input leaves zero or False, which cannot be told
        ''' apart from an explicit zero or False.
        ''' </summary>
        Public Property Leistungsverhaeltniss() As Decimal
            Get
                Return Me.leistungsverhaeltnissField
            End Get
            Set
                Me.leistungsverhaeltnissField = value
            End Set
        End Property

        Public Property PerformanceRatio() As Decimal
            Get
                Return Me.performanceRatioField
            End Get
            Set
                Me.performanceRatioField = value
            End Set
        End Property

        Public Property ErtragSpezifisch() As Decimal
            Get
                Return Me.ertragSpezifischField
            End Get
            Set
                Me.ertragSpezifischField = value
            End Set
        End Property

        Public Property AusfallsicherheitBeachten() As Boolean
            Get
                Return Me.ausfallsicherheitBeachtenField
            End Get
            Set
                Me.ausfallsicherheitBeachtenField = value
            End Set
        End Property

        Public Property LeistungsfaktorEVU() As Boolean
            Get
                Return Me.leistungsfaktorEVUField
            End Get
            Set
                Me.leistungsfaktorEVUField = value
            End Set
        End Property

        Public Property ManuellVerschaltet() As Boolean
            Get
                Return Me.manuellVerschaltetField
            End Get
            Set
                Me.manuellVerschaltetField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType date writes only the calendar day, so any time of day is lost on a round trip.
        ''' An unset field still serializes as the default Date value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property WirtInbetriebnahme() As Date
            Get
                Return Me.wirtInbetriebnahmeField
            End Get
            Set
                Me.wirtInbetriebnahmeField = value
            End Set
        End Property
    End Class

End Namespace
