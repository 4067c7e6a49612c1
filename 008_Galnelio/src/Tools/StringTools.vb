Namespace Tools

    ''' <summary>
    ''' Texte für Dateidialoge: Filterzeichenketten in der Sprache der Oberfläche.
    ''' </summary>
    Public Module StringTools

        ''' <summary>
        ''' Übersetzt einen Text (auch eine Filterzeichenkette "Beschreibung|Muster") in die Sprache der Oberfläche.
        ''' </summary>
        Public Function UeberSetzeFilterstring(ByVal p_Text As String) As String
            Return PVscout.Sprache.Sprache.getText(p_Text)
        End Function

        ''' <summary>
        ''' Die Filterzeichenkette eines Dateidialogs nach ihrer Nummer (11: CSV-Export).
        ''' </summary>
        Public Function getFilterstring(ByVal p_Nummer As Integer) As String
            Select Case p_Nummer
                Case 11
                    Return UeberSetzeFilterstring("CSV (*.csv)|*.csv")
                Case Else
                    Return UeberSetzeFilterstring("Alle Dateien (*.*)|*.*")
            End Select
        End Function

    End Module

End Namespace
