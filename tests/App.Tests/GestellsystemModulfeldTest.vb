Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' Die Gestellsysteme der Hersteller MiveTro, Lanvotra, LANNELIA, IXRATEC und RALLATIX auf einem Dach mit Modulfeld: das System des
''' Herstellers wird erzeugt (erzeugeIGestellsystem), sein Modulfeld (IGestellsystem.IModulfeld) fasst
''' die Module zusammen, legt Schienen und Haken (setzeGestellsystem) und trägt sie mit den Klemmen in
''' Dach und Bedarfsliste ein (setzeGestellsystemInRoofelemente), wie die Dachzeichnung es tut.
''' </summary>
Public Class GestellsystemModulfeldTest
    ''' <summary>Ein Modul der Datenbank, 400 mm breit und 600 mm lang (klein, wegen der Bitmap-Grenze von Mono).</summary>
    Friend Shared Function Modul() As Galnelio.Artikel.PVModul
        Dim l_modul As New Galnelio.Artikel.PVModul()
        l_modul.Laenge_mm = 600
        l_modul.Breite_mm = 400
        l_modul.Hersteller = "Test"
        Return l_modul
    End Function

    ''' <summary>Der Abstand zwischen den Modulen, den das Hauptprogramm beim Legen vorgibt (20 mm).</summary>
    Private Shared Sub Abstand20mm(ByVal p_sender As Object, ByVal p_IstHochkant As Boolean, ByRef r_Abstand As Size, ByVal p_ManuellerAbstand As Single)
        r_Abstand = New Size(20, 20)
    End Sub

    ''' <summary>
    ''' Sparrendach 1800 x 1100 mm, Sparren 8 cm breit bei 20, 80 und 140 cm; drei Module hochkant
    ''' nebeneinander ab der unteren linken Ecke (20 mm Abstand): x 0..400, 420..820, 840..1240 mm,
    ''' y 350..950 mm. Legt das Gestellsystem des Herstellers darauf und gibt die Bedarfsliste zurück.
    ''' </summary>
    Friend Shared Function LegeGestell(ByVal p_Fenster As Form, ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, ByRef r_Dach As RoofElemente) As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
        Dim l_modul As Galnelio.Artikel.PVModul = DirectCast(p_Basis.IGestellsystem, Object).Modul
        Dim l_dach As New UserRoofComplete()
        p_Fenster.Controls.Add(l_dach)
        Dim l_daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        l_daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)),
            New RoofPoint(1, "", New PointF(1800, 0)),
            New RoofPoint(2, "", New PointF(1800, 1100)),
            New RoofPoint(3, "", New PointF(0, 1100))}
        l_daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        l_daten.AbstandDachkonstruktion_cm = 60
        l_daten.BreiteDachkonstruktion_cm = 8
        ' die Sparren, die das Dach daraus legt: Mitte 24 cm, dann alle 60 cm, 8 cm breit (links bei 20, 80, 140 cm)
        l_daten.AbstandErsteDachkonstruktion_cm = 24
        l_daten.BaseGestellsystem = p_Basis
        l_daten.Gestellsystem = p_Basis.IGestellsystem
        l_daten.PVModul = l_modul
        l_dach.setDaten(l_daten)
        l_dach.importDatenAusDatenDachzeichnung(l_daten)
        ' 1 cm je Bildpunkt, wie die Dachansicht ihn beim Anzeigen setzt
        l_dach.SizeInCM = New Size(180, 110)
        l_dach.UpdateFactor(New Size(190, 120), 10)
        l_dach.UpdateModul(l_modul, False)
        r_Dach = l_dach.RoofElemente
        AddHandler r_Dach.AbstandZwischenDenPVModulenBerechnen, AddressOf Abstand20mm
        r_Dach.AddModulAb(0, 110, 3, 1, True, -1, True)

        Dim l_felder As ICollection(Of IModulFeld) = CType(p_Basis.IGestellsystem.IModulfeld, IModulFeld).erzeugeZusammenGefassteModulFelder(r_Dach.ListePVModule, 20, 20, 20, 20, l_dach, 0)
        Dim l_bedarf As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
        For Each l_feld As IModulFeld In l_felder
            l_feld.setzeGestellsystem()
            l_feld.setzeGestellsystemInRoofelemente(r_Dach, l_bedarf)
        Next
        Return l_bedarf
    End Function

    ' Die drei Module bilden ein Feld von 0 bis 1240 mm. Zwei Schienen, je 20 % der Modullänge
    ' eingerückt: 35 + 0.2 * 60 = 47 cm und 95 - 12 = 83 cm; lang 124 cm + 2 * 3 cm Endklemmabstand
    ' = 130 cm ab -3 cm. Haken, wo die Sparren bei 20 und 80 cm die Schienen kreuzen (der bei 140 cm
    ' liegt rechts des Felds): 2 * 2 = 4; je Schiene 2 End- und 2 Mittelklemmen.
    <Fact>
    Public Sub MiveTro_Einlagig_legt_zwei_Schienen_und_vier_Haken()
        Dim l_basis As New PVscout.BaseGestellsystem.MiveTro()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      Nothing, Nothing, False, Nothing, Nothing, False, 1, 180, 0, False, Nothing, 0)
        PruefeEinlagigesFeld(l_basis)
    End Sub

    ''' <summary>Spannweitentabelle einer Schiene oder eines Hakens: bis 45°, 1 m Modulhöhe, 1 kN/m² Wind und Schnee 1.3 (m bzw. Haken/m²).</summary>
    Friend Shared Function Tabelle() As Galnelio.Statik.StatikWerteTabelle
        Return New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader("Neigung;Hoehe;Wind;1.0" & vbCrLf & "45;1.0;1.0;1.3" & vbCrLf))
    End Function

    ' Zwei Schienen von 130 cm bei 47 und 83 cm, Haken an den Sparren bei 20 und 80 cm (4), je Schiene
    ' 2 End- und 2 Mittelklemmen (Rechnung bei MiveTro_Einlagig).
    Private Shared Sub PruefeEinlagigesFeld(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem)
        Using l_fenster As New Form()
            Dim l_dach As RoofElemente = Nothing
            Dim l_bedarf = LegeGestell(l_fenster, p_Basis, l_dach)

            Assert.Equal({47.0F, 83.0F}, l_dach.ListeSchienen.Select(Function(s) s.Top_cm).ToArray())
            Assert.All(l_dach.ListeSchienen, Sub(s) Assert.Equal(New SizeF(130, 10), s.RailSize))
            Assert.Equal(4, l_bedarf.AnzahlBefestigungsmittel_St)
            Assert.Equal(4, l_bedarf.AnzahlEndklemmen_St)
            Assert.Equal(4, l_bedarf.AnzahlMittelklemmen_St)
        End Using
    End Sub

    ' Zweilagig liegen unter den beiden Modulschienen zwei Grundschienen auf den Sparren bei 20 und
    ' 80 cm, so hoch wie das Modul (35..95 cm, 60 cm); die Haken sitzen auf ihnen (4).
    <Fact>
    Public Sub MiveTro_Zweilagig_legt_Grundschienen_auf_die_Sparren()
        Dim l_basis As New PVscout.BaseGestellsystem.MiveTro()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      Nothing, Nothing, False, Nothing, Nothing, False, 1, 180, 0, False, Nothing, 0)
        Using l_fenster As New Form()
            Dim l_dach As RoofElemente = Nothing
            Dim l_bedarf = LegeGestell(l_fenster, l_basis, l_dach)

            Dim l_grund = l_dach.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene)
            Assert.Equal({19.0F, 79.0F}, l_grund.Select(Function(s) s.Left_cm).ToArray())
            Assert.All(l_grund, Sub(s) Assert.Equal(New SizeF(10, 60), s.RailSize))
            Assert.Equal(2, l_dach.ListeSchienen.Count - l_grund.Count)
            Assert.Equal(4, l_bedarf.AnzahlBefestigungsmittel_St)
        End Using
    End Sub

    ' Lanvotra Einlagig, wie GestellsystemManager es für ein Schrägdach erzeugt, mit einem Haken und
    ' der Schiene "Standard" (Spannweite 1.3 m).
    <Fact>
    Public Sub Lanvotra_Einlagig_legt_zwei_Schienen_und_vier_Haken()
        Dim l_basis As New PVscout.BaseGestellsystem.Lanvotra()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False, New Global.Lanvotra.Artikel.Haken(), Nothing, False,
                                      New Global.Lanvotra.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon"), Nothing, False, Nothing, False)
        PruefeEinlagigesFeld(l_basis)
    End Sub

    ' LANNELIA Einlagig: die Schiene nimmt das System selbst aus der Datenbank (kurze Microrail);
    ' hier wird sie mit ihrer Spannweitentabelle gesetzt. Ohne die Klemmentabelle des Anwenders (ah1: sie wird
    ' mitgeliefert; mit ihr legt das Feld die Module im Abstand ihrer Mittelklemme, die Schienen werden kürzer).
    <Fact>
    Public Sub LANNELIA_Einlagig_legt_zwei_Schienen_und_vier_Haken()
        Dim l_vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "GestellsystemModulfeldTest_" & Guid.NewGuid().ToString("N")))
            ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
            Dim l_basis As New PVscout.BaseGestellsystem.LANNELIA()
            l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False, New Global.LANNELIA.Artikel.Haken(), Nothing)
            DirectCast(l_basis.IGestellsystem, PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem).Schienentyp = New Global.LANNELIA.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "LANNELIA_Microrailsystem_M_Kurzx", "Icon")
            PruefeEinlagigesFeld(l_basis)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_vorher)
            ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
        End Try
    End Sub

    ' IXRATEC Relay Einlagig, wie GestellsystemManager es für ein Ziegeldach erzeugt (19, Schiene
    ' "Aluminium"); die Haken je m² liest das Feld aus der Tabelle des Hakens.
    <Fact>
    Public Sub IXRATEC_Relay_legt_zwei_Schienen_und_vier_Haken()
        Dim l_basis As New PVscout.BaseGestellsystem.IXRATEC()
        Dim l_haken As New Global.IXRATEC.Artikel.Haken()
        l_haken(Galnelio.Typ.Materialart.Stahl) = Tabelle()
        l_basis.erzeugeIGestellsystem(Global.IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG, Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False, l_haken, Nothing, False,
                                      New Global.IXRATEC.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Aluminium", "Icon"), False, 19, 0, 0, Nothing)
        PruefeEinlagigesFeld(l_basis)
    End Sub

    ' RALLATIX Einlagig mit Haken und Schiene aus der Oberfläche (erzeugeIGestellsystem mit dem fertigen
    ' System); die Haken je m² liest das Feld aus der Tabelle des Hakens.
    <Fact>
    Public Sub RALLATIX_Einlagig_legt_zwei_Schienen_und_vier_Haken()
        Dim l_basis As New PVscout.BaseGestellsystem.RallaTix()
        Dim l_haken As New Global.RALLATIX.Artikel.Haken()
        l_haken.StatikWerteTabelle = Tabelle()
        l_basis.erzeugeIGestellsystem(New PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem(l_haken, Modul(), 0.5D, 0.85D, 30D,
                                      New Global.RALLATIX.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon"),
                                      Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False, Global.RALLATIX.Typ.Klemmsystem.ALUMINIUM, False, False))
        PruefeEinlagigesFeld(l_basis)
    End Sub

End Class
