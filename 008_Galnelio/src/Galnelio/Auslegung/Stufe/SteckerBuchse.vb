Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stecker-und-Buchse-Paar an einer Station der Verkabelung für die Auslegung.
    ''' </summary>
    Public Class SteckerBuchse
        Inherits Base
        Public Property PereferieID As Integer
        Public Property Stecker As Galnelio.Artikel.Verbindung
        Public Property Buchse As Galnelio.Artikel.Verbindung
    End Class

End Namespace
