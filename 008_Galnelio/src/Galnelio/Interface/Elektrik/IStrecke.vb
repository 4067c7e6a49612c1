Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Eine verlegte Kabelstrecke: Kabel, einfache Länge und Anzahl gleicher Strecken.
    ''' </summary>
    Public Interface IStrecke
        Inherits IKabel
        Property Kabel As IKabel
        Property EinfacheLaenge_m As Double
        Property Anzahl As Integer
        Function KonvertiereZuIStrecke() As Galnelio.Auslegung.Verkabelung.Strecke
        Function gettyp() As System.Type
    End Interface

End Namespace
