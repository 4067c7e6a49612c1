''' <summary>
''' Aus dem Aufrufer (FrmInternetUpdate.7) geschrieben: der Schalter der Entwicklerfassung, in der das
''' Datenbank-Update mehr Dateien lädt; aus, bis er gesetzt wird.
''' </summary>
Public Module ModDeveloper
    Public Property FullDebug As Boolean
End Module
