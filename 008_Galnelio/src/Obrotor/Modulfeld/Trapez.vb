' Builds the rail and clamp layout for a group of PV modules on a sheet-metal roof, sizing each
' edge's number of rail pieces from a wind and snow load calculation. The shared overload of
' erzeugeZusammenGefassteModulFelder links modules to their neighbours and wraps each connected
' group in a Trapez instance. On each instance, setzeGestellsystem resets the state, checks the
' fastener and rail proofs and then lets getTrapezSchienen place short rail pieces along module
' edges. getTrapezSchienen asks getAnzahlHalterProModulseite for the count per edge and counts end
' and middle clamps as it goes. The rails, fasteners and clamp counters live in the instance until
' setzeGestellsystemInRoofelemente copies them into the roof elements and adds them to the demand
' list. setzeGestellsystem must therefore run first, or that copy passes on earlier or empty
' state.
Imports Obrotor.Ballastberechnung
Imports PVscout.Gestellsystem

Namespace Obrotor.Modulfeld

''' <summary>
''' Each instance is one connected field of modules that share one orientation. Grouped fields come
''' from the private constructor. The instance overload of erzeugeZusammenGefassteModulFelder uses
''' no instance state, so an instance from the parameterless constructor is enough to call it.
''' </summary>
Public Class Trapez


    Inherits StatischesModulfeld


#Region "Konstruktoren"
    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                    ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente,
                    ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung,
                    ByVal p_artikelOption As ArtikelOption)
        ' The base class receives the field's modules, the roof elements and the drawing data. The
        ' clamp counters start at zero and are only raised later, by getTrapezSchienen.
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        m_AnzahlEndklemmen = 0
        m_AnzahlMittelklemmen = 0
        m_artikelOption = p_artikelOption
    End Sub
#End Region

#Region "private Member und Variablen"
    ''' <summary>
    ''' End and middle clamp totals for this field. getTrapezSchienen adds to them,
    ''' setzeGestellsystem resets them, and setzeGestellsystemInRoofelemente adds them to the demand
    ''' list.
    ''' </summary>
    Private m_AnzahlEndklemmen As Integer
    Private m_AnzahlMittelklemmen As Integer

    ''' <summary>
    ''' Both lists may stay Nothing until the Schienen or Befestiger getter first creates them, so
    ''' code should go through the properties, not these fields.
    ''' </summary>
    Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
            m_Befestiger As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

    Private m_artikelOption As ArtikelOption

#End Region

