' Adds a private delegate type to the partial, XML-serializable Standort class.
Imports System.Xml.Serialization

Imports Galnelio.Interface
Imports Galnelio.Berechnung
Imports Galnelio.Serialisation

Imports Galnelio.Standort.Typ

Namespace Galnelio.Standort
    Partial Public Class Standort
        Implements IXmlSerializable

        ''' <summary>
        ''' Any method taking a string and a Boolean and returning a string fits this delegate.
        ''' </summary>
        Private Delegate Function delegateLeseIds(ByVal p_string As String, ByVal p_SplitterEntfernen As Boolean) As String

    End Class

End Namespace
