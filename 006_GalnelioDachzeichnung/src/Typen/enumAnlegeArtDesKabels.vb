''' <summary>
''' Wie ein Kabel angelegt wurde.
''' </summary>
Public Enum enumAnlegeArtDesKabels
    Automatisch
    Benutzerdefiniert
    während_dem_planen
    umbauplanung
    SchrittNachSchritVerschalten_SchrittSpeichern
    SchrittNachSchritVerschalten_SchrittLöschen
    bogenOberhalb_angepasst
    bogenUnterhalb_angepasst
End Enum
