Namespace Global.Galnelio.Sprache

    ''' <summary>
    ''' Elementnamen der gespeicherten Dachzeichnung.
    ''' </summary>
    Public Class XmlDachzeichnung
        Public Const Dachobjekt As String = "Dachobjekt"
        Public Const G_Grundlinie_m As String = "G_Grundlinie_m"
        Public Const H_Hoehe_m As String = "H_Hoehe_m"
    End Class

End Namespace
