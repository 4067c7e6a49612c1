Namespace Galnelio.Sprache

    ''' <summary>
    ''' Textschlüssel der Ausdrucke (Schriftname des AC-Plans, Überschrift der Testversion), von ihren
    ''' Aufrufern her geschrieben; jeder Schlüssel hält seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class R
        Private Sub New()
        End Sub
        Public Const VELTEREXSOLARTECHNIK As String = "VELTEREXSOLARTECHNIK"
        Public Const Testversion As String = "Testversion"
    End Class

End Namespace
