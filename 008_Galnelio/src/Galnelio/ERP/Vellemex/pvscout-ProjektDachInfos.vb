' Defines the per-roof record that a project carries in its DachInfo array, plus four small
' measurement types that each pair a Decimal with a unit string. XmlSerializer creates each object
' through its parameterless constructor and then assigns whatever the XML supplies. The
' constructors' resource-based defaults for the roof ID and the units therefore survive only when
' the document leaves those attributes out. Each measurement type writes its number as element
' text and its unit as an attribute. The roof record holds these as separate references that stay
' Nothing until a caller assigns them.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System

Namespace Galnelio.ERP.Vellemex

''' <summary>
''' Unlike the measurement types, this class also carries an XmlRoot, so it can be serialized alone
''' as a DacheigenschaftenInfo root element as well as inside a project's DachInfo array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds"), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds", IsNullable:=False), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class DacheigenschaftenInfo

    ''' <summary>
    ''' The module count is a String mapped to xsd:integer, so it passes through as text and is
    ''' neither checked nor converted here.
    ''' </summary>
    Private anzahlPVModuleField As String
    Private blitzschutzTypField As BlitzschutzTyp
    ''' <summary>
    ''' The five dimension fields are independent Dachabmessung references. The constructor creates
    ''' none of them, so each stays Nothing, and is left out of the XML, until assigned. Assigning
    ''' one instance to two fields makes a change through either field visible in both.
    ''' </summary>
    Private dachabmessung_aField As Dachabmessung
    Private dachabmessung_bField As Dachabmessung
    Private dachabmessung_cField As Dachabmessung
    Private dachabmessung_dField As Dachabmessung
    Private dachabmessung_eField As Dachabmessung
    Private dachflaecheField As Dachflaeche
    Private dachausrichtungField As Dachausrichtung
    Private dachneigungField As Dachneigung
    Private dachartField As Dachart
    Private dachkonstruktionField As Dachkonstruktion
    Private dacheindeckungField As Dacheindeckung
    Private gestellsystemtypField As Gestellsystemtyp
    ''' <summary>
    ''' Rated output is a bare Decimal with no unit object, so it is always written and reads back
    ''' as zero when absent.
    ''' </summary>
    Private nennleistungField As Decimal
    ''' <summary>
    ''' Like the module count, the flat-roof sun angle is xsd:integer text held in a String, so a
    ''' fractional angle does not fit the declared type, even though nothing here rejects it.
    ''' </summary>
    Private sonneneinfallswinkel_FlachdachField As String
    Private dachnotizField As String
    Private dachIDField As String

    Public Sub New()
        MyBase.New()
        ' The roof ID is seeded from a resource string. Because the serializer also calls this
        ' constructor, a document without a DachID attribute keeps this value instead of leaving
        ' Nothing.
        Me.dachIDField = Global.My.Resources.Global_Strings.Item62
    End Sub

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property AnzahlPVModule() As String
        Get
            Return Me.anzahlPVModuleField
        End Get
        Set(ByVal value As String)
            Me.anzahlPVModuleField = value
        End Set
    End Property

    Public Property BlitzschutzTyp() As BlitzschutzTyp
        Get
            Return Me.blitzschutzTypField
        End Get
        Set(ByVal value As BlitzschutzTyp)
            Me.blitzschutzTypField = value
        End Set
    End Property

    Public Property Dachabmessung_a() As Dachabmessung
        Get
            Return Me.dachabmessung_aField
        End Get
        Set(ByVal value As Dachabmessung)
            Me.dachabmessung_aField = value
        End Set
    End Property

    Public Property Dachabmessung_b() As Dachabmessung
        Get
            Return Me.dachabmessung_bField
        End Get
        Set(ByVal value As Dachabmessung)
            Me.dachabmessung_bField = value
        End Set
    End Property

    Public Property Dachabmessung_c() As Dachabmessung
        Get
            Return Me.dachabmessung_cField
        End Get
        Set(ByVal value As Dachabmessung)
            Me.dachabmessung_cField = value
        End Set
    End Property

    Public Property Dachabmessung_d() As Dachabmessung
        Get
            Return Me.dachabmessung_dField
        End Get
        Set(ByVal value As Dachabmessung)
            Me.dachabmessung_dField = value
        End Set
    End Property

    Public Property Dachabmessung_e() As Dachabmessung
        Get
            Return Me.dachabmessung_eField
        End Get
        Set(ByVal value As Dachabmessung)
            Me.dachabmessung_eField = value
        End Set
    End Property

    Public Property Dachflaeche() As Dachflaeche
        Get
            Return Me.dachflaecheField
        End Get
        Set(ByVal value As Dachflaeche)
            Me.dachflaecheField = value
        End Set
    End Property

    Public Property Dachausrichtung() As Dachausrichtung
        Get
            Return Me.dachausrichtungField
        End Get
        Set(ByVal value As Dachausrichtung)
            Me.dachausrichtungField = value
        End Set
    End Property

    Public Property Dachneigung() As Dachneigung
        Get
            Return Me.dachneigungField
        End Get
        Set(ByVal value As Dachneigung)
            Me.dachneigungField = value
        End Set
    End Property

    Public Property Dachart() As Dachart
        Get
            Return Me.dachartField
        End Get
        Set(ByVal value As Dachart)
            Me.dachartField = value
        End Set
    End Property

    Public Property Dachkonstruktion() As Dachkonstruktion
        Get
            Return Me.dachkonstruktionField
        End Get
        Set(ByVal value As Dachkonstruktion)
            Me.dachkonstruktionField = value
        End Set
    End Property

    Public Property Dacheindeckung() As Dacheindeckung
        Get
            Return Me.dacheindeckungField
        End Get
        Set(ByVal value As Dacheindeckung)
            Me.dacheindeckungField = value
        End Set
    End Property

    Public Property Gestellsystemtyp() As Gestellsystemtyp
        Get
            Return Me.gestellsystemtypField
        End Get
        Set(ByVal value As Gestellsystemtyp)
            Me.gestellsystemtypField = value
        End Set
    End Property

    Public Property Nennleistung() As Decimal
        Get
            Return Me.nennleistungField
        End Get
        Set(ByVal value As Decimal)
            Me.nennleistungField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property Sonneneinfallswinkel_Flachdach() As String
        Get
            Return Me.sonneneinfallswinkel_FlachdachField
        End Get
        Set(ByVal value As String)
            Me.sonneneinfallswinkel_FlachdachField = value
        End Set
    End Property

    Public Property Dachnotiz() As String
        Get
            Return Me.dachnotizField
        End Get
        Set(ByVal value As String)
            Me.dachnotizField = value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue 0 makes the serializer leave out the attribute whenever DachID equals the
    ''' string "0". For example, "0" produces no attribute while "3" is written as DachID="3". On
    ''' reading, a roof written with "0" therefore takes whatever the constructor assigned.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute("0"), System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public Property DachID() As String
        Get
            Return Me.dachIDField
        End Get
        Set(ByVal value As String)
            Me.dachIDField = value
        End Set
    End Property

