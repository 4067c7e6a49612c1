Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.PVGenerator
Imports Galnelio.Typ
Imports Xunit

''' <summary>
''' Die Seiten des PV-Generators: Modulauswahl mit Filter, Hindernisse auf dem Dach, Rückgängig.
''' </summary>
Public Class PVGeneratorScreenTest

    Private Shared Function neuesModul(ByVal p_Leistung_W As Decimal, ByVal p_Technologie As Zellen) As PVModul
        Dim modul As New PVModul()
        modul.Pmpp_W = p_Leistung_W
        modul.Technologie = p_Technologie
        Return modul
    End Function

    ''' <summary>
    ''' Die Firmeneinstellungen, aus denen die Steuerelemente des Hauptfensters ihre Farben lesen, wie
    ''' der Start sie vor dem Hauptfenster anlegt (Tooltip, Navigation, Einstellungen); gibt die
    ''' vorigen zurück.
    ''' </summary>
    Private Shared Function startEinstellungen() As FirmenEinstellungen
        Dim vorher As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        GetType(ModPVscout).GetMethod("prepareTooltip", privat).Invoke(Nothing, Nothing)
        If GetType(ModPVscout).GetField("navigationsItemListe", privat).GetValue(Nothing) Is Nothing Then
            GetType(ModPVscout).GetMethod("buildNavigation", privat).Invoke(Nothing, Nothing)
        End If
        ModPVscout.c_FirmenEinstellungen = DirectCast(GetType(ModPVscout).GetMethod("doStandardEinstellungenLANDANEX", privat).Invoke(Nothing, Nothing), FirmenEinstellungen)
        Return vorher
    End Function

    ''' <summary>
    ''' Die Modulauswahl mit Filter, wie die Filtermaske sie über das Hauptfenster anfragt
    ''' (FrmMain.schreibeWerte -> SchreibePVModuleAufGui -> ModPVscout filtert die Moduldatenbank):
    ''' Leistung 250..300 W schliesst beide Grenzen ein, die Technologie lässt nur monokristalline
    ''' Module durch: von 250 mono, 300 mono, 301 mono (Katalog) und 280 poly (zweite Datenbank)
    ''' kommen 250 und 300 an.
    ''' </summary>
    <Fact>
    Public Sub Modulauswahl_MitFilter_UeberDasHauptfenster()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Dim vorherFenster As FrmMain = ModPVscout.g_dlgMain
        Dim navigation As Reflection.FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", privat)
        Dim vorherNavigation As Object = navigation.GetValue(Nothing)
        Dim vorherEinstellungen As FirmenEinstellungen = startEinstellungen()
        Try
            katalog.SetValue(Nothing, New List(Of PVModul) From {
                neuesModul(250, Zellen.MONOKRISTALLIEN), neuesModul(300, Zellen.MONOKRISTALLIEN), neuesModul(301, Zellen.MONOKRISTALLIEN)})
            zweite.SetValue(Nothing, New List(Of PVModul) From {neuesModul(280, Zellen.POLYKRISTALLIEN)})
            Dim filter As New FilterPVModule()
            filter.LeistungsBereich_checked = True
            filter.LeistungsBereich_Von_Wp = 250
            filter.LeistungsBereich_Bis_Wp = 300
            filter.Technologie_checked = True
            filter.Technologie = Zellen.MONOKRISTALLIEN

            Dim angezeigt As List(Of PVModul) = Nothing
            Using hauptfenster As New FrmMain(), filtermaske As New GUI.PVGenerator.UserFilterPVModule()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.schreibeWerte(filtermaske, filter, Sub(p_liste) angezeigt = p_liste)
            End Using

            Assert.NotNull(angezeigt)
            Assert.Equal(New Decimal() {250, 300}, angezeigt.Select(Function(m) m.Pmpp_W).ToArray())
        Finally
            ModPVscout.g_dlgMain = vorherFenster
            ModPVscout.c_FirmenEinstellungen = vorherEinstellungen
            navigation.SetValue(Nothing, vorherNavigation)
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

    ''' <summary>
    ''' Ein Kamin kommt über die Dachzeichnungs-Seite aufs Dach (AddPVDisturbObject, wie die
    ''' Hindernis-Maske es ruft); ein Schritt zurück nimmt ihn wieder weg.
    ''' </summary>
    <Fact>
    Public Sub Kamin_AufsDach_und_Rueckgaengig()
        Using fenster As New Form()
            Dim seite As New GUI.PVGenerator.UserDachZeichnung(Nothing)
            fenster.Controls.Add(seite)
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
            seite.Roof1.setDaten(daten)
            seite.importDatenAusDatenDachzeichnung(daten)

            Dim kamin As New Galnelio.Dachzeichnung.Data.Dachobjekt(1, "Kamin", New List(Of PointF) From {
                New PointF(0.5F, 0.5F), New PointF(0.9F, 0.5F), New PointF(0.9F, 0.9F), New PointF(0.5F, 0.9F)}, Nothing, False, 0)
            seite.AddPVDisturbObject(kamin)
            Assert.Equal(1, seite.Roof1.RoofElemente.ListeStoerObjekte.Count)

            seite.einSchrittZurueck(Nothing, EventArgs.Empty)
            Assert.Equal(0, seite.Roof1.RoofElemente.ListeStoerObjekte.Count)
        End Using
    End Sub

End Class
