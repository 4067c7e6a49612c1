Namespace Galnelio.Controls

    ''' <summary>
    ''' Ein Control, das seine Werte neu laden, zurücksetzen und speichern kann (Einstellungen,
    ''' Projektdaten).
    ''' </summary>
    Public Interface IReloadable
        Sub ReloadMe()
        Sub ResetMe()
        Sub SaveMe()
    End Interface

End Namespace
