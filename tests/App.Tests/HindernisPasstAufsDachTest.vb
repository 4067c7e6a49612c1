Imports Xunit

''' <summary>Ein Hindernis setzen (UserDachZeichnung.AddPVDisturbObject): passt es nicht auf das Dach, sagt die Seite es.</summary>
Public Class HindernisPasstAufsDachTest

    ''' <summary>
    ''' Dach 1,8 m x 1,1 m mit seinem Kamin: ein zweiter Kamin bei (500, 30) cm liegt neben dem Dach, die Seite meldet
    ''' "passt nicht" (in der Farbe NOTOK, die des passenden ist OK), und das Dach behält nur den ersten; einer bei
    ''' (20, 30) cm passt und steht auf dem Dach.
    ''' </summary>
    <Fact>
    Public Sub Hindernis_ausserhalb_passt_nicht()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                Dim neben = CType(seite.AddPVDisturbObject(daten.createDachobjekt(2, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 500, 30, 0.3D, 0.3D, 0, 1.5D, 0)), Galnelio.Controls.StatusMonitor.Objekt)
                Assert.Single(seite.Roof1.RoofElemente1.ListeStoerObjekte)

                Dim darauf = CType(seite.AddPVDisturbObject(daten.createDachobjekt(3, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 20, 30, 0.3D, 0.3D, 0, 1.5D, 0)), Galnelio.Controls.StatusMonitor.Objekt)
                Assert.NotEqual(neben.FarbeKey, darauf.FarbeKey)
                Assert.Equal(2, seite.Roof1.RoofElemente1.ListeStoerObjekte.Count)
            End Sub)
    End Sub

End Class
