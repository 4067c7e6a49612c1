Namespace Zaltanex.ArtikelExport
''' <summary>
''' Writes the manufacturer's attributes, then one PVModule child per module, into an element the
''' caller has opened.
''' </summary>
Public Class Manufacturer
    Inherits Galnelio.Artikel.Artikel

#Region " Schema "
    ''' <remarks>
    ''' Reserved and should return Nothing. to provide schema extensibility use 
    ''' any element in your schema
    ''' </remarks>
    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Serialize Artikels and child-artikels to XML
    ''' </summary>
    ''' <param name="writer">the XmlWriter for serialization</param>
    ''' <remarks></remarks>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        writer.WriteAttributeString("ID", Me.HerstellerID)
        ' The name is cut at the first "(" and any trailing space is kept, so "Example GmbH (Werk
        ' 2)" becomes "Example GmbH ".
        If Me.Hersteller.IndexOf("(") = -1 Then
            writer.WriteAttributeString("Name", Me.Hersteller)
        Else
            writer.WriteAttributeString("Name", Me.Hersteller.Split(New Char() {"("c})(0))
        End If
        ' A Nothing or empty list leaves the manufacturer without children.
        If m_listOFPVModule IsNot Nothing AndAlso m_listOFPVModule.Count > 0 Then
            For Each item As PVmodule In m_listOFPVModule
                ' PVmodule.WriteXml writes no tag of its own, so each module's element is opened
                ' and closed here.
                writer.WriteStartElement("PVModule")
                item.WriteXml(writer)
                writer.WriteEndElement()
            Next
        End If
    End Sub
#End Region

    Public Sub New()
        MyBase.New()
        ' The list starts out empty so modules can be added at once; the setter may still replace
        ' it with Nothing.
        listOFPVModule = New List(Of PVmodule)
    End Sub
    ''' <summary>
    ''' A List of all Serveral PV module
    ''' </summary>
    ''' <remarks></remarks>
    Private m_listOFPVModule As List(Of PVmodule) = Nothing

    Public Property listOFPVModule() As List(Of PVmodule)
        Get
            Return m_listOFPVModule
        End Get
        Set(ByVal value As List(Of PVmodule))
            m_listOFPVModule = value
        End Set
    End Property

End Class
End Namespace
