Imports Xunit

''' <summary>
''' Issue 15: MiveTro im Auswahlrahmen (FrmGestellsystem) gewählt wie sein Auswahl-Handler es tut, gelegt wie
''' GestellsystemHerstellerTest.Lege (4 Module Kante an Kante, 4 Felder); der Befestiger-Nachweis des
''' Obrotor-Trapez-Systems.
''' </summary>
Public Class Z5bTest

    <Fact>
    Public Sub MiveTro_im_Rahmen_gewaehlt_legt_Schienen_und_Endklemmen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = X14HerstellerTest.Waehle(Of PVscout.BaseGestellsystem.MiveTro)()
        Assert.IsType(Of PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem)(basis.IGestellsystem)
        ' je Feld 2 Schienen und 4 Endklemmen
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf).Count)
        Assert.Equal(16, bedarf.AnzahlEndklemmen_St)
    End Sub

    ''' <summary>
    ''' Obrotor auf einem Schrägdach mit Trapezblech ist das Trapez-System mit Nieten
    ''' (GestellsystemManager.erzeugeGestellsystem). Sein Modulfeld legt Schienen erst nach dem Nachweis der
    ''' Befestiger (Obrotor.Trapez_NachweisBefestigerErfuellt): er liest das Obrotor-System des Dachs (es stand
    ''' unter dem Namen des gelegten IGestellsystem: NullReference) und die zulässige Ankerlast des Trapezblechs
    ''' aus dessen Dicke (Blech, wie das Modulfeld Trapez es baut; gelesen wurde ein Wert, den nichts setzt: 0 N).
    ''' Ohne Wind (manuelle Lasten, 0 m/s) hebt nichts ab: 0,75 mm Stahl hält (1710 N je Niet), ein Blech
    ''' ohne Tabellenwert (0,4 mm) nicht. Die Abhebelast liest den Wind wie der Rahmen das System baut (Konverter).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Trapez_weist_die_Befestiger_nach_der_Blechdicke_nach()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.LasteingabeManuell = True
            ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = 0D
            ModPVscout.g_projekt.SchneelastAmBoden_Manuell = 0.85D
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            Dim args As Object() = {New PVscout.BaseGestellsystem.Obrotor(), dach}
            dach.Gestellsystem = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
            dach.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
            Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Trapez)(dach.Gestellsystem)

            dach.Blechdicke_mm = 0.75D
            Assert.True(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))
            dach.Blechdicke_mm = 0.4D
            Assert.False(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))

            ' ohne manuelle Lasten die des Standorts und des aktuellen Dachs (die nicht eingegebene manuelle
            ' Windgeschwindigkeit, Decimal.MinValue, lief über)
            ModPVscout.g_projekt.LasteingabeManuell = False
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = Decimal.MinValue
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach)
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

End Class
