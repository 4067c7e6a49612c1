Namespace Galnelio.Interface.Artikel

    ''' <summary>
    ''' Mehrsprachiger Text eines Artikels: die Bezeichnung in der aktuellen Sprache.
    ''' </summary>
    Public Interface IArtikelText
        Inherits System.Xml.Serialization.IXmlSerializable

        Property Bezeichnung As String

        Property Beschreibung_de_DE As String

        Function getArtikelText() As String

    End Interface

End Namespace
