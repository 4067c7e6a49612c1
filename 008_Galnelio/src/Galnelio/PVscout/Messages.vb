Namespace Galnelio.PVscout

    ''' <summary>
    ''' Die Textschlüssel der Beschriftungen im Ausdruck der Auslegung (Druckhelfer.getText holt ihren
    ''' Text); jeder Schlüssel trägt seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class Messages

        Private Sub New()
        End Sub

        Public Const Auslegung As String = "Auslegung"
        Public Const Wechselrichter As String = "Wechselrichter"
        Public Const DCFreischalter As String = "DCFreischalter"
        Public Const Zaehler As String = "Zaehler"
        Public Const Sicherung As String = "Sicherung"
        Public Const Netzanschluss As String = "Netzanschluss"
        Public Const PVGenerator As String = "PVGenerator"
        Public Const PVModul As String = "PVModul"
        Public Const Legende As String = "Legende"
        Public Const Strang As String = "Strang"

    End Class

End Namespace
