' Defines the classes that the .NET XmlSerializer maps to and from a project XML document.
' StepAhead_Projekt is the root element; it holds a customer address wrapper and a project address
' wrapper, which each embed an Adresse, plus arrays of roof information and Artikel entries and a
' set of scalar figures. Each type is bound to its own XML namespace, so elements from
' ProjektDaten, ProjektDatenBasis and Basics are mixed in one document. Artikel is written as
' attributes plus text content, and its Specified flags decide whether its optional attributes
' appear.
Namespace Galnelio.ERP.StepAhead

''' <summary>
''' The root mapping writes this class as the element Projekt in the ProjektDaten namespace; with
''' IsNullable False a null root is not written as an xsi:nil element. Child types such as
''' KundenAdresse and Adresse carry the ProjektDatenBasis namespace instead, so a reader must match
''' on both namespaces.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 Global.System.SerializableAttribute(), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://planung.example/ProjektDaten"), _
 Global.System.Xml.Serialization.XmlRootAttribute("Projekt", [Namespace]:="http://planung.example/ProjektDaten", IsNullable:=False)> _
Public Class StepAhead_Projekt

    Private projektIDField As String

    Private projektnameField As String

    ''' <summary>
    ''' Wrapper object, not the address itself: the street, name and contact data sit one level
    ''' deeper in its KundenAdresseData property.
    ''' </summary>
    Private kundenAdresseDataField As KundenAdresse

    Private projektAdresseDataField As ProjektAdresse

    ''' <summary>
    ''' Array of roof entries, serialized as a DachInfo wrapper element with one child per entry; a
    ''' Nothing array leaves the wrapper out.
    ''' </summary>
    Private dachInfoField() As DacheigenschaftenInfoEx

    Private artikelListeField() As Artikel

    Private standortField As String

    ''' <summary>
    ''' The three Decimal figures below have no Specified companions, so they are always written, as
    ''' 0 when never set, and read back as 0 when the element is absent.
    ''' </summary>
    Private leistungsverhaeltnissField As Decimal

    Private performanceRatioField As Decimal

    Private ertragSpezifischField As Decimal

    ''' <summary>
    ''' Boolean flags behave the same way: an unset flag is written as false, so absence and false
    ''' can't be told apart after a round trip.
    ''' </summary>
    Private ausfallsicherheitBeachtenField As Boolean

    Private leistungsfaktorEVUField As Boolean

    Private manuellVerschaltetField As Boolean

    Private wirtInbetriebnahmeField As Date

    ''' <summary>
    ''' Stored as String while the element is typed xs:integer, so the serializer passes the digits
    ''' through as text and no .NET integer range limits the value.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property ProjektID() As String
        Get
            Return Me.projektIDField
        End Get
        Set(value As String)
            Me.projektIDField = value
        End Set
    End Property

    Public Property Projektname() As String
        Get
            Return Me.projektnameField
        End Get
        Set(value As String)
            Me.projektnameField = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as a nested element in its own type namespace; a Nothing value omits the element,
    ''' so readers must check for Nothing before reaching into KundenAdresseData.
    ''' </summary>
    Public Property KundenAdresseData() As KundenAdresse
        Get
            Return Me.kundenAdresseDataField
        End Get
        Set(value As KundenAdresse)
            Me.kundenAdresseDataField = value
        End Set
    End Property

    Public Property ProjektAdresseData() As ProjektAdresse
        Get
            Return Me.projektAdresseDataField
        End Get
        Set(value As ProjektAdresse)
            Me.projektAdresseDataField = value
        End Set
    End Property

    ''' <summary>
    ''' IsNullable False on the items means a Nothing entry inside the array is skipped instead of
    ''' written with xsi:nil, so a read-back array can be shorter than the one written.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> _
    Public Property DachInfo() As DacheigenschaftenInfoEx()
        Get
            Return Me.dachInfoField
        End Get
        Set(value() As DacheigenschaftenInfoEx)
            Me.dachInfoField = value
        End Set
    End Property

    ''' <summary>
    ''' The wrapper element stays in the project namespace, while each item element is placed in the
    ''' Basics namespace, matching the type namespace declared on Artikel.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://planung.example/Basics", IsNullable:=False)> _
    Public Property ArtikelListe() As Artikel()
        Get
            Return Me.artikelListeField
        End Get
        Set(value() As Artikel)
            Me.artikelListeField = value
        End Set
    End Property

    Public Property Standort() As String
        Get
            Return Me.standortField
        End Get
        Set(value As String)
            Me.standortField = value
        End Set
    End Property

    Public Property Leistungsverhaeltniss() As Decimal
        Get
            Return Me.leistungsverhaeltnissField
        End Get
        Set(value As Decimal)
            Me.leistungsverhaeltnissField = value
        End Set
    End Property

    Public Property PerformanceRatio() As Decimal
        Get
            Return Me.performanceRatioField
        End Get
        Set(value As Decimal)
            Me.performanceRatioField = value
        End Set
    End Property

    Public Property ErtragSpezifisch() As Decimal
        Get
            Return Me.ertragSpezifischField
        End Get
        Set(value As Decimal)
            Me.ertragSpezifischField = value
        End Set
    End Property

    Public Property AusfallsicherheitBeachten() As Boolean
        Get
            Return Me.ausfallsicherheitBeachtenField
        End Get
        Set(value As Boolean)
            Me.ausfallsicherheitBeachtenField = value
        End Set
    End Property

    Public Property LeistungsfaktorEVU() As Boolean
        Get
            Return Me.leistungsfaktorEVUField
        End Get
        Set(value As Boolean)
            Me.leistungsfaktorEVUField = value
        End Set
    End Property

    Public Property ManuellVerschaltet() As Boolean
        Get
            Return Me.manuellVerschaltetField
        End Get
        Set(value As Boolean)
            Me.manuellVerschaltetField = value
        End Set
    End Property

    ''' <summary>
    ''' DataType date writes only the calendar part in yyyy-MM-dd form; any time of day is dropped,
    ''' and an unset value is written as 0001-01-01 from Date.MinValue.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property WirtInbetriebnahme() As Date
        Get
            Return Me.wirtInbetriebnahmeField
        End Get
        Set(value As Date)
            Me.wirtInbetriebnahmeField = value
        End Set
    End Property
End Class

''' <summary>
''' Customer address wrapper in the ProjektDatenBasis namespace: pairs an Adresse with the customer
''' number as a separate element.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 Global.System.SerializableAttribute(), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://planung.example/ProjektDatenBasis")> _
Public Class KundenAdresse

    Private kundenAdresseDataField As Adresse

    Private kundenNummerField As String

    Public Property KundenAdresseData() As Adresse
        Get
            Return Me.kundenAdresseDataField
        End Get
        Set(value As Adresse)
            Me.kundenAdresseDataField = value
        End Set
    End Property

    ''' <summary>
    ''' Free text; it is not checked against any format or uniqueness rule here.
    ''' </summary>
    Public Property KundenNummer() As String
        Get
            Return Me.kundenNummerField
        End Get
        Set(value As String)
            Me.kundenNummerField = value
        End Set
    End Property
End Class

''' <summary>
''' Shared address and contact record used by both KundenAdresse and ProjektAdresse. All members are
''' strings, and any that are Nothing are left out of the written element, so missing fields read
''' back as Nothing, not as empty strings.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 Global.System.SerializableAttribute(), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://planung.example/ProjektDatenBasis")> _
Public Class Adresse

    Private anredeField As String

    Private titelField As String

    Private vornameField As String

    Private nachnameField As String

    Private strasseField As String

    Private postleitzahlField As String

    Private ortField As String

    Private landField As String

    Private telefonField As String

    Private mobilField As String

    Private faxField As String

    Private emailField As String

    Public Property Anrede() As String
        Get
            Return Me.anredeField
        End Get
        Set(value As String)
            Me.anredeField = value
        End Set
    End Property

    Public Property Titel() As String
        Get
            Return Me.titelField
        End Get
        Set(value As String)
            Me.titelField = value
        End Set
    End Property

    Public Property Vorname() As String
        Get
            Return Me.vornameField
        End Get
        Set(value As String)
            Me.vornameField = value
        End Set
    End Property

    Public Property Nachname() As String
        Get
            Return Me.nachnameField
        End Get
        Set(value As String)
            Me.nachnameField = value
        End Set
    End Property

    Public Property Strasse() As String
        Get
            Return Me.strasseField
        End Get
        Set(value As String)
            Me.strasseField = value
        End Set
    End Property

    ''' <summary>
    ''' Typed xs:integer in the schema but held as String, so a value such as "01067" keeps its
    ''' leading zero in both directions; no numeric check is done on assignment.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property Postleitzahl() As String
        Get
            Return Me.postleitzahlField
        End Get
        Set(value As String)
            Me.postleitzahlField = value
        End Set
    End Property

    Public Property Ort() As String
        Get
            Return Me.ortField
        End Get
        Set(value As String)
            Me.ortField = value
        End Set
    End Property

    Public Property Land() As String
        Get
            Return Me.landField
        End Get
        Set(value As String)
            Me.landField = value
        End Set
    End Property

    Public Property Telefon() As String
        Get
            Return Me.telefonField
        End Get
        Set(value As String)
            Me.telefonField = value
        End Set
    End Property

    Public Property Mobil() As String
        Get
            Return Me.mobilField
        End Get
        Set(value As String)
            Me.mobilField = value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return Me.faxField
        End Get
        Set(value As String)
            Me.faxField = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return Me.emailField
        End Get
        Set(value As String)
            Me.emailField = value
        End Set
    End Property
