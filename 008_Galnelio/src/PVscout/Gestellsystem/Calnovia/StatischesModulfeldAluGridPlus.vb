' Lays out the AluGridPlus mounting rails for one connected field of PV modules, and groups a
' roof's modules into such fields. setzeGestellsystem runs its steps in a fixed order:
' AluGridFunktionen places the ground rails, this class builds the module support rails from the
' module rows, then AluGridFunktionen finds the gaps and marks the edge-zone modules.
' setzeGestellsystemInModulfeld reuses rails it is given and runs only the last two steps. The
' Schienen list is the shared state: the placement steps append to it, and
' setzeGestellsystemInRoofelemente copies it into the roof elements along with the clamp counts.
' The grouping function links modules that lie within a gap distance of each other, separately for
' portrait and landscape modules, and creates one instance per connected group.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.Calnovia
''' <summary>
''' Module field for the AluGridPlus system; rail extension and theoretical hooks per m² are not
''' supported and throw NotSupportedException.
''' </summary>
Public Class StatischesModulfeldAluGridPlus
    Inherits StatischesModulfeld

    ''' <summary>
    ''' Creates an instance without modules; the shared grouping function creates the module-holding
    ''' instances through the private constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


#Region "Eigenschaften"
    ''' <summary>
    ''' Backing field for Schienen, created on first read so the placement steps can append without
    ''' a null check.
    ''' </summary>
    Private m_Schienen As List(Of Rail)
    ''' <summary>
    ''' Backing field for Luecken, created on first read like m_Schienen.
    ''' </summary>
    Private m_luecken As List(Of RectangleF)

#End Region

