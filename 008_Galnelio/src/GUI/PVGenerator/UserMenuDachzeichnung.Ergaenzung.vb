Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (UserMenuDachzeichnung.8): ob ein Eintrag der Schattenlegende angehakt wird, nach
    ''' dem Schalter der Einstellungen.
    ''' </summary>
    Private Function GetCheckedState(ByVal p_Einstellung As Boolean) As Boolean
        Return p_Einstellung
    End Function

End Class
End Namespace
