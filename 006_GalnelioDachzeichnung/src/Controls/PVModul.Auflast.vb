Namespace Controls

Partial Public Class PVModul

    ''' <summary>
    ''' Die Auflast des Moduls (Ballast an den vier Seiten und die freie Fläche), wie die Warnungen der Dachzeichnung sie
    ''' summieren (aus den Aufrufern in 008 geschrieben): Nothing, bis die Ballastberechnung sie setzt.
    ''' </summary>
    Public Property Auflast As PVModulAuflast

    ''' <summary>Der DC-Strang, dem das Modul zugeordnet ist; Nothing, solange keiner zugeordnet ist.</summary>
    Public Property DCStrangNummer As Integer?

End Class

''' <summary>Die Auflast eines Moduls: Ballast oben, unten, links und rechts und die freie Fläche, gehaltene Werte.</summary>
Public Class PVModulAuflast
    Public Property Freiflaeche As Decimal
    Public Property AuflastOben As Decimal
    Public Property AuflastUnten As Decimal
    Public Property AuflastLinks As Decimal
    Public Property AuflastRechts As Decimal
End Class

End Namespace
