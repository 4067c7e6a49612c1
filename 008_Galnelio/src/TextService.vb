''' <summary>
''' Übersetzt Textschlüssel für die Dialoge (Tooltips der Ausdruckerweiterung).
''' </summary>
Public Module TextService

    ''' <summary>
    ''' Der Text zu p_Schluessel in der Sprache der Oberfläche; p_Bereich nennt den Bereich, aus dem
    ''' der Schlüssel stammt.
    ''' </summary>
    Public Function GetTranslation(ByVal p_Bereich As String, ByVal p_Schluessel As String) As String
        Return Global.PVscout.Sprache.Sprache.getText(p_Schluessel)
    End Function

End Module
