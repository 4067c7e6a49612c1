Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz einer Stufe (Zubehör zwischen Strängen und Wechselrichter) für die Auslegung: die
    ''' Anzahl der verbauten Teile.
    ''' </summary>
    Public Class Base
        Public Property Anzahl As Integer
    End Class

End Namespace
