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

    ''' <summary>
    ''' Zenlalio, zweilagig auf seinem Bildschirm gewählt, auf demselben Pultdach, mit gezeigtem Rahmen wie im Programm: der
    ''' Bildschirm nimmt das Grundprofil nur aus seiner sichtbaren Liste (ungezeigt hatte das System keines, und
    ''' MaximalerBefestigungsMittelabstandZweiteDimension_m endete in der Prüfung mit einer NullReference). Die Prüfung läuft
    ''' mit den 80 Modulträgerschienen des Feldes durch.
    ''' </summary>
    <Fact>
    Public Sub Statik_berechnen_prueft_die_Spannweiten_des_zweilagigen_Zenlalio_Gestells()
        RenvotroTest.MitTabellen("Zenlalio", Sub()
                                                 ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                                                 ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                                                 ModDatenbankZenlalio.getDatabaseHakenZenlalio().Clear()
                                             End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(False,
                Sub(dialog)
                    dialog.Show()
                    Bildschirm(Of Zenlalio.GUI.UserGestellsystem)(dialog).comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                End Sub,
                Sub(hauptfenster, seite, dach)
                    Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    Assert.NotNull(Assert.IsType(Of PVscout.Gestellsystem.Zenlalio.Zweilagig)(dach.Gestellsystem).GrundTraegerschienentyp)
                    Assert.Equal(80, elemente.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.OBERSCHIENE).Count)
                    Dim meldungen = hauptfenster.subNavUserStatusMonitor.panSpacer.Controls.OfType(Of Galnelio.Controls.StatusMonitor.StatusMonitorLabelLanguage)().Select(Function(l) l.Objekt)
                    Assert.Contains(meldungen, Function(o) o.Message IsNot Nothing AndAlso o.Message.Channel = "550")
                End Sub))
    End Sub

    Private Shared Function Bildschirm(Of B As System.Windows.Forms.Control)(ByVal p_Control As System.Windows.Forms.Control) As B
        If TypeOf p_Control Is B Then Return CType(p_Control, B)
        Return p_Control.Controls.Cast(Of System.Windows.Forms.Control)().Select(Function(c) Bildschirm(Of B)(c)).FirstOrDefault(Function(x) x IsNot Nothing)
    End Function

End Class
