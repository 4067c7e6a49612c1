Imports System.Reflection
Imports Xunit

''' <summary>
''' "Statik berechnen" mit einem zweilagigen Gestell: RALLATIX, zweilagig auf seinem Bildschirm gewählt, auf dem Pultdach
''' (Module über das ganze Dach). Die Spannweitenprüfung der Seite (checkSpannweiten) liest die oberen Schienen als
''' OBERSCHIENE, die das Feld als seine Modulträger legt (vorher fand sie keine, und aufschienen(0) beendete den Lauf), und
''' das Ergebnis der Prüfungen steht im Statusmonitor (Kanal 550: Spannweiten, Haken pro m²).
''' </summary>
Public Class SpannweitenZweilagigTest

    <Fact>
    Public Sub Statik_berechnen_prueft_die_Spannweiten_des_zweilagigen_Gestells()
        RenvotroTest.MitTabellen("RALLATIX", AddressOf MiveTroTest.RALLATIXLeeren,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.RallaTix)(False,
                Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemRALLATIX)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG,
                Sub(hauptfenster, seite, dach)
                    Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    Assert.IsType(Of PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem)(dach.Gestellsystem)
                    Assert.Equal(20, elemente.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.OBERSCHIENE).Count)
                    Dim meldungen = hauptfenster.subNavUserStatusMonitor.panSpacer.Controls.OfType(Of Galnelio.Controls.StatusMonitor.StatusMonitorLabelLanguage)().Select(Function(l) l.Objekt)
                    Assert.Contains(meldungen, Function(o) o.Message IsNot Nothing AndAlso o.Message.Channel = "550")
                End Sub))
    End Sub

End Class