#Region "private Functions"
    Protected Overrides Function getHakenProQmTheoretisch() As Double
    End Function

    ''' <summary>
    ''' Builds a load model (culture, site, roof, wind and snow), combines it with the roof and the
    ''' module statics for this field's orientation into a Dachlast, and then delegates to
    ''' CalvetraBerechnung. That call also gets the sheet, the fastening type and the refined roof
    ''' zone of the given module. Callers in getTrapezSchienen catch any exception from here and
    ''' skip that edge, leaving the clamp counters unchanged.
    ''' </summary>
    Private Function getAnzahlHalterProModulseite(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Integer
        Dim lastberechnung As Galnelio.Lastberechnung.LastberechnungAllgemein
        Dim blechart As Zaltanex.Typ.Blechart
        Dim cultureinfo As System.Globalization.CultureInfo
        Dim dach As Galnelio.[Interface].Statik.IDach
        Dim dachlast As Galnelio.Lastberechnung.Dachlast
        Dim standort As Galnelio.[Interface].Statik.IStandort

        cultureinfo = Nothing
        ' A failed culture lookup is tolerated: the load calculation is then built with Nothing as
        ' its culture, not aborted.
        Try
            cultureinfo = Galnelio.Konverter.getCultureInfoFromId(g_projekt.Standort.IDLand, g_projekt.Standort.IDKontinent)
        Catch ex As Exception
            cultureinfo = Nothing
        End Try
        ' Site and roof are built in both branches. The roof is needed below for Dachlast even
        ' when the loads are entered manually.
        standort = CType(Galnelio.Konverter.erzeugeStatikStandort(g_projekt), Galnelio.[Interface].Statik.IStandort)
        dach = CType(Galnelio.Konverter.erzeugeStatikDachAusDachzeichnung(Me.DatenZeichnung), Galnelio.[Interface].Statik.IDach)

        lastberechnung = Nothing
        ' With manual input, the project's wind pressure and ground snow load replace the
        ' site-based calculation. Otherwise loads come from the site and roof models.
        If g_projekt.LasteingabeManuell Then
            lastberechnung = New Galnelio.Lastberechnung.LastberechnungAllgemein(
                        cultureinfo, g_projekt.Winddruck_aus_Windgeschwindigkeit_manuell, g_projekt.SchneelastAmBoden_Manuell)
        Else
            lastberechnung = New Galnelio.Lastberechnung.LastberechnungAllgemein(
                        cultureinfo, standort, dach, True, False)
        End If

        ' The module statics are taken for the field's orientation, so portrait and landscape
        ' fields get different load results for the same roof.
        dachlast = New Galnelio.Lastberechnung.Dachlast(lastberechnung, dach, Me.DatenZeichnung.getStatikPvModul(Me.ModulausrichtungHochkant))

        ' Steel is the default. Only the Aluminium material switches to Aluminium165; every other
        ' material stays Stahl.
        blechart = Zaltanex.Typ.Blechart.Stahl
        If Me.DatenZeichnung.Materialart = Galnelio.Typ.Materialart.Aluminium Then
            blechart = Zaltanex.Typ.Blechart.Aluminium165
        End If

        ' The sheet thickness is converted with CDbl. The refined zone is computed from this
        ' module's own position, so modules in one row can get different counts.
        Return CalvetraBerechnung.getAnzahlHalterProModulseite(p_Modul,
                New Zaltanex.Typ.Blech(CDbl(Me.DatenZeichnung.Blechdicke_mm), blechart),
                dachlast, lastberechnung, Me.UserRoofComplete, Me.DatenZeichnung, Me.Gestellsystem.Befestigungsart, Me.getDachbereichVerfeinert(p_Modul))
    End Function
#End Region

    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

    End Sub

#Region "Property"
    ''' <summary>
    ''' DatenZeichnung must be a Dachzeichnung whose frame system is a Obrotor Trapez; otherwise
    ''' the CType casts throw.
    ''' </summary>
    Private ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.Obrotor.Trapez
        Get
            Return CType(CType(Me.DatenZeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem, PVscout.Gestellsystem.Obrotor.Trapez)
        End Get
    End Property

    ''' <summary>
    ''' Clears rails, fasteners and counters before any check, so a field that fails a check ends up
    ''' with no rails and zero clamps. Fasteners are not refilled here; only
    ''' setzeGestellsystemInModulfeld adds them.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Me.Schienen.Clear()
        Me.Befestiger.Clear()
        m_AnzahlEndklemmen = 0
        m_AnzahlMittelklemmen = 0

        ' If the base check for the frame system's module fails, the field keeps the empty state
        ' set above.
        If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
            Exit Sub
        End If

        ' Rails are placed only when both the fastener proof and the rail proof hold. The clamp
        ' counters are raised inside getTrapezSchienen, so they stay zero unless both pass.
        If PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(Me.DatenZeichnung) Then

            If PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisSchieneErfuellt(g_projekt, Me.DatenZeichnung) Then

                Me.Schienen.AddRange(getTrapezSchienen())

            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends to the given roof elements and demand list instead of replacing them, so several
    ''' fields can be written in turn. Calling it twice for one field adds its rails and clamps
    ''' twice.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente,
                                                          ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Me.Schienen)

        r_roofElemente.RafterPoints.AddRange(Me.Befestiger)

        Dim bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = r_bedarfsListe

        ' Adds to the running totals. Example: a list holding 10 end clamps plus a field with 6
        ' gives 16.
        r_bedarfsListe.AnzahlEndklemmen_St = bedarfsliste.AnzahlEndklemmen_St + m_AnzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St = bedarfsliste.AnzahlMittelklemmen_St + m_AnzahlMittelklemmen

    End Sub

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

    End Sub

    ''' <summary>
    ''' Appends without clearing. Calling it after setzeGestellsystem therefore adds to the computed
    ''' rails rather than replacing them.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), _
                                                       ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Me.Schienen.AddRange(p_schienen)
        Me.Befestiger.AddRange(p_bfm)
    End Sub

    ''' <summary>
    ''' The getter creates an empty list when the field is Nothing, so even after the setter assigns
    ''' Nothing, the next read returns a usable empty list.
    ''' </summary>
    Public Property Schienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)()
            End If
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as Schienen. This list is emptied by setzeGestellsystem and filled only
    ''' through setzeGestellsystemInModulfeld.
    ''' </summary>
    Public Property Befestiger() As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If m_Befestiger Is Nothing Then
                m_Befestiger = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)()
            End If
            Return m_Befestiger
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            m_Befestiger = value
        End Set
    End Property

