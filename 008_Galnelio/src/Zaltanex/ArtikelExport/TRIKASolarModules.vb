' Writes a solar-module export as XML: a Version element built from the current date, a fixed
' ModuleType, then one Manufacturer element per list entry, each filled in by that entry's own
' WriteXml.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Collections.Generic

Namespace Zaltanex.ArtikelExport

Public Class TRIKASolarModules
    Implements IXmlSerializable


    Private m_listOFmanufacturer As List(Of Manufacturer)

    ''' <summary>
    ''' Returning Nothing from GetSchema is the usual IXmlSerializable convention.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        ' Month and day are not zero-padded, so month 11 with day 4 gives the year followed by
        ' "114".
        writer.WriteElementString("Version", CStr(Now.Year) & Now.Month.ToString() & Now.Day.ToString())

        writer.WriteElementString("ModuleType", "SolarModules")

        ' The setter can store Nothing, so the list is checked before looping.
        If m_listOFmanufacturer IsNot Nothing Then

            If m_listOFmanufacturer.Count > 0 Then

                For Each item As Zaltanex.ArtikelExport.Manufacturer In m_listOFmanufacturer
                    writer.WriteStartElement("Manufacturer")
                    ' The item writes only its inner content; the surrounding element is opened
                    ' and closed here.
                    item.WriteXml(writer)
                    writer.WriteEndElement()
                Next

            End If

        End If

    End Sub

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

    End Sub

    Public Sub New()
        ' Starting with an empty list means a fresh instance writes only Version and ModuleType.
        Me.m_listOFmanufacturer = New List(Of Manufacturer)()
    End Sub


    Public Property listOFmanufacturer() As List(Of Manufacturer)
        Get
            Return Me.m_listOFmanufacturer
        End Get
        Set(ByVal value As List(Of Manufacturer))
            Me.m_listOFmanufacturer = value
        End Set
    End Property


End Class

End Namespace
