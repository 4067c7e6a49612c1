Namespace Galnelio.Translation

    ''' <summary>
    ''' Übersetzt einen Text über die Textliste des Programms (PVscout.Sprache.Sprache.getText); gerufen von
    ''' der Ballastierung des TRICF duo Ost-West (Zenlalio/Modulfeld/TRICFduoOstWestAufstaenderung.3.vb).
    ''' </summary>
    Public NotInheritable Class Translator
        Public Shared Function Translate(ByVal p_Text As String) As String
            Return Global.PVscout.Sprache.Sprache.getText(p_Text)
        End Function
    End Class

End Namespace
