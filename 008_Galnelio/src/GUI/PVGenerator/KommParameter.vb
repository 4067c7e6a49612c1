''' <summary>
''' Schalter für den Start der Dachzeichnung (aus den Aufrufern in GUI/PVGenerator/UserDachZeichnung.3 geschrieben):
''' disableInitialGenerate unterdrückt das Generieren beim ersten Aktivieren; gehaltener Wert, aus.
''' </summary>
Friend Module KommParameter
    Public disableInitialGenerate As Boolean
End Module
