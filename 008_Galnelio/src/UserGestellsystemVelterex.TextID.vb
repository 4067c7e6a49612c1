Partial Public Class UserGestellsystemVelterex

    ''' <summary>
    ''' Textschlüssel dieser Oberfläche (Bestellbarkeit, Winkeltypen und ihre Schlüssel in der Winkeltyp-Auswahl),
    ''' jeder mit seinem eigenen Namen als Wert.
    ''' </summary>
    Private NotInheritable Class TextID
        Public Const BESTELLBARKEIT_GESTELL As String = "BESTELLBARKEIT_GESTELL"
        Public Const BESTELLBARKEIT_GESTELL_UK As String = "BESTELLBARKEIT_GESTELL_UK"
        Public Const WINKELTYP_A As String = "WINKELTYP_A"
        Public Const WINKELTYP_A_KEY As String = "WINKELTYP_A_KEY"
        Public Const WINKELTYP_B As String = "WINKELTYP_B"
        Public Const WINKELTYP_B_KEY As String = "WINKELTYP_B_KEY"
        Public Const WINKELTYP_C As String = "WINKELTYP_C"
        Public Const WINKELTYP_C_KEY As String = "WINKELTYP_C_KEY"
        Public Const MONTAGERICHTUNG_LAENGS As String = "MONTAGERICHTUNG_LAENGS"
        Public Const MONTAGERICHTUNG_QUER As String = "MONTAGERICHTUNG_QUER"
    End Class

End Class
