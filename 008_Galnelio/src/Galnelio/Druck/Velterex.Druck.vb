Namespace PVscout.BaseGestellsystem

''' <summary>
''' Die Maße des Gestellsystems je Topologie, die die Zusammenfassung druckt, von ihren Aufrufern
''' her geschrieben: gehaltene Werte, 0, bis die Daten des Gestellsystems sie setzen.
''' </summary>
Partial Public Class Velterex
    Public Property Balkenraster_mm As Double
    Public Property Versatz_quer_U_Pitch_mm As Double
    Public Property Versatz_x_Look2Verlauf_mm As Double
    Public Property CProfilStegdicke_mm As Double
    Public Property HProfilStegdicke_mm As Double
    Public Property CProfilSchlitzbreite_mm As Double
    Public Property HProfilSchlitzbreite_mm As Double
    Public Property Flaechenzuschlagsfaktor As Double
End Class

End Namespace
