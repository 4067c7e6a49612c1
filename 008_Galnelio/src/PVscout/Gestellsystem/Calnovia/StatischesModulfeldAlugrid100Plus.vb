' Builds and counts the mounting hardware for a module field of the AluGrid100Plus rack.
' setzeGestellsystem empties the rail list, calls setzeBodenschienen and then places module
' carrier profiles at the top and bottom of each column of generator units and between units
' stacked in it. setzeGestellsystemInRoofelemente hands those rails to the roof elements and adds
' middle clamps, end clamps and a per-unit count to the demand list. The shared factory links
' generator units to their neighbours from their edge positions and a spacing, groups linked units
' into fields and builds one instance per group through the private constructor.
Imports Galnelio
Imports Galnelio.Dachzeichnung

Namespace PVscout.Gestellsystem.Calnovia
''' <summary>
''' Module field variant that keeps the AluGrid100 base behaviour but replaces rail placement, rail
''' extension and the hardware count with its own rules.
''' </summary>
Public Class StatischesModulfeldAluGrid100Plus
    Inherits PVscout.Gestellsystem.Calnovia.StatischesModulfeldAluGrid100

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Only reachable from the shared factory below, which passes the modules of one connected
    ''' group together with the roof's elements and drawing data.
    ''' </summary>
    Private Sub New(ByVal p_Module As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
    End Sub


    ''' <remarks>Theoretisch in Abhängigkeit von Montagericthung
    ''' <br />Dient dort als Richtwert für Hakensteckmontage</remarks>
    Protected Overrides Function getHakenProQmTheoretisch() As Double

    End Function

    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        ' do Nothing
    End Sub

    ''' <summary>
    ''' The list is emptied first so that calling this again regenerates the rails instead of adding
    ''' a second set on top of the old ones.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        'Alle löschen
        Me.Schienen.Clear()

        setzeBodenschienen()
        setzeModultragschienen()
    End Sub

    ''' <summary>
    ''' DirectCast throws an InvalidCastException when the drawing's rack system is not an
    ''' AluGrid100Plus, so every member that reads sizes through this property depends on that type.
    ''' </summary>
    Public Shadows ReadOnly Property Gestellsystem() As AluGrid100Plus
        Get
            Return DirectCast(Me.DatenZeichnung.Gestellsystem, AluGrid100Plus)
        End Get
    End Property

    ''' <summary>
    ''' Appends to the existing rails without clearing them, so calling this twice duplicates the
    ''' rails.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Me.Schienen.AddRange(p_schienen)
    End Sub

    ''' <summary>
    ''' Clamp counts are added to the values already in the demand list, so several fields can
    ''' accumulate into one list.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        Dim AnzahlEckklammern As Integer
        Dim AnzahlMittelklammern As Integer
        Dim AnzahlMittelklammernInReihe As Integer
        Dim AnzahlModulreihen As Integer
        Dim i_reihe As Integer

        ' The roof elements get the same rail objects as this field, not copies.
        r_roofElemente.ListeSchienen.AddRange(Me.Schienen)

        AnzahlMittelklammern = 0
        AnzahlMittelklammernInReihe = 0
        AnzahlEckklammern = 0

        'Mittelklammern
        For Each key As Double In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Keys
            ' Sums the element counts of every row unit, and the last unit visited is remembered
            ' in AnzahlMittelklammernInReihe.
            For Each einheit As Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben(key)
                AnzahlMittelklammern += einheit.AnzahlElemente
                AnzahlMittelklammernInReihe = einheit.AnzahlElemente
            Next
        Next
        ' The count of the last row unit visited is added once more on top of the sum, e.g. rows
        ' of 3 and 4 give 3 + 4 + 4 = 11.
        AnzahlMittelklammern += AnzahlMittelklammernInReihe

        'Eckklammern
        For Each key As Double In Me.ZusammenhaengendePvGeneratorEinheitenVonLinks.Keys
            ' Two end clamps for each key of the left-to-right grouping, whatever the number of
            ' units under that key.
            AnzahlEckklammern += 2
        Next

        AnzahlModulreihen = 6
        i_reihe = 0
        ' The counter runs on across keys and resets only when it reaches 6, so it is each sixth
        ' row unit overall, in key order, that adds two end clamps per element; with 13 units, the
        ' 6th and 12th count.
        For Each key As Double In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Keys
            For Each einheit As Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben(key)
                i_reihe += 1
                If i_reihe = AnzahlModulreihen Then
                    i_reihe = 0
                    AnzahlEckklammern += einheit.AnzahlElemente * 2
                End If
            Next
        Next

        r_bedarfsListe.AnzahlMittelklemmen_St = r_bedarfsListe.AnzahlMittelklemmen_St + AnzahlMittelklammern

        ' One unit of this item per generator unit of the field.
        r_bedarfsListe.AnzahlDialogVertrebungAufstaenderung_St = r_bedarfsListe.AnzahlDialogVertrebungAufstaenderung_St + Me.PVGeneratorEinheiten.Count

        r_bedarfsListe.AnzahlEndklemmen_St = r_bedarfsListe.AnzahlEndklemmen_St + AnzahlEckklammern

    End Sub

    Private Sub setzeModultragschienen()
        Dim abstandTraeger_cm As Single
        Dim traegerBreite_cm As Single
        Dim profilHoehe_cm As Single
        Dim modultraegersizeCM As SizeF
        Dim listePositionen As List(Of PointF)
        Dim lastEinheit As GeneratorEinheitAluGrid100Control
        Dim modultraegerposX As Single
        Dim modultraegerposXRechts As Single
        Dim modulAbmessung_m As SizeF

        ' The default profile height is half the effective module width converted from metres to
        ' centimetres, e.g. 1.0 m gives 50 cm.
        modulAbmessung_m = Me.Gestellsystem.ModulAbmessungEffektiv_m(False)
        profilHoehe_cm = CSng(modulAbmessung_m.Width * 0.5 * 100)
        ' A positive profile length from the article lookup, in millimetres divided by 10,
        ' replaces that default, e.g. 800 mm gives 80 cm; zero or less keeps the half-width value.
        If CSng(AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Laenge_mm(AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Artnum(Me.Gestellsystem.Berechnungen.Aufstaenderungswinkel_Wert_Grad, CInt(Me.Gestellsystem.Modul.Laenge_mm))) / 10) > 0 Then
            profilHoehe_cm = CSng(AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Laenge_mm(AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Artnum(Me.Gestellsystem.Berechnungen.Aufstaenderungswinkel_Wert_Grad, CInt(Me.Gestellsystem.Modul.Laenge_mm))) / 10)
        End If
        abstandTraeger_cm = CSng(Me.Gestellsystem.VertikalAbstand_m(False) * 100)
        traegerBreite_cm = CSng(Me.Gestellsystem.SchienenbreiteEindimensional_m * 100)
        modultraegersizeCM = New SizeF(traegerBreite_cm, profilHoehe_cm)
        listePositionen = New List(Of PointF)

        'Each generatoreinheit to get numbers in one row
        For Each modulzeile As List(Of GeneratorEinheitAluGrid100Spalte) In Me.ZusammenhaengendePvGeneratorEinheitenVonLinks.Values
            For Each modulspalte As GeneratorEinheitAluGrid100Spalte In modulzeile
                For i As Integer = 0 To modulspalte.Einheiten.Count - 1
                    lastEinheit = DirectCast(modulspalte.Einheiten(i), GeneratorEinheitAluGrid100Control)
                    modultraegerposX = lastEinheit.Left_cm
                    ' The right-hand carrier is moved in by its own width so that its right edge
                    ' lines up with the unit's right edge.
                    modultraegerposXRechts = lastEinheit.Right_cm - traegerBreite_cm
                    ' A single-unit column meets both this case and the bottom case, giving four
                    ' carriers.
                    If i = 0 Then
                        listePositionen.Add(New PointF(modultraegerposX, lastEinheit.Top_cm))
                        listePositionen.Add(New PointF(modultraegerposXRechts, lastEinheit.Top_cm))
                    End If
                    If i = modulspalte.Einheiten.Count - 1 Then
                        ' Bottom carriers end flush with the unit's bottom edge, so their start is
                        ' the bottom minus the profile height.
                        listePositionen.Add(New PointF(modultraegerposX, lastEinheit.Bottom_cm - profilHoehe_cm))
                        listePositionen.Add(New PointF(modultraegerposXRechts, lastEinheit.Bottom_cm - profilHoehe_cm))
                    End If
                    If i > 0 Then
                        ' Intermediate carriers sit half of profile height plus gap above the
                        ' unit's top, e.g. height 80 cm and gap 20 cm give Top_cm - 50.
                        listePositionen.Add(New PointF(modultraegerposX, lastEinheit.Top_cm - (profilHoehe_cm + abstandTraeger_cm) / 2))
                        listePositionen.Add(New PointF(modultraegerposXRechts, lastEinheit.Top_cm - (profilHoehe_cm + abstandTraeger_cm) / 2))
                    End If
                Next
            Next
        Next

        ' Rails are only created after all positions are collected, in the order top, bottom and
        ' intermediate as they were found per unit.
        For Each temppos As PointF In listePositionen
            Me.Schienen.Add(Me.getModultraegerschiene(temppos, modultraegersizeCM))
        Next

    End Sub

    ''' <summary>
    ''' Creates one standard rail of the given size at a position in centimetres, using the field's
    ''' current scale.
    ''' </summary>
    Private Function getModultraegerschiene(ByVal startpos As System.Drawing.PointF, ByVal Size_cm As System.Drawing.SizeF) As Galnelio.Dachzeichnung.Controls.Rail
        Dim pos As System.Drawing.PointF = startpos
        Dim lastscale As Single = Me.Skalierungsfaktor
        Dim rE As Galnelio.Dachzeichnung.RoofElemente = Me.RoofElemente

        '### Neuer Modultraeger
        Dim motraegerGL As New Galnelio.Dachzeichnung.Controls.Rail(pos, lastscale, rE, Size_cm, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Standard)
        ' The local copy of the roof elements is assigned back to the field after the Rail
        ' constructor has received it.
        Me.RoofElemente = rE

        With motraegerGL
            ' Every new carrier starts selected.
            .Selected = True
        End With
        Return motraegerGL
    End Function

    ''' <summary>
    ''' Only the cross-format spacings are passed on; the upright spacings and the mounting rail
    ''' indent are not used here.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim listeQuerModulEinheiten As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeQuerGenEinheiten As New List(Of GeneratorEinheitAluGrid100Control)
        For Each p_modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If Not p_modul.Hochkant Then
                listeQuerModulEinheiten.Add(p_modul)
            End If
        Next
        ' Collects each generator unit once, even when several modules share it; DirectCast throws
        ' if a module's unit is not an AluGrid100 control.
        For Each p_Modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If Not listeQuerGenEinheiten.Contains(DirectCast(p_Modul.PvGeneratorEinheit, GeneratorEinheitAluGrid100Control)) Then
                listeQuerGenEinheiten.Add(DirectCast(p_Modul.PvGeneratorEinheit, GeneratorEinheitAluGrid100Control))
            End If
        Next
        Dim uesD As ICollection(Of IModulFeld) = StatischesModulfeldAluGrid100Plus.erzeugeZusammenGefassteModulFelder(listeQuerGenEinheiten, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)

        ' Returns a fresh list built from the factory result.
        Return New List(Of IModulFeld)(uesD)
    End Function

    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of GeneratorEinheitAluGrid100Control), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        Dim statischeModulFelder As ICollection(Of IModulFeld) = New List(Of IModulFeld)
        Dim GeneratorEinheitenOriginal As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
        Dim toleranzFaktor As Double = 0.01
        ' Both spacings are widened by 1 % so that gaps that are just slightly larger still count,
        ' e.g. 20 mm becomes 20.2 mm.
        p_AbstandHorizontal_mm *= 1 + toleranzFaktor
        p_AbstandVertikal_mm *= 1 + toleranzFaktor

        'Zunächst erzeuge alle Nachbarschaften
        'Hierfür alle Nachbarn reinitialisieren, damit zB ein Element, welches geotet wurde, nicht überholte Nachbarschaften eines Elementes, welches sich nicht am alten Platz befindet, referenziert. 

        For Each GeneratorEinheit As GeneratorEinheitAluGrid100Control In pvGeneratorEinheiten
            GeneratorEinheit.LinkerNachbar = Nothing
            GeneratorEinheit.RechterNachbar = Nothing
            GeneratorEinheit.ObererNachbar = Nothing
            GeneratorEinheit.UntererNachbar = Nothing
        Next

        For Each GenEinheit As GeneratorEinheitAluGrid100Control In pvGeneratorEinheiten
            Dim genLinks, genRechts, genOben, genUnten As Single
            ' Edges are converted from centimetres to millimetres to compare them with the
            ' spacings.
            genLinks = DirectCast(GenEinheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Left_cm * 10
            genRechts = DirectCast(GenEinheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Right_cm * 10
            genOben = DirectCast(GenEinheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Top_cm * 10
            genUnten = DirectCast(GenEinheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Bottom_cm * 10

            ' Every pair is compared in both directions, so this is quadratic in the number of
            ' units, and a later match overwrites an earlier neighbour on the same side.
            For Each einheitkandidat As GeneratorEinheitAluGrid100Control In pvGeneratorEinheiten
                If GenEinheit Is einheitkandidat Then
                    Continue For
                End If

                Dim kandidatLinks, kandidatRechts, kandidatOben, kandidatUnten As Single
                kandidatLinks = DirectCast(einheitkandidat, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Left_cm * 10
                kandidatRechts = DirectCast(einheitkandidat, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Right_cm * 10
                kandidatOben = DirectCast(einheitkandidat, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Top_cm * 10
                kandidatUnten = DirectCast(einheitkandidat, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Bottom_cm * 10

                'Linker Nachbar ?
                If kandidatRechts + p_AbstandHorizontal_mm >= genLinks AndAlso kandidatRechts < genLinks Then
                    ' Vertical overlap is tested only through the candidate's top or bottom edge
                    ' lying inside the unit's span, so a candidate that extends past both ends of
                    ' the unit is not linked.
                    If kandidatOben >= genOben AndAlso kandidatOben <= genUnten OrElse
                       kandidatUnten >= genOben AndAlso kandidatUnten <= genUnten Then
                        GenEinheit.LinkerNachbar = einheitkandidat
                        ' Links are set on both units so that each side sees the other even if the
                        ' reverse comparison does not match.
                        einheitkandidat.RechterNachbar = GenEinheit
                    End If
                End If

                'Rechter Nachbar?
                If kandidatLinks - p_AbstandHorizontal_mm <= genRechts AndAlso kandidatLinks > genRechts Then
                    If kandidatOben >= genOben AndAlso kandidatOben <= genUnten OrElse
                       kandidatUnten >= genOben AndAlso kandidatUnten <= genUnten Then
                        GenEinheit.RechterNachbar = einheitkandidat
                        einheitkandidat.LinkerNachbar = GenEinheit
                    End If
                End If

                'Oberer Nachbar ?
                If kandidatUnten + p_AbstandVertikal_mm >= genOben AndAlso kandidatUnten < genOben Then
                    If kandidatLinks >= genLinks AndAlso kandidatLinks <= genRechts OrElse
                       kandidatRechts >= genLinks AndAlso kandidatRechts <= genRechts Then
                        GenEinheit.ObererNachbar = einheitkandidat
                        einheitkandidat.UntererNachbar = GenEinheit
                    End If
                End If

                'Unterer NAchbar ?
                If kandidatOben - p_AbstandVertikal_mm <= genUnten AndAlso kandidatOben >= genUnten Then
                    If kandidatLinks >= genLinks AndAlso kandidatLinks <= genRechts OrElse
                       kandidatRechts >= genLinks AndAlso kandidatRechts <= genRechts Then
                        GenEinheit.UntererNachbar = einheitkandidat
                        einheitkandidat.ObererNachbar = GenEinheit
                    End If
                End If
            Next
        Next


        ''# #############################################
        ''# zusammenhängende Generatoreinheiten finden
        GeneratorEinheitenOriginal = New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)(pvGeneratorEinheiten)
        ' Each pass seeds a group with the first remaining unit and keeps growing it while
        ' findeVerbundeneEinheit returns another unit connected to the group.
        While GeneratorEinheitenOriginal.Count > 0
            Dim felderMitZusammengehörigerEinheit As New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            felderMitZusammengehörigerEinheit = erzeugeZusammenhaengendesFeld(DirectCast(GeneratorEinheitenOriginal(0), GeneratorEinheitAluGrid100Control), felderMitZusammengehörigerEinheit)
            Dim verbundeneEinheit = findeVerbundeneEinheit(GeneratorEinheitenOriginal, felderMitZusammengehörigerEinheit)
            While verbundeneEinheit IsNot Nothing
                felderMitZusammengehörigerEinheit = erzeugeZusammenhaengendesFeld(verbundeneEinheit, felderMitZusammengehörigerEinheit)
                verbundeneEinheit = findeVerbundeneEinheit(GeneratorEinheitenOriginal, felderMitZusammengehörigerEinheit)
            End While

            ' Builds one module field per group from the modules of its units, using the roof's
            ' first element collection and drawing data.
            statischeModulFelder.Add(New StatischesModulfeldAluGrid100Plus(getModuleAusGeneratorEinheiten(felderMitZusammengehörigerEinheit), r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))

            ' Removing the grouped units shrinks the working list, so the next pass starts with a
            ' unit not yet assigned.
            For Each PVGeneratorEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In felderMitZusammengehörigerEinheit
                GeneratorEinheitenOriginal.Remove(PVGeneratorEinheit)
            Next
        End While

        ' This is an empty list when no unit was passed in.
        Return statischeModulFelder
    End Function


    ''' <summary>
    ''' Returns the first key within the tolerance of p_ref, or p_ref itself when none is close,
    ''' e.g. keys 100 and 250 with tolerance 5 give 250 for 252 and 200 for 200.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim result As Double = Double.MinValue
        For Each key As Double In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                result = key
                Exit For
            End If
        Next
        If result = Double.MinValue Then
            result = p_ref
        End If
        Return result
    End Function

    Private Function getRelevanteYPositionFuerModultraeger_cm(ByVal reihe As Galnelio.Dachzeichnung.Controls.ModulReihe) As Double
        'Die relevante YPosition der Modultraeger ist die yPos des alleruntersten Moduls der Reihe, da von aussen her bei AluGrid auch bei Hochkantmodulen
        '              die untere Kante identisch ist
        Dim result As Double
        Dim modul As Galnelio.Dachzeichnung.Controls.PVModul
        Dim yMax As Double
        Dim yMin As Double

        result = 0
        ' Throws when the row has no modules, since the first module is read without a check.
        modul = reihe.ModuleDerReihe(0)
        yMin = Double.MaxValue
        yMax = Double.MinValue

        ' Finds the top and bottom extent of all modules in the first module's generator unit.
        For Each moduli As Galnelio.Dachzeichnung.Controls.PVModul In DirectCast(modul.PvGeneratorEinheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
            yMin = Math.Min(yMin, moduli.Top_cm)
            yMax = Math.Max(yMax, moduli.Bottom_cm)
        Next

        ' Exact comparisons decide whether the row module touches the unit's top or bottom edge;
        ' if neither holds the result stays 0.
        If yMin = modul.Top_cm Then
            result = yMin
        ElseIf yMax = modul.Bottom_cm Then
            ' At the bottom the rail width is subtracted so the carrier ends flush, e.g. bottom
            ' 300 cm and width 0.04 m give 296 cm.
            result = yMax - CDbl(Me.Gestellsystem.SchienenbreiteEindimensional_m * 100)
        End If

        Return result
    End Function

End Class
End Namespace
