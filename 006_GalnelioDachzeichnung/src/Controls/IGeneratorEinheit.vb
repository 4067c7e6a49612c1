' Declares what a drawn group of modules must expose: its modules, the lists of modules that
' belong together, its extent in cm as edges, size and corners, a bounding rectangle and a rail
' start distance, plus a call that takes a set of modules.
Namespace Controls

    ''' <summary>
    ''' Eine gezeichnete Einheit zusammengehöriger PV-Module (Reihe, Spalte ...).
    ''' </summary>
    Public Interface IGeneratorEinheit
        ReadOnly Property PV_Module As IList(Of PVModul)
        ReadOnly Property ZusammengehoerigeElemente As IList(Of IList(Of PVModul))
        ReadOnly Property Left_cm As Single
        ReadOnly Property Right_cm As Single
        ReadOnly Property Top_cm As Single
        ReadOnly Property Bottom_cm As Single
        ReadOnly Property Height_cm As Single
        ReadOnly Property Width_cm As Single
        ReadOnly Property Eckpunkte_cm As System.Drawing.PointF()
        ReadOnly Property RechteckBegrenzung As Begrenzungsrechteck
        ReadOnly Property MountingRail_DistanceStart As Single
        Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul))
    End Interface

End Namespace
