' Defines the common base that every rack class in this namespace inherits from. It is a
' MustInherit class that maps each member of IGestellsystem, plus IEquatable(Of Object) and the
' XML serialization hooks, onto one set of members. Callers work through the interface. They query
' geometry and limits, often once per orientation through a Boolean p_Hochkant flag, then add or
' place modules on roof elements and request a bill of materials. The subclasses add
' one-dimensional or two-dimensional rail members on top of this base.
Imports Galnelio.Interface.Gestellsystem
Imports System.Xml
Imports Galnelio.Interface
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.Fenrimex

''' <summary>
''' Because the class is MustInherit, only subclasses can be created. It implements IXmlSerializable
''' members without listing that interface, so IGestellsystem must itself inherit IXmlSerializable.
''' </summary>
Public MustInherit Class BasisGestell
    Implements IGestellsystem, IEquatable(Of Object)

#Region "Readonly Fields"


#End Region

#Region "Fields"

#End Region

#Region "Properties"
    ''' <summary>
    ''' The p_Hochkant flag selects the module orientation, so one property answers for both
    ''' layouts. The same pattern is used by HorizontalAbstand_m, VertikalAbstand_m and
    ''' ModulAbmessungEffektiv_m.
    ''' </summary>
    Public ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.AbstandModulspitzeZuModulspitze
        Get
        End Get
    End Property

    Public ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements IGestellsystem.Aufstaenderungswinkel_Grad
        Get
        End Get
    End Property

    Public ReadOnly Property Befestigungsmittelabmessung_m As System.Drawing.SizeF Implements IGestellsystem.Befestigungsmittelabmessung_m
        Get
        End Get
    End Property

    ''' <summary>
    ''' The answer depends on the Dachkonstruktion passed in. A caller that changes the roof
    ''' construction has to ask again, both here and in QuermontageMoeglich.
    ''' </summary>
    Public ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean Implements IGestellsystem.HochkantmontageMoeglich
        Get
        End Get
    End Property

    Public ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m
        Get
        End Get
    End Property

    Public ReadOnly Property IModulfeld As IModulfeld Implements IGestellsystem.IModulfeld
        Get
        End Get
    End Property

    ''' <summary>
    ''' Together with MinimaleFelddimension_m, this gives a SizeF pair that bounds the size of a
    ''' module field.
    ''' </summary>
    Public ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MaximaleFelddimension_m
        Get
        End Get
    End Property

    Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
        Get
        End Get
    End Property

    Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
        Get
        End Get
    End Property

    Public ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MinimaleFelddimension_m
        Get
        End Get
    End Property

    Public ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF Implements IGestellsystem.ModulAbmessungEffektiv_m
        Get
        End Get
    End Property

    Public ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean Implements IGestellsystem.QuermontageMoeglich
        Get
        End Get
    End Property

    Public ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m
        Get
        End Get
    End Property


#End Region

#Region "Methods"

    ''' <summary>
    ''' It is declared Overloads rather than Overrides. A call through an Object-typed reference
    ''' therefore dispatches to Object.Equals, and this version is reached only through the class
    ''' type or the IEquatable(Of Object) interface.
    ''' </summary>
    Public Overloads Function Equals(other As Object) As Boolean Implements IEquatable(Of Object).Equals

    End Function

#End Region

#Region "Standard Click Funktions"
    ''' <summary>
    ''' p_anZahlAnzubauenderModule is the count of modules to add in direction p_richtung.
    ''' roofElemente is typed as Object, so the caller and the implementation must agree on its real
    ''' type.
    ''' </summary>
    Public Function addModul(p_richtung As Richtung, p_anZahlAnzubauenderModule As Integer, roofElemente As Object) As Boolean Implements IGestellsystem.addModul

    End Function

    ''' <summary>
    ''' The drawing arrives as Object, and the result is a list of IBillOfMaterialsItem entries.
    ''' </summary>
    Public Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of BillOfMaterials.IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste

    End Function

    ''' <summary>
    ''' p_RoofElemente is ByRef, so the method may replace the caller's variable itself, not only
    ''' change the object it refers to.
    ''' </summary>
    Public Function platziereModule(p_AddModulparameter As addModuleParameter, ByRef p_RoofElemente As Object) As Boolean Implements IGestellsystem.platziereModule

    End Function

    ''' <summary>
    ''' Copy returns Object, so callers must cast the result back to the concrete rack type.
    ''' </summary>
    Public Function Copy() As Object Implements IGestellsystem.Copy

    End Function

    ''' <summary>
    ''' ReadXmlSelect is not bound to any interface member. It can only be reached by direct calls
    ''' on the class type.
    ''' </summary>
    Public Function ReadXmlSelect(p_Reader As System.Xml.XmlReader) As Boolean

    End Function

    Public Function GetSchema() As Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

    End Function

    ''' <summary>
    ''' ReadXml and WriteXml form the IXmlSerializable pair used by XmlSerializer. Whatever WriteXml
    ''' emits, ReadXml must accept in the same element order.
    ''' </summary>
    Public Sub ReadXml(reader As Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

    End Sub

    Public Sub WriteXml(writer As Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

    End Sub
#End Region

End Class
End Namespace
