' Builds a rafter roof in a form, places two modules on it and lets the two-layer elmenia system
' pick its fastening points, then checks which rafter points end up selected. The roof data gets
' the module and the two-layer system, and the drawing control is sized before the module is
' applied. The generated rafters are replaced with three fixed ones before the modules are added.
' Each combined module field then writes its mounting system into the same roof elements the
' assertions read.
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' Das zweilagige Feld von elmenia wählt seine Befestigungspunkte (GestellsystemFunktionen.selectiereBefestigungspunkte mit
''' Sparrenabstand, Haken pro m², größtem Befestigungsabstand des Systems, Generatorfläche und Randbereichen): Sparrendach
''' 1800 x 1100 mm, Sparren alle 60 cm (bei 20, 80 und 140 cm), zwei Module 600 x 400 mm quer nebeneinander.
''' </summary>
Public Class ElmeniaBefestigungTest

    ''' <summary>
    ''' Handler for the roof's module spacing request. It ignores orientation and any manual
    ''' distance and always reports 20 x 20, so the gap between the two modules is fixed.
    ''' </summary>
    Private Shared Sub Abstand20mm(ByVal p_sender As Object, ByVal p_IstHochkant As Boolean, ByRef r_Abstand As Size, ByVal p_ManuellerAbstand As Single)
        r_Abstand = New Size(20, 20)
    End Sub

    ''' <summary>Die Haken an den Kreuzungen der Grundschienen mit den Sparren sind gewählt, und das Feld legt bis zu seinem Ende.</summary>
    <Fact>
    Public Sub Zweilagig_waehlt_die_Haken_auf_den_Sparren()
        ' The roof control is added to a form because it is a Windows Forms control. The Using
        ' block disposes the form and its controls at the end.
        Using f As New Form()
            Dim m As New Galnelio.Artikel.PVModul With {.Laenge_mm = 600, .Breite_mm = 400, .Hersteller = "Test", .Dicke_mm = 35}
            Dim b As New PVscout.BaseGestellsystem.elmenia()
            b.erzeugeIGestellsystem(New PVscout.Gestellsystem.elmenia.Zweilagig(New elmenia.Artikel.Haken(), m, 0.5D, 0.85D, 30D, New elmenia.Typ.Klemmsystem(), New elmenia.Typ.Schienentyp(), New elmenia.Typ.Schienentyp(), False, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, 4400, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Nothing, Nothing))
            Dim l_dach As New UserRoofComplete()
            f.Controls.Add(l_dach)
            Dim l_daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            l_daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
            l_daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            l_daten.AbstandDachkonstruktion_cm = 60
            l_daten.BreiteDachkonstruktion_cm = 8
            l_daten.BaseGestellsystem = b
            l_daten.Gestellsystem = b.IGestellsystem
            l_daten.PVModul = m
            l_dach.setDaten(l_daten)
            l_dach.importDatenAusDatenDachzeichnung(l_daten)
            l_dach.SizeInCM = New Size(180, 110)
            ' Both the size and the scale factor are set before UpdateModul, so the module is
            ' applied to a roof that already has its final dimensions.
            l_dach.UpdateFactor(New Size(190, 120), 10)
            l_dach.UpdateModul(m, False)
            Dim l_roof As RoofElemente = l_dach.RoofElemente
            ' The rafters the control generated are cleared, and three 8 cm wide, 110 cm long
            ' rafters are added at 20, 80 and 140 cm. This keeps the rafter positions independent
            ' of how the control lays them out.
            l_roof.GesamteDachkonstruktionAufDach.Clear()
            For Each l_links_cm As Integer In {20, 80, 140}
                l_roof.GesamteDachkonstruktionAufDach.Add(New Controls.Dachkonstruktion(l_links_cm, New PointF(l_links_cm, 0), 1, l_roof, New SizeF(8, 110), Galnelio.Typ.Dachkonstruktion.SPARRENDACH))
            Next
            ' The handler is attached before AddModulAb, so the 20 mm gap is in place when the
            ' modules are added.
            AddHandler l_roof.AbstandZwischenDenPVModulenBerechnen, AddressOf Abstand20mm
            l_roof.AddModulAb(0, 110, 2, 1, False, -1, True)
            For Each l_feld As IModulFeld In CType(CType(b.IGestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).IModulfeld, IModulFeld).erzeugeZusammenGefassteModulFelder(l_roof.ListePVModule, 20, 20, 20, 20, l_dach, 0)
                ' setzeGestellsystem runs before each field writes into the roof elements.
                l_feld.setzeGestellsystem()
                l_feld.setzeGestellsystemInRoofelemente(l_roof, New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe())
            Next
            ' The rafter point count and the selection flag are both read from the roof elements
            ' filled by the loop above.
            Assert.Equal(4, l_roof.RafterPoints.Count)
            Assert.All(l_roof.RafterPoints, Sub(p) Assert.True(p.Selected))
            Assert.All(l_roof.ListePVModule, Sub(pv) Assert.True(pv.CanSetPvmsItemsNow))
        End Using
    End Sub
End Class
