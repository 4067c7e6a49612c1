Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: das Verschattungshindernis (Störobjekt) auf der Dachzeichnung; Issue 13: die
''' Bildschirme der Hersteller im Auswahlrahmen der Gestellsysteme.
''' </summary>
Public Class Z2Test

    ''' <summary>
    ''' Der Schritt "Verschattungshindernis" öffnet den Dialog FrmStoerobjekt so, wie UserSubNavItem.SetActive ihn anlegt
    ''' (vorher nannte der Schritt "UserStoerobjekt", ein Panel, das SetActive nicht anlegen konnte, und das Panel hatte
    ''' keine Steuerelemente; ButtonNavLanguage gab den Klick nicht an sein Click weiter): Kamin gewählt, Position
    ''' 6,5 m / 3,8 m, Übernehmen legt einen eckigen Kamin mit den
    ''' Vorgaben der Art (0,6 m x 0,6 m, 1 m hoch) auf das Dach von 18 m x 11 m, und der Dialog schließt.
    ''' </summary>
    <Fact>
    Public Sub Verschattungshindernis_KaminKommtAufsDach()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)

                Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Verschattungshindernis")
                Using dialog As FrmStoerobjekt = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, 0D, 0D, 0D, 0D, Nothing), FrmStoerobjekt)
                    Dim panel As UserStoerobjekt = dialog.userStoerObjekt
                    Assert.False(panel.buUebernehmen.Enabled)
                    panel.picKamin.Checked = True
                    panel.labStartpointX.Value = 6.5D
                    panel.labStartpointY.Value = 3.8D
                    Assert.True(panel.buUebernehmen.Enabled)
                    panel.buUebernehmen.PerformClick()

                    Dim kamin As Galnelio.Dachzeichnung.Data.KaminEckig = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DachDaten, False, True).ListeDachobjekte.OfType(Of Galnelio.Dachzeichnung.Data.KaminEckig)().Single()
                    Assert.Equal(New Decimal() {0.6D, 0.6D, 1D}, New Decimal() {kamin.a_Breite_m, kamin.b_Tiefe_m, kamin.h_Hoehe_m})
                    Assert.Equal(DialogResult.OK, dialog.DialogResult)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Schritt "Benutzermodule" öffnet den Dialog FrmAuswahlModul, wie UserSubNavItem.SetActive ihn anlegt und
    ''' addHandlerToWindowsForm ihn vorbereitet (vorher nannte der Schritt "UserAuswahlModul", ein Panel, das SetActive
    ''' nicht als Dialog zeigen konnte, und der Dialog blieb leer): er zeigt die Hersteller der Moduldatenbank und die
    ''' Module des gewählten Herstellers.
    ''' </summary>
    <Fact>
    Public Sub Benutzermodule_ZeigtDieModuleDerDatenbank()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Pmpp_W = 400, .Aktiv = True},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller B", .Pmpp_W = 370, .Aktiv = True}})
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            Using l_Start As New W18Start()
                Using hauptfenster As New FrmMain()
                    Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Benutzermodule")
                    Using dialog As FrmAuswahlModul = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, False), FrmAuswahlModul)
                        ModPVscout.addHandlerToWindowsForm(dialog)

                        Assert.Equal(New Object() {"Hersteller A", "Hersteller B"}, dialog.comboModulhersteller.Items.Cast(Of Object)().ToArray())
                        Dim gezeigt As Galnelio.Artikel.PVModul = dialog.comboModul.Items.Cast(Of Galnelio.Artikel.PVModul)().Single()
                        Assert.Equal(dialog.comboModulhersteller.SelectedItem, gezeigt.Hersteller)
                    End Using
                End Using
            End Using
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

    ''' <summary>
    ''' Issue 13: die Hersteller, die der Auswahlrahmen des Schritts Dachhaken für ein Kies-Flachdach und ein Ziegel-Satteldach
    ''' listet (FrmGestellsystem.initGestellsysteme: GestellsystemManager.getAlleGestellsystemHersteller); für jeden findet die
    ''' Zeile des Rahmens, die den Bildschirm des gewählten Herstellers anlegt (comboGestellsystemHersteller_SelectedIndexChanged:
    ''' Activator.CreateInstance des Typs, den TypeGestellsystemGUI nennt), einen IUserGestellsystemTyp. Gelistet sind alle
    ''' Hersteller, deren Klasse und Bildschirm gebaut werden (Welvotia nur mit Garleren-Modulen; Minovio, dessen
    ''' TypeGestellsystemGUI wirft, und Fenrimex nicht).
    ''' </summary>
    <Fact>
    Public Sub Auswahlrahmen_findet_den_Bildschirm_jedes_gelisteten_Herstellers()
        Dim gesehen As New HashSet(Of String)
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            For Each hersteller In PVscout.Gestellsystem.GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG).Concat(
                                   PVscout.Gestellsystem.GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE))
                Using bildschirm = CType(CType(Activator.CreateInstance(hersteller.TypeGestellsystemGUI), Galnelio.IUserGestellsystemTyp).MainControl, Control)
                    Assert.IsType(hersteller.TypeGestellsystemGUI, bildschirm)
                End Using
                gesehen.Add(hersteller.GetType().Name)
            Next
        Finally
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
        Assert.Equal({"Calnovia", "elmenia", "IXRATEC", "LANDANEX", "LANNELIA", "Lanvotra", "MelvaTo_OneFitsAll", "MiveTro", "Obrotor", "RallaTix", "Renvotro", "SelraRio", "Velterex", "welvinex", "Zenlalio"},
                     gesehen.OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToArray())
    End Sub

End Class
