Imports System.Xml.Serialization

Namespace Data

    ''' <summary>
    ''' Diese Klasse wird zum speichern aller Daten der Dachzeichnung benötigt. 
    ''' </summary>
    Partial Public Class Dachzeichnung
        Implements IXmlSerializable

#Region "Eigenschaften"

        ''' <summary>
        ''' Saved to XML only if WriteXml writes it, since the class implements IXmlSerializable.
        ''' </summary>
        Public Overridable Property Dachart As Galnelio.Typ.Dachart

#End Region

    End Class
End Namespace