End Class

''' <summary>
''' Project site wrapper: the same Adresse shape as the customer side, extended with a project
''' address number, contact person and land parcel identifiers, all as plain strings.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 Global.System.SerializableAttribute(), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://planung.example/ProjektDatenBasis")> _
Public Class ProjektAdresse

    Private projektAdresseDataField As Adresse

    Private projektAdressNummerField As String

    Private ansprechpartnerField As String

    Private grundstuecksbezeichnungField As String

    Private flurnummerField As String

    ''' <summary>
    ''' A Nothing value omits the nested address element, so the parcel fields below can be present
    ''' without any street address.
    ''' </summary>
    Public Property ProjektAdresseData() As Adresse
        Get
            Return Me.projektAdresseDataField
        End Get
        Set(value As Adresse)
            Me.projektAdresseDataField = value
        End Set
    End Property

    Public Property ProjektAdressNummer() As String
        Get
            Return Me.projektAdressNummerField
        End Get
        Set(value As String)
            Me.projektAdressNummerField = value
        End Set
    End Property

    Public Property Ansprechpartner() As String
        Get
            Return Me.ansprechpartnerField
        End Get
        Set(value As String)
            Me.ansprechpartnerField = value
        End Set
    End Property

    Public Property Grundstuecksbezeichnung() As String
        Get
            Return Me.grundstuecksbezeichnungField
        End Get
        Set(value As String)
            Me.grundstuecksbezeichnungField = value
        End Set
    End Property

    Public Property Flurnummer() As String
        Get
            Return Me.flurnummerField
        End Get
        Set(value As String)
            Me.flurnummerField = value
        End Set
    End Property
End Class

''' <summary>
''' One article line, written as a single element whose data sits in attributes plus its text
''' content, e.g. an element with ERPArtikelnummer and Anzahl="2" attributes and text inside.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 Global.System.SerializableAttribute(), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://planung.example/Basics")> _
Public Class Artikel

    Private eRPArtikelnummerField As String

    ''' <summary>
    ''' Anzahl and Artikelgruppe are value types, so each is paired with a Specified flag below to
    ''' tell an absent attribute from a default value.
    ''' </summary>
    Private anzahlField As Decimal

    Private anzahlFieldSpecified As Boolean

    Private artikelgruppeField As Artikelgruppe

    Private artikelgruppeFieldSpecified As Boolean

    Private valueField As String

    ''' <summary>
    ''' Written as an attribute, so a Nothing value simply omits it.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ERPArtikelnummer() As String
        Get
            Return Me.eRPArtikelnummerField
        End Get
        Set(value As String)
            Me.eRPArtikelnummerField = value
        End Set
    End Property

    ''' <summary>
    ''' Only written when AnzahlSpecified is True; setting Anzahl to 2 alone writes nothing, so
    ''' callers must also set the flag.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Anzahl() As Decimal
        Get
            Return Me.anzahlField
        End Get
        Set(value As Decimal)
            Me.anzahlField = value
        End Set
    End Property

    ''' <summary>
    ''' Excluded from the XML itself; the serializer reads it when writing and sets it to True when
    ''' the Anzahl attribute is present on reading. Absent attribute gives Anzahl 0 with the flag
    ''' False, while Anzahl="0" gives 0 with the flag True.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AnzahlSpecified() As Boolean
        Get
            Return Me.anzahlFieldSpecified
        End Get
        Set(value As Boolean)
            Me.anzahlFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Attribute of an enumeration-typed member; like Anzahl it is emitted only when
    ''' ArtikelgruppeSpecified is True.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Artikelgruppe() As Artikelgruppe
        Get
            Return Me.artikelgruppeField
        End Get
        Set(value As Artikelgruppe)
            Me.artikelgruppeField = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as AnzahlSpecified: ignored as XML, consulted on write and set on read when the
    ''' Artikelgruppe attribute exists.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ArtikelgruppeSpecified() As Boolean
        Get
            Return Me.artikelgruppeFieldSpecified
        End Get
        Set(value As Boolean)
            Me.artikelgruppeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the element's text content rather than a child element; a Nothing value yields an
    ''' element with attributes only.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlTextAttribute()> _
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