#End Region

    Private ReadOnly Property Pfad As String
        Get
            ' Joins the database path and the resource subfolder by plain string concatenation,
            ' with no separator inserted.
            Return ModPfadangaben.getPfadDatabase() & My.Resources.Pfadangaben.Pfad_Calvetra_DatabaseSubfolder
        End Get
    End Property

    ''' <summary>
    ''' Counts rows, not modules, over every key. Example: one key with 2 rows and another with 3
    ''' rows gives 5.
    ''' </summary>
    Public ReadOnly Property ModulReihenEffektiv As Integer
        Get
            Dim ergebnis As Integer = 0
            For Each liste As List(Of Galnelio.Dachzeichnung.Controls.ModulReihe) In Me.ModulReihenVonOben.Values
                ergebnis += liste.Count
            Next
            Return ergebnis
        End Get
    End Property

#Region "Function / SubRec"
    ''' <summary>
    ''' Splits the modules by Hochkant and groups each set separately with its own spacing, so
    ''' portrait and landscape modules never share a field. Portrait fields come first in the
    ''' result, which is never Nothing but may be empty.
    ''' </summary>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(
                            ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul),
                            ByVal p_HochkantAbstandHorizontal_mm As Double,
                            ByVal p_HochkantAbstandVertikal_mm As Double,
                            ByVal p_QuerAbstandHorizontal_mm As Double,
                            ByVal p_QuerAbstandVertikal_mm As Double,
                            ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete,
                            ByVal p_EinrueckungMontageschieneProzent As Double
                                  ) As ICollection(Of IModulFeld)

        Dim list_Quer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim list_Hochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        'Liste in Liste aufsplitten
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If pvm.Hochkant = True Then
                list_Hochkant.Add(pvm)
            Else
                list_Quer.Add(pvm)
            End If
        Next

        'Aneinanderreihung:
        Dim liste_RueckgabeObjekt As New List(Of IModulFeld)
        ' The shared overload returns Nothing for an empty input list, which is why both results
        ' are checked before AddRange.
        Dim listeFelder_Hochkant As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(list_Hochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If Not listeFelder_Hochkant Is Nothing Then liste_RueckgabeObjekt.AddRange(listeFelder_Hochkant)
        Dim listeFelder_Quer As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(list_Quer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If Not listeFelder_Quer Is Nothing Then liste_RueckgabeObjekt.AddRange(listeFelder_Quer)

        Return liste_RueckgabeObjekt
    End Function

    ''' <summary>
    ''' Widens both gaps by 1 percent, rebuilds the four neighbour lists of every module, and then
    ''' repeatedly takes the first ungrouped module and collects its connected group into a new
    ''' Trapez. The neighbour lists are written on the module objects themselves, and the pairwise
    ''' pass costs n squared comparisons.
    ''' </summary>
    Private Shared Overloads Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                                         ByVal p_AbstandHorizontal_mm As Double,
                                                         ByVal p_AbstandVertikal_mm As Double,
                                                         ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        'Die Lücke zwischen zwei Modulen kann leicht größer sein als der Modulabstand.
        'Diese Verschiebungen werden mit toleranz abgefangen
        Dim toleranz As Double = 0.01 '1 Prozent

        ' Example: a 20 mm horizontal spacing becomes 20.2 mm, so a gap measured as 20.1 mm still
        ' counts as adjacent.
        p_AbstandHorizontal_mm *= 1 + toleranz
        p_AbstandVertikal_mm *= 1 + toleranz

        'Zuerst Nachbarn bestimmen
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            ' Fresh lists are needed before the pairwise pass, because that pass writes into both
            ' modules of a pair and would otherwise mix in links from an earlier call.
            pvm.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next

        Dim xLinks As Double
        Dim xRechts As Double
        Dim yOben As Double
        Dim yUnten As Double
        ' Every ordered pair is compared, and each match is written in both directions. The
        ' Contains checks keep a link found from both sides from being stored twice.
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            xLinks = pvm.PositionInMM.X
            xRechts = pvm.PositionInMM.X + pvm.sizeInMM.Width
            yOben = pvm.PositionInMM.Y
            yUnten = pvm.PositionInMM.Y + pvm.sizeInMM.Height

            For Each pvmNachbar As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If pvm Is pvmNachbar Then Continue For
                Dim xLinks_pvmNachbar As Double = pvmNachbar.PositionInMM.X
                Dim xRechts_pvmNachbar As Double = pvmNachbar.PositionInMM.X + pvmNachbar.sizeInMM.Width
                Dim yOben_pvmNachbar As Double = pvmNachbar.PositionInMM.Y
                Dim yUnten_pvmNachbar As Double = pvmNachbar.PositionInMM.Y + pvmNachbar.sizeInMM.Height

                'linke Nachbarn, rechte Nachbarn ------------------------------------------------------------------
                If xRechts_pvmNachbar + p_AbstandHorizontal_mm >= xLinks AndAlso xRechts_pvmNachbar < xLinks Then

                    'Prüfen, ob es eine vertikale Nachbarschaft gibt
                    If (yOben_pvmNachbar >= yOben AndAlso yOben_pvmNachbar <= yUnten) OrElse
                       (yUnten_pvmNachbar >= yOben AndAlso yUnten_pvmNachbar <= yUnten) Then
                        ' Left neighbour: the other module's right edge lies strictly left of this
                        ' module's left edge but within the widened gap. Example: this module
                        ' spans x 1000 to 2000 with a 20.2 mm gap; a right edge at 985 qualifies
                        ' (1005.2 >= 1000), one at 975 does not. The overlap test only checks
                        ' whether the other module's top or bottom falls inside this span; a
                        ' taller module is still found when the pair is checked the other way
                        ' round.
                        If Not pvm.LinkeNachbarn.Contains(pvmNachbar) Then pvm.LinkeNachbarn.Add(pvmNachbar)
                        If Not pvmNachbar.RechteNachbarn.Contains(pvm) Then pvmNachbar.RechteNachbarn.Add(pvm)
                    End If
                End If

                'rechte Nachbarn, linke Nachbarn ------------------------------------------------------------------
                If xLinks_pvmNachbar - p_AbstandHorizontal_mm <= xRechts AndAlso xLinks_pvmNachbar > xRechts Then

                    'Prüfen, ob es eine vertikale Nachbarschaft gibt
                    If (yOben_pvmNachbar >= yOben AndAlso yOben_pvmNachbar <= yUnten) OrElse
                       (yUnten_pvmNachbar >= yOben AndAlso yUnten_pvmNachbar <= yUnten) Then
                        ' Mirror of the left-neighbour test: the other module's left edge lies
                        ' right of this module's right edge, by at most the widened gap.
                        If Not pvm.RechteNachbarn.Contains(pvmNachbar) Then pvm.RechteNachbarn.Add(pvmNachbar)
                        If Not pvmNachbar.LinkeNachbarn.Contains(pvm) Then pvmNachbar.LinkeNachbarn.Add(pvm)
                    End If
                End If

                'obere Nachbarn, untere Nachbarn ------------------------------------------------------------------
                If yUnten_pvmNachbar + p_AbstandVertikal_mm >= yOben AndAlso yUnten_pvmNachbar < yOben Then

                    'Prüfen, ob es eine horizontale Nachbarschaft gibt
                    If (xLinks_pvmNachbar >= xLinks AndAlso xLinks_pvmNachbar <= xRechts) OrElse
                       (xRechts_pvmNachbar >= xLinks AndAlso xRechts_pvmNachbar <= xRechts) Then
                        ' Upper neighbour: the other module's bottom lies above this module's top,
                        ' within the widened vertical gap, and one of its side edges falls within
                        ' this module's width.
                        If Not pvm.ObereNachbarn.Contains(pvmNachbar) Then pvm.ObereNachbarn.Add(pvmNachbar)
                        If Not pvmNachbar.UntereNachbarn.Contains(pvm) Then pvmNachbar.UntereNachbarn.Add(pvm)
                    End If
                End If

                'untere Nachbarn, obere Nachbarn ------------------------------------------------------------------
                If yOben_pvmNachbar - p_AbstandVertikal_mm <= yUnten AndAlso yOben_pvmNachbar >= yUnten Then

                    'Prüfen, ob es eine horizontale Nachbarschaft gibt
                    If (xLinks_pvmNachbar >= xLinks AndAlso xLinks_pvmNachbar <= xRechts) OrElse
                       (xRechts_pvmNachbar >= xLinks AndAlso xRechts_pvmNachbar <= xRechts) Then
                        ' Lower neighbour: the other module's top lies at or below this module's
                        ' bottom, within the gap. Because this test uses >=, two modules touching
                        ' vertically with zero gap are still linked.
                        If Not pvm.UntereNachbarn.Contains(pvmNachbar) Then pvm.UntereNachbarn.Add(pvmNachbar)
                        If Not pvmNachbar.ObereNachbarn.Contains(pvm) Then pvmNachbar.ObereNachbarn.Add(pvm)
                    End If
                End If
            Next
        Next

        ' Works on a copy, so removing grouped modules does not change the caller's collection.
        Dim listeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        listeModule.AddRange(p_ListeModule)

        Dim listeModulfeld As List(Of IModulFeld) = Nothing
        'Alle Module durchlaufen und zu Feldern mit lückenloser Nachbarschaft zusammenfassen.
        While listeModule.Count > 0
            Dim modulfeld As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Builds the connected group starting from the first remaining module. The loop ends
            ' only once the returned groups have consumed every module in the copy.
            modulfeld = StatischesModulfeld.erzeugeZusammenhaengendesFeld(listeModule(0), modulfeld)

            ' listeModulfeld stays Nothing when the input is empty, which is why the instance
            ' overload checks for Nothing.
            If listeModulfeld Is Nothing Then listeModulfeld = New List(Of IModulFeld)
            ' Each group becomes a field that shares the roof's elements and drawing data and gets
            ' the current article options.
            listeModulfeld.Add(New Trapez(modulfeld, r_dach.RoofElemente1, r_dach.DatenZeichnung, ModPVscout.getObrotorArtikelOptionen()))

            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In modulfeld
                listeModule.Remove(pvm)
            Next
        End While

        Return listeModulfeld
    End Function


    ''' <summary>
    ''' Creates two selected points per rail piece, at its left and right ends and 5 cm below its
    ''' top. Example: a rail with Left 100, Right 118 and Top 50 (cm) gives points (100, 55) and
    ''' (118, 55).
    ''' </summary>
    Private Function getBefestiger(ByVal schienenstuecke As IList(Of Galnelio.Dachzeichnung.Controls.Rail)) As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Dim knieplatte_Left As Galnelio.Dachzeichnung.Controls.RafterPoint
        Dim knieplatte_Right As Galnelio.Dachzeichnung.Controls.RafterPoint

        'Knieplatten
        For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In schienenstuecke
            knieplatte_Left = New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(schiene.Left_cm, schiene.Top_cm + 5.0F), Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
            knieplatte_Left.Selected = True
            knieplatte_Right = New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(schiene.Right_cm, schiene.Top_cm + 5.0F), Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
            knieplatte_Right.Selected = True
            liste.Add(knieplatte_Left)
            liste.Add(knieplatte_Right)
        Next

        Return liste
    End Function

    ''' <summary>
    ''' Places rail pieces edge by edge. In portrait fields they go along the vertical joints of
    ''' each row; in landscape fields they go along the horizontal joints of each column, plus fixed
    ''' pieces at the row ends. Each failed count or placement is skipped silently, so the result
    ''' can cover only part of the field.
    ''' </summary>
    Private Function getTrapezSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Dim abstand As Single = 45.0F
        Dim ueberstand As Single = 0.25F
        Dim size As New SizeF(abstand, 10.0F)
        Dim faktor As Single = Me.RoofElemente.GetFactor()

        Dim ergebnis As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

        ' Portrait: in each row, the first module's left edge and the last module's right edge
        ' take end clamps, and the left edge of every further module (the joint with its
        ' predecessor) takes middle clamps. Example: 3 modules with 2 holders each gives 4 end
        ' clamps, 4 middle clamps and 8 pieces. A one-module row gets both its left and right
        ' edge.
        If Me.ModulausrichtungHochkant Then
            For Each dachKey As Double In Me.ModulReihenVonOben.Keys
                For Each modulReihe As Galnelio.Dachzeichnung.Controls.ModulReihe In Me.ModulReihenVonOben(dachKey)
                    Dim anzHalter As Integer = 0
                    Try
                        ' An empty row makes ModuleDerReihe(0) throw. The Catch then skips this
                        ' edge and leaves the counters unchanged.
                        anzHalter = Me.getAnzahlHalterProModulseite(modulReihe.ModuleDerReihe(0))
                        Trapez.setzeQuerSchieneCalvetra(anzHalter, modulReihe.ModuleDerReihe(0), False, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                        m_AnzahlEndklemmen += anzHalter
                    Catch ex As Exception

                    End Try

                    Try
                        anzHalter = Me.getAnzahlHalterProModulseite(modulReihe.ModuleDerReihe(modulReihe.ModuleDerReihe.Count - 1))
                        Trapez.setzeQuerSchieneCalvetra(anzHalter, modulReihe.ModuleDerReihe(modulReihe.ModuleDerReihe.Count - 1), True, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                        m_AnzahlEndklemmen += anzHalter
                    Catch ex As Exception

                    End Try

                    ' Starting at index 1 makes each joint get exactly one set of pieces, placed
                    ' on the left edge of the module to its right.
                    If modulReihe.ModuleDerReihe.Count > 1 Then
                        For idx As Integer = 1 To modulReihe.ModuleDerReihe.Count - 1
                            Try
                                anzHalter = Me.getAnzahlHalterProModulseite(modulReihe.ModuleDerReihe(idx))
                                Trapez.setzeQuerSchieneCalvetra(anzHalter, modulReihe.ModuleDerReihe(idx), False, False, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                                m_AnzahlMittelklemmen += anzHalter
                            Catch ex As Exception

                            End Try
                        Next
                    End If

                    'Bei flachen Dächern zusätzliche Schiene an Modulen ohne oberen Nachbarn:
                    If Me.DatenZeichnung.DachNeigung_grad < 5 Then
                        Dim abstand_tmp As Double = Double.MaxValue
                        ' On roofs pitched under 5 degrees, each module for which hatOberenNachbar
                        ' is false gets one extra vertical piece at its top edge (p_unten False),
                        ' counted as one end clamp.
                        For Each m In modulReihe.ModuleDerReihe
                            If Not m.hatOberenNachbar Then
                                Trapez.setzeHochkantSchieneCalvetra(1, m, False, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                                m_AnzahlEndklemmen += 1
                            End If
                        Next
                    End If
                Next
            Next
        Else
            ' Landscape: the same pattern along columns. The first module's top and the last
            ' module's bottom take end clamps, and the top edge of each further module takes
            ' middle clamps.
            For Each modulSpaltenKey As Double In Me.ModulSpaltenVonLinks.Keys
                For Each modulSpalte As Galnelio.Dachzeichnung.Controls.ModulSpalte In Me.ModulSpaltenVonLinks(modulSpaltenKey)
                    Dim anzHalter As Integer = 0
                    Try
                        anzHalter = Me.getAnzahlHalterProModulseite(modulSpalte.PVModule(0))
                        Trapez.setzeHochkantSchieneCalvetra(anzHalter, modulSpalte.PVModule(0), False, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                        m_AnzahlEndklemmen += anzHalter
                    Catch ex As Exception

                    End Try

                    Try
                        anzHalter = Me.getAnzahlHalterProModulseite(modulSpalte.PVModule(modulSpalte.PVModule.Count - 1))
                        Trapez.setzeHochkantSchieneCalvetra(anzHalter, modulSpalte.PVModule(modulSpalte.PVModule.Count - 1), True, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                        m_AnzahlEndklemmen += anzHalter
                    Catch ex As Exception

                    End Try

                    If modulSpalte.PVModule.Count > 1 Then
                        For n As Integer = 1 To modulSpalte.PVModule.Count - 1
                            Try
                                anzHalter = Me.getAnzahlHalterProModulseite(modulSpalte.PVModule(n))
                                Trapez.setzeHochkantSchieneCalvetra(anzHalter, modulSpalte.PVModule(n), False, False, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                                m_AnzahlMittelklemmen += anzHalter
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                Next
            Next

            ' After the columns, every row gets one horizontal piece at its first module's left
            ' edge and one at its last module's right edge, giving 2 end clamps per row. These are
            ' fixed at one piece per end and not derived from the load calculation.
            For Each dachKey As Double In Me.ModulReihenVonOben.Keys
                For Each modulReihe As Galnelio.Dachzeichnung.Controls.ModulReihe In Me.ModulReihenVonOben(dachKey)
                    Trapez.setzeQuerSchieneCalvetra(1, modulReihe.ModuleDerReihe(0), False, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                    Trapez.setzeQuerSchieneCalvetra(1, modulReihe.ModuleDerReihe(modulReihe.ModuleDerReihe.Count - 1), True, True, Me.RoofElemente.GetFactor, Me.RoofElemente, ergebnis)
                    m_AnzahlEndklemmen += 2
                Next
            Next
        End If

        Return ergebnis
    End Function

    ''' <summary>
    ''' Places p_anzHalter horizontal pieces, each 180 mm long, centred on the module's left or
    ''' right edge and spread down its height between 20 percent margins. A count of 0 or less adds
    ''' nothing.
    ''' </summary>
    Public Shared Sub setzeQuerSchieneCalvetra(ByVal p_anzHalter As Integer,
                                              ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul,
                                              ByVal p_rechtsseitig As Boolean,
                                              ByVal p_aussen As Boolean,
                                                   ByVal p_faktor As Single, ByVal p_re As Galnelio.Dachzeichnung.RoofElemente,
                                                   ByRef r_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail))
        Dim breite As Double
        Dim faktor As Single
        Dim abstandHalter As Double
        Dim hoehe As Double
        Dim laenge As Double
        Dim randAbstand As Double
        Dim posX As Double
        Dim x_Positions As List(Of Integer)
        Dim schiene As Galnelio.Dachzeichnung.Controls.Rail
        Dim posHalter As PointF
        Dim posPvm As System.Drawing.Point
        Dim posHalter_cm As PointF
        Dim aussen As Boolean

        faktor = p_faktor
        hoehe = p_Modul.sizeInMM.Height
        breite = p_Modul.sizeInMM.Width

        If p_Modul.Hochkant Then
            hoehe = p_Modul.sizeInMM.Height
            breite = p_Modul.sizeInMM.Width
        Else
            hoehe = p_Modul.sizeInMM.Height
            breite = p_Modul.sizeInMM.Width
        End If

        laenge = 180.0
        aussen = True
        posX = 0.0
        randAbstand = 0.2 * hoehe

        'Startpunkt prüfen (Rechts-Links)
        If p_rechtsseitig Then
            posPvm = p_Modul.PositionInMM
            posX = posPvm.X + breite
        Else
            posPvm = p_Modul.PositionInMM
            posX = posPvm.X
        End If
        ' Shifts the start left by half the length, so the piece sits centred on the edge: 90 mm
        ' to each side.
        posX -= laenge / 2

        abstandHalter = 0.0
        If p_anzHalter = 1 Then
            abstandHalter = 0.0
            randAbstand = hoehe / 2
        Else
            ' The spacing is 0.6 of the height divided by the gaps. Example: height 1700 mm and 3
            ' holders give a margin of 340 and a spacing of 510, so Y offsets are 340, 850 and
            ' 1360. With one holder the piece sits at mid-height, 850.
            abstandHalter = (hoehe - 2 * randAbstand) / (p_anzHalter - 1)
        End If

        For p As Integer = 0 To p_anzHalter - 1
            posPvm = p_Modul.PositionInMM
            posHalter = New PointF(CSng(posX), CSng(posPvm.Y + randAbstand + p * abstandHalter))

            x_Positions = New List(Of Integer)
            x_Positions.Add(0)

            ' Positions are in mm; Rail takes cm, hence the division by 10.
            posHalter_cm = New PointF(posHalter.X / 10.0F, posHalter.Y / 10.0F)
            ' The piece is 18 cm by 0.5 cm, using the same length converted to cm.
            schiene = New Galnelio.Dachzeichnung.Controls.Rail(posHalter_cm, faktor, p_re, New SizeF(CSng(laenge / 10), 5.0F), -1, True)
            r_schienen.Add(schiene)
        Next
    End Sub

    ''' <summary>
    ''' Places p_anzHalter vertical pieces, each 180 mm long, centred on the module's top edge or,
    ''' with p_unten, its bottom edge. For portrait modules the width and height are taken swapped
    ''' before use. p_aussen is passed on to each Rail.
    ''' </summary>
    Public Shared Sub setzeHochkantSchieneCalvetra(ByVal p_anzHalter As Integer,
                                                                ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul,
                                                                ByVal p_unten As Boolean,
                                                                ByVal p_aussen As Boolean,
                                                                          ByVal p_faktor As Single, ByVal p_re As Galnelio.Dachzeichnung.RoofElemente,
                                                                          ByRef r_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail))
        Dim breite As Double
        Dim faktor As Single
        Dim laenge As Double
        Dim hoehe As Double
        Dim versatz As Double
        Dim posY As Double
        Dim groesse As SizeF
        Dim x_Positions As List(Of Integer)
        Dim schiene As Galnelio.Dachzeichnung.Controls.Rail
        Dim posHalter As PointF
        Dim posPvm As System.Drawing.Point
        Dim posHalter_cm As PointF

        faktor = p_faktor
        hoehe = p_Modul.sizeInMM.Height
        breite = p_Modul.sizeInMM.Width

        If p_Modul.Hochkant Then
            hoehe = p_Modul.sizeInMM.Width
            breite = p_Modul.sizeInMM.Height
        Else
            hoehe = p_Modul.sizeInMM.Height
            breite = p_Modul.sizeInMM.Width
        End If

        laenge = 180.0
        Dim ersterHalter As Boolean = False
        ' The first piece starts 30 percent of breite in from the module's left. Further pieces
        ' step by breite / p_anzHalter. Example: breite 1700 and 2 holders give X offsets 510 and
        ' 1360.
        versatz = breite * 0.3

        posPvm = p_Modul.PositionInMM
        posY = posPvm.Y

        If p_unten Then
            posPvm = p_Modul.PositionInMM
            posY = posPvm.Y + hoehe
        Else
            posPvm = p_Modul.PositionInMM
            posY = posPvm.Y
        End If
        ' Centres the piece on the chosen edge: it starts 90 mm above the edge and ends 90 mm
        ' below it.
        posY -= laenge / 2

        ' With 0 or fewer holders no piece is added. The step breite / p_anzHalter keeps the last
        ' piece inside the module; for example 3 holders on 1700 give 510, 1076.7 and 1643.3.
        For p As Integer = 0 To p_anzHalter - 1
            posPvm = p_Modul.PositionInMM
            posHalter = New PointF(CSng(posPvm.X + versatz + p * breite / p_anzHalter), CSng(posY))
            groesse = New SizeF(50.0F, CSng(laenge))

            x_Positions = New List(Of Integer)
            x_Positions.Add(0)

            posHalter_cm = New PointF(posHalter.X / 10.0F, posHalter.Y / 10.0F)
            ' The size is 50 by 180 mm converted to cm, so 5 by 18 cm, and the position is
            ' converted to cm as well.
            schiene = New Galnelio.Dachzeichnung.Controls.Rail(posHalter_cm, faktor, p_re, New SizeF(groesse.Width / 10.0F, groesse.Height / 10.0F), -1, p_aussen)
            r_schienen.Add(schiene)
        Next
    End Sub

    ''' <summary>
    ''' Marks the module as lying in the top, bottom, left or right edge zone by comparing its edges
    ''' in mm with the zone sizes in metres times 1000. It then maps these flags to a zone by roof
    ''' type. Each Select Case True returns its first matching case, so corners are checked before
    ''' single edges. Example: a 1.5 m zone and Top_cm 120 give 1200 &lt; 1500, so randOben is set.
    ''' </summary>
    Private Function getDachbereichVerfeinert(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As CalvetraBerechnung.DachbereichVerfeinert
        Dim randUnten As Boolean = False
        Dim randOben As Boolean = False
        Dim randLinks As Boolean = False
        Dim randRechts As Boolean = False

        'Modul im oberen Randbereich
        If p_pvm.Top_cm * 10 < Me.getHoeheRandbereichHorizontal_m() * 1000 Then
            randOben = True
        End If

        'Modul im unteren Randbereich
        If p_pvm.Bottom_cm * 10 > Me.RoofElemente.RoofBottom_mm - Me.getHoeheRandbereichHorizontal_m() * 1000 Then
            randUnten = True
        End If

        'Modul im linken Randbereich
        If p_pvm.Left_cm * 10 < Me.getBreiteRandbereichVertikal_m() * 1000 Then
            randLinks = True
        End If

        'Modul im rechten Randbereich
        If p_pvm.Right_cm * 10 > CType(Me.DatenZeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).getAbmessungen().Width - Me.getBreiteRandbereichVertikal_m() * 1000 Then
            randRechts = True
        End If

        ' Flat roof: the top and bottom zones are treated alike. Either one combined with a side
        ' zone gives Eck.
        If Me.DatenZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            Select Case True
                Case (randOben OrElse randUnten) AndAlso (randLinks OrElse randRechts)
                    Return CalvetraBerechnung.DachbereichVerfeinert.Eck
                Case randOben OrElse randUnten
                    Return CalvetraBerechnung.DachbereichVerfeinert.Rand
                Case randLinks OrElse randRechts
                    Return CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang
                Case Else
                    Return CalvetraBerechnung.DachbereichVerfeinert.Normal
            End Select
        ElseIf Me.DatenZeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH Then
            ' Mono-pitch roof: a corner becomes EckTief whenever the bottom flag is set, even if
            ' the top flag is set too; otherwise it becomes EckHoch. The top and bottom zones
            ' alone map to Rand180 and Rand0.
            Select Case True
                Case (randOben OrElse randUnten) AndAlso (randLinks OrElse randRechts)
                    If randUnten Then
                        Return CalvetraBerechnung.DachbereichVerfeinert.EckTief
                    End If
                    Return CalvetraBerechnung.DachbereichVerfeinert.EckHoch
                Case randOben
                    Return CalvetraBerechnung.DachbereichVerfeinert.Rand180
                Case randUnten
                    Return CalvetraBerechnung.DachbereichVerfeinert.Rand0
                Case randLinks OrElse randRechts
                    Return CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang
                Case Else
                    Return CalvetraBerechnung.DachbereichVerfeinert.Normal
            End Select
        Else
            ' Every other roof type ignores the top zone: only the bottom and side zones choose
            ' Eck, Rand or RandOrtgang.
            Select Case True
                Case randUnten AndAlso (randLinks OrElse randRechts)
                    Return CalvetraBerechnung.DachbereichVerfeinert.Eck
                Case randUnten
                    Return CalvetraBerechnung.DachbereichVerfeinert.Rand
                Case randLinks OrElse randRechts
                    Return CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang
                Case Else
                    Return CalvetraBerechnung.DachbereichVerfeinert.Normal
            End Select
        End If

    End Function

#End Region


End Class

End Namespace
