Namespace GUI

    ''' <summary>
    ''' Hält das Menü der Dachzeichnung in Schritt mit dem Gestellsystem des gewählten Dachs
    ''' (ModPVscout.36 nach der Modulwahl): die Schaltflächen zum Platzieren der Module richten sich
    ''' nach dem Gestellsystem und Grundgestell (AktiviereButtonsFuerModulplatzieren; die Dachkonstruktion
    ''' reicht der Aufruf nicht mit).
    ''' </summary>
    Friend Class Navigation_Raumauswahl_DachZeichnung

        Public Shared Sub selectGestell(ByVal p_Menu As GUI.PVGenerator.UserMenuDachzeichnung, ByVal p_Gestell As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_BaseGestell As Global.PVscout.Dachzeichnung.BaseGestellsystem)
            If p_Menu Is Nothing Then Return
            p_Menu.AktiviereButtonsFuerModulplatzieren(p_Gestell, Nothing, p_BaseGestell)
        End Sub

    End Class

End Namespace
