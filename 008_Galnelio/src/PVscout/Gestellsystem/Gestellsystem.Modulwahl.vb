' Members of the mounting systems that the module choice (ModPVscout.36) and the project (Projekt.5/.7)
' call; written from those callers.

Namespace PVscout.Gestellsystem.Calnovia

    Partial Public Class BasisGestellsystem
        ''' <summary>Das Modul, das das Gestellsystem vorschlägt: das übernommene (setzePVModulNamen).</summary>
        Public Function getProduktVorschlag_CALNOVIA() As Galnelio.Artikel.PVModul
            Return Me.Modul
        End Function
    End Class

    Partial Public Class BasisGestellCalnovia
        ' Written from its caller (ModPVscout.36 for the Calnovia clamp systems): the module frame's height in mm, held.
        Public Property Rahmenhoehe_mm As Decimal

        Public Sub setzeRahmenhoehe(ByVal p_Rahmenhoehe_mm As Decimal)
            Me.Rahmenhoehe_mm = p_Rahmenhoehe_mm
        End Sub
    End Class

End Namespace

Namespace PVscout.Gestellsystem.SelraRio

    Partial Public Class BasisGestellSelraRio
        ''' <summary>Das Modul, das das Gestellsystem vorschlägt: das übernommene (setzePVModulNamen).</summary>
        Public Function getProduktVorschlag() As Galnelio.Artikel.PVModul
            Return Me.Modul
        End Function
    End Class

End Namespace

Namespace PVscout.Gestellsystem.Welvotia

    Partial Public Class Garleren
        ' Written from its caller (ModPVscout.36): the module length and width in mm the rack is made for, held; 0 until the data sets them (then the module keeps its own).
        Public Property ModulLaenge As Decimal
        Public Property ModulBreite As Decimal
    End Class

End Namespace

Namespace PVscout.Gestellsystem.Obrotor

    Partial Public Class BasisGestellObrotor
        ''' <summary>Die Zahl der Biegewerkzeuge des Gestells (AnzahlBiegeWerkzeuge), wie die Stückliste (Projekt.7) sie zählt.</summary>
        Public Function getAnzahlBiege() As Integer
            Return Me.AnzahlBiegeWerkzeuge
        End Function
    End Class

End Namespace

Namespace Renvotro.Gestellsystem

    Partial Public Class Basis
        ''' <summary>Übernimmt das für das Dach gewählte Modul in das Gestellsystem.</summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            Me.Modul = p_PVModul
        End Sub
    End Class

End Namespace

Namespace PVscout.BaseGestellsystem

    Partial Public Class Velterex
        ' Written from its caller (ModPVscout.36): whether the rack takes modules only upright, held.
        Public Property nurHochformat As Boolean

        ' Written from its caller (Projekt.5, when the terrain category changes): the gravel load's basis changed; the mark says the statics (berechneUndSetzeStatik) are to be calculated again.
        Public Property KieslastNeuBerechnen As Boolean

        Public Sub KieslastGeaendert(ByVal p_Sender As Object)
            Me.KieslastNeuBerechnen = True
        End Sub
    End Class

End Namespace
