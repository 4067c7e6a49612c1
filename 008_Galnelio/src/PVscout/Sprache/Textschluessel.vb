Namespace PVscout.Sprache
    ''' <summary>
    ''' Textschlüssel der Klemmsysteme, die die Typen der Hersteller als PVscout.Sprache.cstText_* nennen
    ''' (Schlüssel mit eigenem Namen als Wert; Sprache.getText liefert den Text).
    ''' </summary>
    Public Module Textschluessel
        Public Const cstText_Klemmsystem_Aluminium_Press As String = "cstText_Klemmsystem_Aluminium_Press"
        Public Const cstText_Klemmsystem_Aluminium_Eloxiert As String = "cstText_Klemmsystem_Aluminium_Eloxiert"
        Public Const cstText_Klemmsystem_Aluminium As String = "cstText_Klemmsystem_Aluminium"
        Public Const cstText_Klemmsystem_Aluminium_Lami_Eloxiert As String = "cstText_Klemmsystem_Aluminium_Lami_Eloxiert"
    End Module
End Namespace
