Namespace Galnelio.Artikel

    ' Die Typenbezeichnung der Artikel der Stufen, die der DC-Plan unter ihre Zeichen schreibt, von
    ' ihren Aufrufern her geschrieben: gehalten wie die Typenbezeichnung des Wechselrichters (leer,
    ' bis die Artikeldaten sie setzen).

    Partial Public Class Modulverteiler
        Public Property Typ As String = String.Empty

        ''' <summary>
        ''' Der Nennstrom je String-Eingang in A, den der Ausdruck der Auslegung druckt (aus
        ''' PrintRangeAuslegung.13 geschrieben): MaxI, das in A mal 1000 gehalten wird.
        ''' </summary>
        Public ReadOnly Property Nennstrom As Decimal
            Get
                Return CDec(Me.MaxI / 1000)
            End Get
        End Property

        ''' <summary>Der Kurzschlussstrom in A, den der Ausdruck der Auslegung druckt: gehalten (0, bis die Artikeldaten ihn setzen).</summary>
        Public Property Kurzschlussstrom As Decimal
    End Class

    Partial Public Class Verbindung
        Public Property Typ As String = String.Empty

        ''' <summary>
        ''' Die größte Kabellänge des Y-Steckers in m, die der Ausdruck der Auslegung druckt (aus
        ''' PrintRangeAuslegung.13 geschrieben): gehalten (0, bis die Artikeldaten sie setzen; 0 druckt er nicht).
        ''' </summary>
        Public Property Laenge As Decimal
    End Class

    Partial Public Class Freischalter
        Public Property Typ As String = String.Empty
    End Class

End Namespace
