Namespace Galnelio.Artikel

    ' Die Typenbezeichnung der Artikel der Stufen, die der DC-Plan unter ihre Zeichen schreibt, von
    ' ihren Aufrufern her geschrieben: gehalten wie die Typenbezeichnung des Wechselrichters (leer,
    ' bis die Artikeldaten sie setzen).

    Partial Public Class Modulverteiler
        Public Property Typ As String = String.Empty
    End Class

    Partial Public Class Verbindung
        Public Property Typ As String = String.Empty
    End Class

    Partial Public Class Freischalter
        Public Property Typ As String = String.Empty
    End Class

End Namespace
