' Menu text keys of the roof drawing; each constant holds its own name as its value.
Namespace Global.Galnelio.Sprache

    ''' <summary>
    ''' Textschlüssel der Menüs der Dachzeichnung.
    ''' </summary>
    Public Module TextSchluesselDachzeichnung
        Public Const lng_AnbindenRail As String = "lng_AnbindenRail"
        Public Const lng_loeschen As String = "lng_loeschen"
        Public Const lng_RailMenuEigenschaften As String = "lng_RailMenuEigenschaften"
        Public Const lng_Rail As String = "lng_Rail"
        Public Const lng_Verschattung_Abstand As String = "lng_Verschattung_Abstand"
    End Module

End Namespace
