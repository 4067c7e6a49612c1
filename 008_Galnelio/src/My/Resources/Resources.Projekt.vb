Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einträge, die Kontaktdaten (Fehlertext vor der Meldung) und der PV-Modul-Filter (die Kennung
    ''' eigener und importierter Module in der Artikelnummer) lesen.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property FEHLER() As String
            Get
                Return ResourceManager.GetString("FEHLER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modulO() As String
            Get
                Return ResourceManager.GetString("modulO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modulP() As String
            Get
                Return ResourceManager.GetString("modulP", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