#Region "Methoden"

    Public Overrides Sub schienenVerlaengern(p_Modul As PVModul, p_Richtung As Galnelio.Typ.Richtung)
        Throw New NotSupportedException()
    End Sub

    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Throw New NotSupportedException()
    End Function

    Public Overrides Sub setzeGestellsystem()
        ' Clearing first stops a rerun from doubling the rails. Gaps and edge-zone marking come
        ' after the rails are placed. An exception skips the remaining steps, is written to the
        ' console and removes the rails placed so far.
        Try
            Schienen.Clear()

            setzeBodenschienen()
            setzeModultragschienen()
            findeLuecken()
            makiereModuleImRandBereich()

        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            Schienen.Clear()
        End Try


    End Sub

    ''' <summary>
    ''' Clears the roof's rail list before adding this field's rails, so only the field written last
    ''' remains; the Rail objects are added by reference. End clamps get the row count and middle
    ''' clamps get the row count plus the module count.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.Clear()
        r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
        r_bedarfsListe.AnzahlEndklemmen_St = anzEndKappen
        r_bedarfsListe.AnzahlMittelklemmen_St = anzModulAufleger

    End Sub

    ''' <summary>
    ''' Used only by the shared grouping function, to wrap one connected module group with the
    ''' roof's elements and drawing data.
    ''' </summary>
    Private Sub New(p_Module As List(Of PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
    End Sub

    ''' <summary>
    ''' Unlike setzeGestellsystem, this does not clear Schienen first, so a second call, or a call
    ''' after setzeGestellsystem, adds the supplied rails again.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))

        Schienen.AddRange(p_schienen)
        findeLuecken()
        makiereModuleImRandBereich()


    End Sub

    ''' <summary>
    ''' Ground rails are computed by AluGridFunktionen from the module columns, the rail width and
    ''' the horizontal gap (both converted to Single), and the list variable is then assigned back
    ''' to Schienen.
    ''' </summary>
    Private Sub setzeBodenschienen()
        Dim lstSchienen As List(Of Rail) = Schienen

        AluGridFunktionen.setzeBodenschienen(lstSchienen, ModulSpaltenVonLinks, CSng(Me.Gestellsystem.SchienenbreiteEindimensional_m), CSng(Me.Gestellsystem.HorizontalAbstand_m(False)), RoofElemente, Skalierungsfaktor)

        Schienen = lstSchienen
    End Sub

    ''' <summary>
    ''' Builds the module support rails row by row. It collects candidate pieces in cm for each rail
    ''' position, passes each position's pieces through Strecke.bildeStrecken, and creates one Rail
    ''' for each Strecke returned.
    ''' </summary>
    Private Sub setzeModultragschienen()
        Dim schwellenAbstand As Double

        Dim strk As Galnelio.Dachzeichnung.Strecke
        Dim schiene As Galnelio.Dachzeichnung.Controls.Rail


        ' Keyed by the rail's Y position in cm and sorted ascending; rows with the same position
        ' add to one shared list of pieces.
        Dim vorhandeneSchienen_parallel As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
        Dim stelle As PointF
        Dim groesse As SizeF

        Dim aktModulGroesse As SizeF
        aktModulGroesse = Gestellsystem.ModulAbmessungEffektiv_m(False)

        ' Default piece length in cm is half the effective module width; for example, a module 1.0
        ' m wide gives 1.0 * 0.5 * 100 = 50 cm.
        schwellenAbstand = aktModulGroesse.Width * 0.5 * 100

        ' If a support profile article is configured, its rail length replaces the default,
        ' converted from mm to cm (400 mm gives 40 cm). CType throws if Berechnungen is not
        ' AluGrid.Berechnungen.
        If CType(Gestellsystem.Berechnungen, Global.Calnovia.Montagesysteme.AluGrid.Berechnungen).Modultragprofil.Artikel IsNot Nothing Then
            schwellenAbstand = CType(Gestellsystem.Berechnungen, Global.Calnovia.Montagesysteme.AluGrid.Berechnungen).Modultragprofil.Artikel.SchienenLaenge_mm / 10
        End If

        For Each reihe In ModulReihenVonOben.Values
            For Each mr As ModulReihe In reihe

                ' Gives the rail's upper edge in cm: the row bottom (mm / 10) minus the rail
                ' width, so the rail reaches down to the row's bottom edge. For example, 2500 mm
                ' and 0.04 m give 250 - 4 = 246.
                Dim reihenposition As Double = mr.Y_Unten_mm / 10 - Gestellsystem.SchienenbreiteEindimensional_m * 100

                If Not vorhandeneSchienen_parallel.ContainsKey(reihenposition) Then vorhandeneSchienen_parallel.Add(reihenposition, New List(Of Galnelio.Dachzeichnung.Strecke))

                ' Both hold the start of a piece that is centred on the module's left edge.
                Dim mpMinRand As Double
                Dim mpMin As Double
                For Each modul In mr.ModuleDerReihe

                    ' A module within 1 cm of the row's left edge starts a piece at its own left
                    ' edge. A row of one module also gets a piece ending flush with its right edge.
                    If Math.Abs(modul.Left_cm - (mr.X_Links_mm / 10)) <= 1 Then
                        vorhandeneSchienen_parallel(reihenposition).Add(New Galnelio.Dachzeichnung.Strecke(modul.Left_cm, modul.Left_cm + schwellenAbstand))
                        If Math.Abs((modul.Right_cm) - (mr.X_Rechts_mm / 10)) <= 1 Then
                            vorhandeneSchienen_parallel(reihenposition).Add(New Galnelio.Dachzeichnung.Strecke((modul.Right_cm) - schwellenAbstand, (modul.Right_cm)))
                        End If
                        GoTo nextmodul
                    End If

                    ' A module at the right edge of the row, but not at its left edge, gets one
                    ' piece centred on its left edge and one flush with its right edge. With a 50
                    ' cm piece, a module from 102 to 202 in a row ending at 202 gives pieces
                    ' 77–127 and 152–202.
                    If Math.Abs((modul.Right_cm) - (mr.X_Rechts_mm / 10)) <= 1 Then
                        mpMinRand = modul.Left_cm - schwellenAbstand * 0.5
                        vorhandeneSchienen_parallel(reihenposition).Add(New Galnelio.Dachzeichnung.Strecke(mpMinRand, mpMinRand + schwellenAbstand))
                        vorhandeneSchienen_parallel(reihenposition).Add(New Galnelio.Dachzeichnung.Strecke((modul.Right_cm) - schwellenAbstand, (modul.Right_cm)))
                        GoTo nextmodul
                    End If

                    ' Any inner module gets one piece centred on its left edge; for example, left
                    ' edge 204 with a 50 cm piece gives 179–229.
                    mpMin = modul.Left_cm - schwellenAbstand * 0.5
                    vorhandeneSchienen_parallel(reihenposition).Add(New Galnelio.Dachzeichnung.Strecke(mpMin, mpMin + schwellenAbstand))

' Both GoTo statements jump here, so each module adds pieces from exactly one branch.
nextmodul:
                Next
            Next
        Next

        Dim streckenListe As List(Of Galnelio.Dachzeichnung.Strecke)

        For Each kvp As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In vorhandeneSchienen_parallel
            ' Only pieces at the same position are handed to bildeStrecken together; pieces at
            ' different positions never end up in one rail.
            streckenListe = Galnelio.Dachzeichnung.Strecke.bildeStrecken(kvp.Value)

            For Each strk In streckenListe
                ' Places the rail at the piece start (x) and the position key (y), with a height
                ' equal to the rail width in cm, and marks it Selected.
                stelle = New PointF(CSng(strk.Start), CSng(kvp.Key))
                groesse = New SizeF(CSng(strk.Laenge), CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100))
                schiene = New Galnelio.Dachzeichnung.Controls.Rail(stelle, Skalierungsfaktor, RoofElemente, groesse, New List(Of Integer), enumArtDerSchiene.Modultragschiene)
                schiene.Selected = True
                Schienen.Add(schiene)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Gap rectangles come from AluGridFunktionen, using the rows, the shading distance in mm and
    ''' the field's left edge, right edge and maximum width in m; the result is stored in Luecken.
    ''' </summary>
    Private Sub findeLuecken()
        Dim lstLuecken As List(Of RectangleF) = Luecken

        AluGridFunktionen.findeLuecken(lstLuecken, ModulReihenVonOben, CType(Gestellsystem.Berechnungen, Global.Calnovia.Montagesysteme.AluGrid.Berechnungen).VerschattungsAbstand_mm, Links_m, Rechts_m, MaximaleBreite_m)

        Luecken = lstLuecken
    End Sub

    ''' <summary>
    ''' Edge-zone marking uses the side zone size and the top/bottom zone size in mm, both taken
    ''' from Randbereiche.
    ''' </summary>
    Private Sub makiereModuleImRandBereich()
        AluGridFunktionen.makiereModuleImRandBereich(PvModule, DatenZeichnung, RoofElemente, RandbereichLinksRechts, RandbereichObenUnten)
    End Sub

    ''' <summary>
    ''' Groups the modules of one orientation: it first rebuilds all four neighbour lists of every
    ''' module, then takes off connected groups one at a time. Returns Nothing, not an empty list,
    ''' when p_ListeModule is empty.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
        ' 1% tolerance
        Dim COMPUTETOLERANCE As Double = 0.01
        ' Widening both gaps by 1% accepts neighbours slightly beyond the nominal gap; for
        ' example, 20 mm becomes 20.2 mm.
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1.0 + COMPUTETOLERANCE)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1.0 + COMPUTETOLERANCE)

        ' Every module's lists are reset first, so no links from an earlier run or from the other
        ' orientation remain.
        For Each mod0 In p_ListeModule
            mod0.LinkeNachbarn = New List(Of PVModul)
            mod0.RechteNachbarn = New List(Of PVModul)
            mod0.ObereNachbarn = New List(Of PVModul)
            mod0.UntereNachbarn = New List(Of PVModul)
        Next

        Dim linkeKanteMod1 As Double
        Dim rechteKanteMod1 As Double
        Dim obereKanteMod1 As Double
        Dim untereKanteMod1 As Double
        For Each mod1 In p_ListeModule
            linkeKanteMod1 = mod1.PositionInMM.X
            rechteKanteMod1 = mod1.PositionInMM.X + mod1.sizeInMM.Width
            obereKanteMod1 = mod1.PositionInMM.Y
            untereKanteMod1 = mod1.PositionInMM.Y + mod1.sizeInMM.Height

            Dim linkeKanteMod2 As Double
            Dim rechteKanteMod2 As Double
            Dim obereKanteMod2 As Double
            Dim untereKanteMod2 As Double
            ' Each ordered pair is visited, so each link is found from both sides; the Contains
            ' checks keep every neighbour in a list only once.
            For Each mod2 In p_ListeModule
                If mod1 Is mod2 Then Continue For

                linkeKanteMod2 = mod2.PositionInMM.X
                rechteKanteMod2 = mod2.PositionInMM.X + mod2.sizeInMM.Width
                obereKanteMod2 = mod2.PositionInMM.Y
                untereKanteMod2 = mod2.PositionInMM.Y + mod2.sizeInMM.Height

                ' mod2 is a left neighbour when its right edge lies strictly left of mod1's left
                ' edge but within the widened gap, and its top or bottom edge falls inside mod1's
                ' vertical span. Modules whose edges touch exactly are not linked horizontally.
                If rechteKanteMod2 + p_AbstandHorizontal_mm >= linkeKanteMod1 AndAlso rechteKanteMod2 < linkeKanteMod1 Then
                    If (obereKanteMod2 >= obereKanteMod1 AndAlso obereKanteMod2 <= untereKanteMod1) OrElse (untereKanteMod2 >= obereKanteMod1 AndAlso untereKanteMod2 <= untereKanteMod1) Then
                        If Not mod1.LinkeNachbarn.Contains(mod2) Then
                            mod1.LinkeNachbarn.Add(mod2)
                        End If
                        If Not mod2.RechteNachbarn.Contains(mod1) Then
                            mod2.RechteNachbarn.Add(mod1)
                        End If

                    End If
                End If
                If linkeKanteMod2 - p_AbstandHorizontal_mm <= rechteKanteMod1 AndAlso linkeKanteMod2 > rechteKanteMod1 Then
                    If (obereKanteMod2 >= obereKanteMod1 AndAlso obereKanteMod2 <= untereKanteMod1) OrElse (untereKanteMod2 >= obereKanteMod1 AndAlso untereKanteMod2 <= untereKanteMod1) Then
                        If Not mod1.RechteNachbarn.Contains(mod2) Then
                            mod1.RechteNachbarn.Add(mod2)
                        End If
                        If Not mod2.LinkeNachbarn.Contains(mod1) Then
                            mod2.LinkeNachbarn.Add(mod1)
                        End If
                    End If
                End If
                ' The vertical links follow the same rule, using top and bottom edges and
                ' horizontal overlap. The below check uses >=, so a module whose top edge lies
                ' exactly on mod1's bottom edge is linked, and the mirrored link is added at the
                ' same time.
                If untereKanteMod2 + p_AbstandVertikal_mm >= obereKanteMod1 AndAlso untereKanteMod2 < obereKanteMod1 Then
                    If (linkeKanteMod2 >= linkeKanteMod1 AndAlso linkeKanteMod2 <= rechteKanteMod1) OrElse (rechteKanteMod2 >= linkeKanteMod1 AndAlso rechteKanteMod2 <= rechteKanteMod1) Then
                        If Not mod1.ObereNachbarn.Contains(mod2) Then
                            mod1.ObereNachbarn.Add(mod2)
                        End If
                        If Not mod2.UntereNachbarn.Contains(mod1) Then
                            mod2.UntereNachbarn.Add(mod1)
                        End If
                    End If
                End If
                If obereKanteMod2 - p_AbstandVertikal_mm <= untereKanteMod1 AndAlso obereKanteMod2 >= untereKanteMod1 Then
                    If (linkeKanteMod2 >= linkeKanteMod1 AndAlso linkeKanteMod2 <= rechteKanteMod1) OrElse (rechteKanteMod2 >= linkeKanteMod1 AndAlso rechteKanteMod2 <= rechteKanteMod1) Then
                        If Not mod1.UntereNachbarn.Contains(mod2) Then
                            mod1.UntereNachbarn.Add(mod2)
                        End If
                        If Not mod2.ObereNachbarn.Contains(mod1) Then
                            mod2.ObereNachbarn.Add(mod1)
                        End If
                    End If
                End If
            Next

        Next

        ' Module zuordnen
        Dim zuViele As New List(Of PVModul)
        ' Holds the modules not yet assigned. Each pass builds the connected group of the first
        ' one with erzeugeZusammenhaengendesFeld and removes that group's members from the list.
        zuViele.AddRange(p_ListeModule)
        Dim lstModulfelder As List(Of IModulFeld) = Nothing
        While zuViele.Count > 0
            Dim feldliste As New List(Of PVModul)
            feldliste = StatischesModulfeld.erzeugeZusammenhaengendesFeld(zuViele(0), feldliste)
            If lstModulfelder Is Nothing Then
                lstModulfelder = New List(Of IModulFeld)
            End If
            ' Each group becomes a new field that shares the roof's elements and drawing data;
            ' DirectCast throws if DatenZeichnung is of another type.
            lstModulfelder.Add(New StatischesModulfeldAluGridPlus(feldliste, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
            For Each mfModul In feldliste
                zuViele.Remove(mfModul)
            Next
        End While


        Return lstModulfelder
    End Function

    ''' <summary>
    ''' Splits the modules by Hochkant and groups portrait and landscape modules separately, each
    ''' with its own gaps, so no field mixes orientations. Portrait fields come first in the result,
    ''' and empty input yields an empty list.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim lstQuer As New List(Of PVModul)
        Dim lstHoch As New List(Of PVModul)
        For Each modul In p_ListeModule
            If modul.Hochkant = True Then
                lstHoch.Add(modul)
            Else
                lstQuer.Add(modul)
            End If
        Next

        Dim lstVerteilung As New List(Of IModulFeld)
        Dim lstT As ICollection(Of IModulFeld)
        lstT = StatischesModulfeldAluGridPlus.erzeugeZusammenGefassteModulFelder(lstHoch, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If lstT IsNot Nothing Then
            lstVerteilung.AddRange(lstT)
        End If

        lstT = StatischesModulfeldAluGridPlus.erzeugeZusammenGefassteModulFelder(lstQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If lstT IsNot Nothing Then
            lstVerteilung.AddRange(lstT)
        End If

        Return lstVerteilung
    End Function
#End Region


#Region "Eigenschaften"
    ''' <summary>
    ''' die Schienen die in diesem Feld verbaut sind
    ''' </summary>
    Public Property Schienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            ' Creating the list on first read means Schienen.Clear() in setzeGestellsystem also
            ' works on a field that has no rails yet.
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_Schienen
        End Get
        Set(value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    Public Property Luecken As List(Of RectangleF)
        Get
            If m_luecken Is Nothing Then
                m_luecken = New List(Of RectangleF)
            End If
            Return m_luecken
        End Get
        Set(value As List(Of RectangleF))
            m_luecken = value
        End Set
    End Property

    ''' <summary>
    ''' Casts on every read; CType throws InvalidCastException if the drawing's system is not an
    ''' AluGridPlus.
    ''' </summary>
    Public ReadOnly Property Gestellsystem As AluGridPlus
        Get
            Return CType(DatenZeichnung.Gestellsystem, AluGridPlus)
        End Get
    End Property

    Private ReadOnly Property Randbereiche As Galnelio.Statik.ZoneEinteilungFlachdach
        Get
            ' A new zone division is built from the roof width, roof height, building height and
            ' pitch on every access, so each of the two margin properties below builds its own.
            Return New Galnelio.Statik.ZoneEinteilungFlachdach(DatenZeichnung.getAbmessungen.Width, DatenZeichnung.getAbmessungen.Height, DatenZeichnung.Hoehe_mm, DatenZeichnung.DachNeigung_grad)
        End Get
    End Property

    Private ReadOnly Property RandbereichObenUnten As Double
        Get
            Return Randbereiche.HoeheAussen_mm
        End Get
    End Property

    Private ReadOnly Property RandbereichLinksRechts As Double
        Get
            Return Randbereiche.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>
    ''' Counts the modules whose HasError is True, scanning all of the field's modules on every
    ''' read.
    ''' </summary>
    Public ReadOnly Property AnzahlModuleInRandbereich As Integer
        Get
            Dim anz As Integer = 0
            For Each mod0 In Me.PvModule
                If mod0.HasError = True Then
                    anz += 1
                End If
            Next
            Return anz
        End Get
    End Property


    ''' <summary>
    ''' Sums the ModulReihe entries over all values of ModulReihenVonOben and is used as the end
    ''' clamp count; two entries holding 1 and 2 rows give 3.
    ''' </summary>
    Private ReadOnly Property anzEndKappen As Integer
        Get
            Dim value As Integer = 0

            For Each reihe In ModulReihenVonOben.Values
                value += reihe.Count
            Next

            Return value
        End Get
    End Property

    ''' <summary>
    ''' Middle clamp count is the row count plus the module count; for example, 3 rows with 12
    ''' modules give 15.
    ''' </summary>
    Private ReadOnly Property anzModulAufleger As Integer
        Get
            Return anzEndKappen + AnzahlModule
        End Get
    End Property

#End Region

End Class
End Namespace
