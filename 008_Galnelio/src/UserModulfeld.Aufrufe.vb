Partial Public Class UserModulfeld

    ''' <summary>Ob der Benutzer das Modulfeld selbst positioniert (initForUser setzt es): gehaltener Wert (aus dem Aufrufer geschrieben).</summary>
    Public Property flagPositioning As Boolean

End Class
