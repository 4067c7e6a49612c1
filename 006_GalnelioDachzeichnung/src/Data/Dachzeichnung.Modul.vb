' Adds to the XML-serializable Dachzeichnung class a nested structure grouping a drawing color, an
' IWechselrichter and four integers.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Math
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Typ

Namespace Data
Partial Public Class Dachzeichnung
    Implements System.Xml.Serialization.IXmlSerializable

    ''' <summary>
    ''' As a Structure, assignment copies every field, and a default instance holds an empty Color,
    ''' Nothing for wechselRichter and zero in each integer.
    ''' </summary>
    Public Structure stangVerschaltungKombinationsDetailObjekt
        Public stangFarbe As System.Drawing.Color
        Public StrangFortlaufend As Integer
        Public wechselRichter As IWechselrichter
        Public strangWr As Integer
        Public wrNummer As Integer
        Public anzahlModule As Integer
    End Structure

End Class
End Namespace
