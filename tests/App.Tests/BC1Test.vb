Imports System.Linq
Imports Xunit

''' <summary>
''' Issue 15, wave 17: die Hersteller der Gruppe B im Auswahlrahmen (FrmGestellsystem), wie das Programm ihn öffnet.
''' </summary>
Public Class BC1Test

    ''' <summary>
    ''' MiveTro-Aufständerung auf dem Flachdach: der Sonneneinfallswinkel des Rahmens (numSonnenEinfallwinkel_grad) ist
    ''' der des gebauten Systems, und mit ihm hält die Reihe Abstand zur nächsten (mit 0° gab die Formel keinen Abstand).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Aufstaenderung_nimmt_den_Sonneneinfallswinkel_des_Rahmens()
        AD1Test.MitBildschirm(Of PVscout.BaseGestellsystem.MiveTro, UserGestellsystemMiveTro)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                b.Parent.numSonnenEinfallwinkel_grad.Value = 25D
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.MiveTro)
                Assert.Equal(25, gestell.Sonneneinfallswinkel)
                Dim aufstaenderung = Assert.IsType(Of PVscout.Gestellsystem.MiveTro.Aufstaenderung)(gestell.IGestellsystem)
                Assert.True(aufstaenderung.VertikalAbstand_m(False) > 0D)
            End Sub)
    End Sub

    ''' <summary>
    ''' welvinex auf dem Ziegel-Satteldach: sein Bildschirm zeigt die Befestigungsarten (initSchrauben rief nichts, die
    ''' Liste blieb leer); die dort gewählte ist die des gebauten Systems, und das Dach mit ihm wird für den
    ''' Rückgängig-Schritt des Füllens kopiert.
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Bildschirm_nimmt_die_gewaehlte_Befestigungsart()
        AD1Test.MitBildschirm(Of PVscout.BaseGestellsystem.welvinex, UserGestellsystemWelvinex)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE,
            Sub(b)
                Assert.Equal(2, b.comboBefestigungsart.Items.Count)
                b.comboBefestigungsart.SelectedItem = welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.welvinex)
                Assert.Same(welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK, gestell.Befestigungsart)
                Dim dach = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.Gestellsystem = gestell.IGestellsystem
                Assert.NotNull(dach.Copy())
            End Sub)
    End Sub

    ''' <summary>
    ''' RALLATIX auf dem Ziegel-Satteldach: seine Typliste ist die platzierte und zeigt die Typen für dieses Dach (der
    ''' Designer legte Steuerelemente unter anderen Namen, der Code füllte nie platzierte); zweilagig dort gewählt baut das
    ''' zweilagige System (das je Modulspalte Modulträgerschienen legt, G3Test) mit der dort gewählten Trägerschiene.
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Bildschirm_baut_Typ_und_Schiene_seiner_Listen()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.RallaTix, UserGestellsystemRALLATIX)("RALLATIX",
            Sub(b)
                Assert.Same(b.grpGestellsystem, b.comboGestellsystemTyp.Parent)
                Assert.Same(b, b.grpGestellsystem.Parent)
                Assert.Contains(PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG, b.comboGestellsystemTyp.Items.OfType(Of PVscout.Gestellsystem.Gestellsystemtyp)())
                Assert.True(b.comboTraegerProfilArt.Items.Count > 1)
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG
                b.comboTraegerProfilArt.SelectedIndex = 1
                Dim gs = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.RallaTix)
                Dim zweilagig = Assert.IsType(Of PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem)(gs.IGestellsystem)
                Assert.Same(b.comboTraegerProfilArt.SelectedItem, zweilagig.ModulTraegerschienentyp)
                ' die Eindeckung des Dachs, in der (verborgenen) Liste gewählt, schreibt OK ins Dach zurück
                Assert.Equal(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).Dacheindeckung)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Obrotor Mach 1 auf dem Flachdach: der Sonneneinfallswinkel des Rahmens, den der Bildschirm als den des Systems
    ''' zeigt, ist der der gebauten Aufständerung, und mit ihm hat die Reihe Abstand (mit 0° gab ihre Formel keinen
    ''' Reihenabstand, nur die festen 8,4 cm).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Mach1_nimmt_den_Sonneneinfallswinkel_des_Rahmens()
        AD1Test.MitBildschirm(Of PVscout.BaseGestellsystem.Obrotor, UserGestellsystemObrotor)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                CType(b.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = 20D
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.Obrotor)
                Dim mach1 = Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung)(gestell.IGestellsystem)
                Assert.Equal(20, mach1.Sonneneinfallswinkwel_Grad)
                Assert.True(mach1.VertikalAbstand_m(False) > 0.084D)
            End Sub)
    End Sub

End Class
