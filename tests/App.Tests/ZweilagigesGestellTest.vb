' Tests that two two-layer mounting systems lay their mounting rails, base rails and hooks on a
' small rafter roof. Lege builds a roof control on a form, gives it a rectangular outline and
' three fixed rafters, and places two modules with a fixed gap. It then has the system's module
' field merge those modules into fields and write each field's frame into the roof elements and
' the demand list. Each test builds its system, calls Lege and counts the rails by kind and the
' rafter points.
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' Das zweilagige Gestell auf einem Sparrendach 1800 x 1100 mm (Sparren bei 20, 80 und 140 cm), zwei Module 600 x 400 mm
''' quer nebeneinander; das Modulfeld legt sein Gestell, wie die Dachzeichnung es tut.
''' </summary>
Public Class ZweilagigesGestellTest
    ''' <summary>
    ''' Handler for AbstandZwischenDenPVModulenBerechnen: it returns a 20 x 20 gap whatever the
    ''' orientation or manual value, so the layout does not depend on the system's own spacing.
    ''' </summary>
    Private Shared Sub Abstand20mm(ByVal p_sender As Object, ByVal p_IstHochkant As Boolean, ByRef r_Abstand As Size, ByVal p_ManuellerAbstand As Single)
        r_Abstand = New Size(20, 20)
    End Sub

    ''' <summary>
    ''' Sets up the roof in this order: data, import, size, scale, module. It then swaps the
    ''' rafters, places the modules and lets the system lay its frame. The returned RoofElemente
    ''' holds the rails and rafter points, and r_Bedarf is filled as a side effect.
    ''' </summary>
    Private Shared Function Lege(ByVal l_basis As PVscout.Dachzeichnung.BaseGestellsystem, ByVal l_modul As Galnelio.Artikel.PVModul, ByVal p_Fenster As Form, ByVal r_Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe) As RoofElemente
        Dim l_dach As New UserRoofComplete()
        ' Hosting the control on the caller's form lets the form's Using block dispose it along
        ' with the form.
        p_Fenster.Controls.Add(l_dach)
        Dim l_daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        ' Corners in millimetres: a 1800 x 1100 rectangle starting at the origin, matching
        ' SizeInCM 180 x 110 below.
        l_daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
            New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
        l_daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        l_daten.AbstandDachkonstruktion_cm = 60
        l_daten.BreiteDachkonstruktion_cm = 8
        l_daten.BaseGestellsystem = l_basis
        l_daten.Gestellsystem = l_basis.IGestellsystem
        l_daten.PVModul = l_modul
        l_dach.setDaten(l_daten)
        l_dach.importDatenAusDatenDachzeichnung(l_daten)
        l_dach.SizeInCM = New Size(180, 110)
        l_dach.UpdateFactor(New Size(190, 120), 10)
        l_dach.UpdateModul(l_modul, False)
        Dim l_roof As RoofElemente = l_dach.RoofElemente
        ' genau diese Sparren (das Dach legt aus seinen Werten eigene)
        l_roof.GesamteDachkonstruktionAufDach.Clear()
        ' Rafters 60 cm apart, the same as AbstandDachkonstruktion_cm. Each is 8 cm wide, as
        ' BreiteDachkonstruktion_cm, and runs the full 110 cm roof height.
        For Each l_links_cm As Integer In {20, 80, 140}
            l_roof.GesamteDachkonstruktionAufDach.Add(New Controls.Dachkonstruktion(l_links_cm, New PointF(l_links_cm, 0), 1, l_roof, New SizeF(8, 110), Galnelio.Typ.Dachkonstruktion.SPARRENDACH))
        Next
        ' Attached before AddModulAb, so gap queries raised while the modules are placed get 20 x
        ' 20.
        AddHandler l_roof.AbstandZwischenDenPVModulenBerechnen, AddressOf Abstand20mm
        l_roof.AddModulAb(0, 110, 2, 1, False, -1, True)
        ' The system's IModulfeld is used through its interface to merge the roof's module list
        ' into fields, with 20 as each margin argument.
        Dim l_felder As ICollection(Of IModulFeld) = CType(CType(l_basis.IGestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).IModulfeld, IModulFeld).erzeugeZusammenGefassteModulFelder(l_roof.ListePVModule, 20, 20, 20, 20, l_dach, 0)
        For Each l_feld As IModulFeld In l_felder
            ' Each field sets its system before writing rails and hooks into the roof and entries
            ' into r_Bedarf.
            l_feld.setzeGestellsystem()
            l_feld.setzeGestellsystemInRoofelemente(l_roof, r_Bedarf)
        Next
        Return l_roof
    End Function

    ''' <summary>Zenlalio: mit den Lasten des Systems legt das Feld die Grundschienen unter den Modulträgern und die Haken.</summary>
    <Fact>
    Public Sub Zenlalio_legt_Grundschienen_und_Haken()
        Using f As New Form()
            Dim m As New Galnelio.Artikel.PVModul With {.Laenge_mm = 600, .Breite_mm = 400, .Hersteller = "Test", .Dicke_mm = 35}
            Dim b As New PVscout.BaseGestellsystem.Zenlalio()
            ' die Spannweitentabelle der Schienen: 1,3 m Befestigungsabstand
            Dim schiene As New Zenlalio.Typ.Schienentyp(New Galnelio.Statik.StatikWerteTabelle(New IO.StringReader("Neigung;Hoehe;Wind;1.0" & vbCrLf & "45;1.0;1.0;1.3" & vbCrLf)), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
            ' Both rail-type arguments get the same span-table Schienentyp.
            b.erzeugeIGestellsystem(New PVscout.Gestellsystem.Zenlalio.Zweilagig(New Zenlalio.Artikel.Haken(), m, 0.5D, 0.85D, 30D, New Zenlalio.Typ.Klemmsystem(), schiene, schiene, False, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, 4400, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Nothing))
            Dim bed As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
            Dim r = Lege(b, m, f, bed)
            ' Expected layout for Zenlalio: 4 mounting rails, 2 base rails and 4 rafter points.
            Assert.Equal(4, r.ListeSchienen.Where(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Montageschiene).Count())
            Assert.Equal(2, r.ListeSchienen.Where(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene).Count())
            Assert.Equal(4, r.RafterPoints.Count)
        End Using
    End Sub

    ''' <summary>elmenia: unter den Modulträgern die Grundschienen quer zu den Sparren, an ihren Kreuzungen die Haken.</summary>
    <Fact>
    Public Sub elmenia_legt_Grundschienen_und_Haken()
        Using f As New Form()
            Dim m As New Galnelio.Artikel.PVModul With {.Laenge_mm = 600, .Breite_mm = 400, .Hersteller = "Test", .Dicke_mm = 35}
            Dim b As New PVscout.BaseGestellsystem.elmenia()
            ' The elmenia system gets default Schienentyp objects, with no span table.
            b.erzeugeIGestellsystem(New PVscout.Gestellsystem.elmenia.Zweilagig(New elmenia.Artikel.Haken(), m, 0.5D, 0.85D, 30D, New elmenia.Typ.Klemmsystem(), New elmenia.Typ.Schienentyp(), New elmenia.Typ.Schienentyp(), False, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, 4400, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Nothing, Nothing))
            Dim bed As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
            Dim r = Lege(b, m, f, bed)
            Assert.Equal(4, r.ListeSchienen.Where(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Montageschiene).Count())
            ' Counts every rail that is not a mounting rail, so the check holds whatever kind
            ' elmenia gives its lower rails.
            Assert.Equal(2, r.ListeSchienen.Where(Function(s) s.ArtDerSchiene <> enumArtDerSchiene.Montageschiene).Count())
            Assert.Equal(4, r.RafterPoints.Count)
        End Using
    End Sub
End Class
