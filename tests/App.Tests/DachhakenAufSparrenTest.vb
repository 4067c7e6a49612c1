Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Systeme der Hersteller auf dem Pultdach der Seite "Spitzenleistung" (Ziegel, Sparren alle 80 cm): im Schritt "Dachhaken"
''' gewählt und OK (ObrotorTest.AufDemDach), Füllen aus dem Kontextmenü (40 Module des 400-W-Moduls), "Statik berechnen". Das Dach legt
''' seine Sparren aus Sparrenabstand, -breite und erstem Sparren (RoofElemente.SetDachkonstruktion); die Felder legen ihre 8 Schienen
''' und setzen die Haken dort, wo die Schienen die Sparren des 12 m breiten Daches kreuzen (15 Sparren, 14 unter den Schienen: 112), mit den Statiktabellen ihrer Haken und Schienentypen.
''' </summary>
Public Class DachhakenAufSparrenTest

    ''' <summary>Legt das System des Herstellers T (Tabellen p_Hersteller) und gibt die Dachelemente; p_Lasten setzt vor OK die Zonen.</summary>
    Friend Shared Sub Legen(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Hersteller As String, ByVal p_Pruefe As Action(Of Galnelio.Dachzeichnung.RoofElemente, PVscout.Dachzeichnung.DatenDachzeichnung),
                                                                              Optional ByVal p_Lasten As Action = Nothing)
        RenvotroTest.MitTabellen(p_Hersteller, Sub()
                                          End Sub,
            Sub() ObrotorTest.AufDemDach(Of T)(False, Sub(dialog) If p_Lasten IsNot Nothing Then p_Lasten(),
                Sub(hauptfenster, seite, dach)
                    Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    p_Pruefe(elemente, dach)
                End Sub))
    End Sub

    Private Shared Sub SchienenUndHaken(ByVal p_Elemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung)
        Assert.Equal(15, p_Elemente.ListeDachkonstruktion.Count)
        Assert.Equal(40, p_Elemente.ListePVModule.Count)
        Assert.Equal(8, p_Elemente.ListeSchienen.Count)
        Assert.Equal(112, p_Elemente.RafterPoints.Count)
    End Sub

    <Fact>
    Public Sub Rahmensystem_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)("Haken", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub Zenlalio_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.Zenlalio)("Zenlalio", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub LANDANEX_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.LANDANEX)("LANDANEX", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub Elmenia_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.elmenia)("elmenia", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub RALLATIX_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.RallaTix)("RALLATIX", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub MiveTro_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.MiveTro)("MiveTro", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub LANNELIA_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.LANNELIA)("LANNELIA", AddressOf SchienenUndHaken)
    End Sub

    <Fact>
    Public Sub Lanvotra_setzt_Haken_auf_die_Sparren()
        Legen(Of PVscout.BaseGestellsystem.Lanvotra)("Lanvotra", AddressOf SchienenUndHaken)
    End Sub

    ''' <summary>
    ''' Die Statik von Zenlalio aus den Lasten des Standorts (hier von Hand eingegeben: Schneelast am Boden, Windgeschwindigkeit):
    ''' der größte Befestigungsabstand seines Schienentyps (Tabelle nach Wind- und Schneelast) gibt, auf wie vielen Sparren die
    ''' Schienen Haken bekommen (GestellsystemFunktionen.selectiereBefestigungspunkte); bei kleinen Lasten reicht weniger als jede
    ''' Kreuzung, bei großen zählt die Bedarfsliste mehr Haken.
    ''' </summary>
    <Fact>
    Public Sub Statik_zaehlt_die_Haken_aus_den_Lasten()
        Dim anzahl As New List(Of Integer)
        For Each lasten In {Tuple.Create(0.5D, 20D), Tuple.Create(2D, 40D)}
            Legen(Of PVscout.BaseGestellsystem.Zenlalio)("Zenlalio",
                Sub(elemente, dach) anzahl.Add(dach.BedarfsListe.AnzahlBefestigungsmittel_St),
                Sub()
                    ModPVscout.g_projekt.LasteingabeManuell = True
                    ModPVscout.g_projekt.SchneelastAmBoden_Manuell = lasten.Item1
                    ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = lasten.Item2
                End Sub)
        Next
        Assert.True(anzahl(0) < anzahl(1), String.Join(", ", anzahl))
    End Sub

End Class
