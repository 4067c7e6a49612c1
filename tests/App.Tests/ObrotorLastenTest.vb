Imports Xunit

''' <summary>
''' Obrotor: die Lasten des Projekts, mit denen sein Bildschirm das System baut.
''' </summary>
Public Class ObrotorLastenTest

    ''' <summary>
    ''' Obrotor Mach 1 auf dem Flachdach, Lasten von Hand (Schnee 0,65 kN/m², Wind 20 m/s: 0,25 kN/m²): das System trägt die Schneelast als
    ''' Schneelast und den Winddruck als Winddruck (Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2 gibt den Schnee zuerst;
    ''' der Bildschirm nahm sie vertauscht).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_nimmt_Schnee_und_Wind_des_Projekts()
        MiveTroTest.MitBildschirm(Of PVscout.BaseGestellsystem.Obrotor, UserGestellsystemObrotor)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                ModPVscout.g_projekt.LasteingabeManuell = True
                ModPVscout.g_projekt.SchneelastAmBoden_Manuell = 0.65D
                ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = 20D
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.Obrotor)
                Assert.Equal(0.65D, gestell.SchneelastAmBoden_kN_pro_m2)
                Assert.Equal(0.25D, gestell.Winddruck_kN_pro_m2)
            End Sub)
    End Sub

End Class