End Class

''' <summary>
''' This serializes as an element whose body is the Decimal and whose unit attribute names the
''' measure. A value of 12.5 appears as element text 12.5 beside the unit attribute. It has no
''' XmlRoot and appears only nested in a roof record.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Dachabmessung

    Private unitField As String

    Private valueField As Decimal

    Public Sub New()
        MyBase.New()
        ' The default unit comes from a resource entry. The serializer runs this constructor
        ' before reading, so a missing unit attribute keeps this default while a present one
        ' replaces it.
        Me.unitField = Global.My.Resources.Global_Strings.Item63
    End Sub

    ''' <summary>
    ''' No name is given in the attribute, so the lowercase property name becomes the XML attribute
    ''' name unit exactly.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property unit() As String
        Get
            Return Me.unitField
        End Get
        Set(ByVal value As String)
            Me.unitField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlText puts the number in the element body. A body that does not parse as a decimal makes
    ''' deserialisation throw.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Property Value() As Decimal
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Decimal)
            ' VB names are case-insensitive, so the parameter value hides the property Value
            ' inside this setter, and the line stores the incoming number.
            Me.valueField = value
        End Set
    End Property

End Class


''' <summary>
''' This has the same shape as Dachabmessung; only the default unit entry differs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Dachneigung

    Private unitField As String

    Private valueField As Decimal

    Public Sub New()
        MyBase.New()
        ' This reads the same resource entry as Dachausrichtung, so editing that entry changes the
        ' default unit of both types together.
        Me.unitField = Global.My.Resources.Global_Strings.Item64
    End Sub

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property unit() As String
        Get
            Return Me.unitField
        End Get
        Set(ByVal value As String)
            Me.unitField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Property Value() As Decimal
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Decimal)
            Me.valueField = value
        End Set
    End Property

End Class


''' <summary>
''' This is built like Dachneigung, including the default unit entry, but kept as its own XML type
''' so that orientation and tilt have separate schema type names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Dachausrichtung

    Private unitField As String

    Private valueField As Decimal

    Public Sub New()
        MyBase.New()
        Me.unitField = Global.My.Resources.Global_Strings.Item64
    End Sub

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property unit() As String
        Get
            Return Me.unitField
        End Get
        Set(ByVal value As String)
            Me.unitField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Property Value() As Decimal
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Decimal)
            Me.valueField = value
        End Set
    End Property

End Class


''' <summary>
''' This follows the same unit-and-value pattern, with its own resource entry for the default unit.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://solardaten.example/ProjektInfoDefineds"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Dachflaeche

    Private unitField As String

    Private valueField As Decimal

    Public Sub New()
        MyBase.New()
        Me.unitField = Global.My.Resources.Global_Strings.Item65
    End Sub

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property unit() As String
        Get
            Return Me.unitField
        End Get
        Set(ByVal value As String)
            Me.unitField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Property Value() As Decimal
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Decimal)
            Me.valueField = value
        End Set
    End Property

End Class

End Namespace
