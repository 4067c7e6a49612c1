Namespace Galnelio.ACAnschlussPlan
    Partial Public Class ACAnschlussPlan
        ''' <summary>Geschrieben nach den Aufrufern (GUI/ACAnschlussplan/UserACAnschlussplan.5.vb): die Zahl der Unterverteilungen.</summary>
        Public Function getAnzahlUnterverteilungen() As Integer
            Return AnzahlUnterverteilungen
        End Function
    End Class
End Namespace
