Namespace Galnelio.PVscout

    ''' <summary>
    ''' Die Textschlüssel der Beschriftungen im Ausdruck der Auslegung (Druckhelfer.getText holt ihren
    ''' Text); jeder Schlüssel trägt seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class Messages

        Private Sub New()
        End Sub

        Public Const Auslegung As String = "Auslegung"

    End Class

End Namespace
