' Provides the abstract base for roof units that carry a list of PV modules, optional sub-groups
' of geometrically connected modules and an integer ID. Subclasses supply the control, the
' after-load hook and the 3D corner points, while the base class creates both lists on demand,
' writes and reads the ID as XML, and defines identity. ReadXml walks the element's children and
' passes each one to the overridable ReadXmlSelect, so a subclass adds its own fields by
' overriding that method together with WriteXml. Equality and hashing depend only on the runtime
' type and the ID.
Option Strict On

Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.Serialization

Namespace Data

    ' Basis f?r Dachelemente
    Public MustInherit Class BasisEinheit
        Implements IGeneratoreinheit

        ' Attribute f?r die XML-Serialisierung
        Protected Const c_PvModuleListe As String = "Liste"
        Protected Const c_ID As String = "ID"

        ' Enthaltene PvModule
        Protected m_pvmodule As IList(Of PVModul)
        ' Enth?lt Informationen zu zusammenh?ngenden Elementen
        ' hier werden ?hnlich den Modulen Informationen zu
        ' geometrisch zusammengeh?rigen Modulen vorgehalten.
        Protected m_zusammenhaengendeElemente As IList(Of IList(Of PVModul))


        '--- Implementierung der Schnittstellen (Interface Implementation)
        Public MustOverride Function getControl(ByVal pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.IGeneratorEinheit Implements IGeneratoreinheit.getControl
        Public MustOverride Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul)) Implements IGeneratoreinheit.NachEinlesenAufrufen
        ' Die Eckpunkte der Module der Einheit im Raum (eine Liste je Modul), bei der gegebenen Moduldicke
        Default Public MustOverride ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Galnelio.Verschattung.Point3D))

        ' Interne Identifikation
        Private m_ID As Integer
        ''' <summary>
        ''' This counter is shared by every subclass, so IDs from getNextID increase across all unit
        ''' types in the process. It starts at 0, so the first ID issued is 1.
        ''' </summary>
        Private Shared m_generierteID As Integer = 0

        '''' Bau-Funktion
        Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            m_ID = id
            m_pvmodule = pvmodule
            m_zusammenhaengendeElemente = zusammenhaengendeElemente
        End Sub

        Public Sub New()
            ' Leaves the ID at -1 and both lists Nothing. The properties create empty lists on
            ' first access, and ReadXml can set the ID afterwards.
            Me.New(-1, Nothing, Nothing)
        End Sub

        Public ReadOnly Property ID As Integer Implements IGeneratoreinheit.ID
            Get
                Return m_ID
            End Get
        End Property

        ' Enthaltene PV-Elemente
        Public Property PV_Module As IList(Of PVModul) Implements IGeneratoreinheit.PV_Module
            Get
                ' The getter never returns Nothing. If the setter stores Nothing, the next Get
                ' replaces it with a new empty list.
                If m_pvmodule Is Nothing Then
                    m_pvmodule = New List(Of PVModul)
                End If
                Return m_pvmodule
            End Get
            Set(ByVal value As IList(Of PVModul))
                m_pvmodule = value
            End Set
        End Property

        ' Untergruppen zu geometrisch zusammengeh?rigen Modulen.
        Public ReadOnly Property ZusammengehoerigeElemente As IList(Of IList(Of PVModul))
            Get
                If m_zusammenhaengendeElemente Is Nothing Then
                    m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
                End If
                Return m_zusammenhaengendeElemente
            End Get
        End Property


#Region "XmlSerializer-Implementierung"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim p_kopfDaten As String
            ' A self-closing element such as <X/> has no children and no end tag.
            ' ReadElementString consumes it whole, so the reader ends up after it.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            ' The element's own name is kept so the loop can recognise its closing tag.
            p_kopfDaten = p_reader.LocalName
            p_reader.ReadStartElement(p_kopfDaten)
            Do
                If p_reader.LocalName = p_kopfDaten And p_reader.NodeType = XmlNodeType.EndElement Then
                    p_reader.ReadEndElement()
                    Exit Sub
                ElseIf p_reader.NodeType = XmlNodeType.Element Then
                    ' Subclass overrides claim their own child elements. An element that nothing
                    ' claims is consumed and dropped.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        ' unbekanntes Element ?berspringen
                        p_reader.ReadElementString()
                    End If
                Else
                    ' n?chstes lesen
                    If Not p_reader.Read() Then
                        Exit Sub
                    End If
                End If
            Loop
        End Sub

        ''' <summary>
        ''' Returns True only when it consumed the current element. Overrides that fall back to the
        ''' base method keep the ID readable.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim p_kopfDaten As String
            p_kopfDaten = p_reader.LocalName
            If p_kopfDaten = c_ID Then
                ' For example, <ID>42</ID> sets m_ID to 42. Text that is not an integer makes
                ' XmlConvert throw.
                m_ID = XmlConvert.ToInt32(p_reader.ReadElementString())
            Else
                Return False
            End If
            Return True
        End Function


        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Only the ID is written here. A subclass that writes more elements needs a matching
            ' ReadXmlSelect so they can be read back.
            writer.WriteElementString(c_ID, XmlConvert.ToString(m_ID))
        End Sub
#End Region

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Delegates to the shared overload with Me, so the instance and shared comparisons
            ' always agree.
            Return Equals(Me, obj)
        End Function

        Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim p1I As BasisEinheit
            Dim p2I As BasisEinheit
            ' trivial?
            If p1 Is p2 Then
                Return True
            End If
            ' vergleichbar
            If p1 Is Nothing OrElse p2 Is Nothing OrElse p1.GetType() IsNot p2.GetType() Then
                Return False
            End If
            ' inhaltlich
            If TypeOf p1 Is BasisEinheit Then
                p1I = DirectCast(p1, BasisEinheit)
                p2I = DirectCast(p2, BasisEinheit)

                ' The module lists are ignored. Two units built with the parameterless constructor
                ' both have ID -1 and compare equal.
                If p1I.m_ID = p2I.m_ID Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' Consistent with Equals, because equal units share an ID and therefore a hash code.
            Return m_ID
        End Function

        '''' Generator f?r neue IDs
        Protected Shared Function getNextID() As Integer
            ' The counter is incremented before it is returned, so no call returns 0.
            m_generierteID += 1
            Return m_generierteID
        End Function

    End Class

End Namespace
