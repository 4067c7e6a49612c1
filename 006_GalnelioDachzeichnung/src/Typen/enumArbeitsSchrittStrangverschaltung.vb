''' <summary>
''' Arbeitsschritt der Strangverschaltung, vor dem der Stand gespeichert wird.
''' </summary>
Public Enum enumArbeitsSchrittStrangverschaltung
    KabelManuellZeichnen
    KabelLoeschen
    ModuleTauschen
End Enum
