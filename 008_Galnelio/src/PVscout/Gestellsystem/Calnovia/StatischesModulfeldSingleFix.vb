' Lays out SingleFix mounting hardware for one connected field of PV modules. Depending on the
' SingleFix variant, it places rail pieces and fastening points (RafterPoint) and counts end and
' middle clamps. The shared grouping routine first links each module to its left, right, upper and
' lower neighbours. It then splits the modules into connected fields, one instance per field.
' setzeGestellsystem clears and refills the rail and fastener lists and the clamp counters.
' setzeGestellsystemInRoofelemente then copies those results into the roof elements and the demand
' list, so it has to run after setzeGestellsystem.
Option Strict On
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports System.Drawing
Imports Galnelio.Typ
Imports Galnelio.Statik

Namespace PVscout.Gestellsystem.Calnovia
Public Class StatischesModulfeldSingleFix
    Inherits StatischesModulfeld

    Public Sub New()
        MyBase.New()
    End Sub


#Region " Deklarationen "
    ''' <summary>
    ''' Clamp counters are reset in setzeGestellsystem and increased by the rail and fastener
    ''' generators. setzeGestellsystemInRoofelemente adds them to the demand list.
    ''' </summary>
    Private m_AnzahlEndklemmen As Integer = 0
    Private m_AnzahlMittelklemmen As Integer = 0
    ''' <summary>
    ''' These are backing fields for Schienen and Befestiger. They are created lazily by the
    ''' property getters, so they can be Nothing until first read.
    ''' </summary>
    Private m_Schienen As List(Of Controls.Rail)
    Private m_Befestiger As List(Of Controls.RafterPoint)
#End Region

#Region "Werte vom Gestellsystem neu ermitteln"


    ''' <summary>
    ''' Looks up fasteners per m² from the fastener statics table, using roof pitch, module width in
    ''' metres, wind pressure and ground snow load. An upright module uses its Laenge_mm as width
    ''' and a landscape module uses Breite_mm. For example, Laenge_mm 1700 in upright orientation
    ''' gives 1.7 m.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim dachneigung_grad As Decimal = UserRoofComplete.DachNeigung_grad
        Dim modulbreiteM As Decimal
        Dim sbodenLast_kN_pro_m2 As Decimal
        Dim windDruck_kN_pro_m2 As Decimal

        If ModulausrichtungHochkant Then
            modulbreiteM = UserRoofComplete.PVModul.Laenge_mm / 1000
        Else
            modulbreiteM = UserRoofComplete.PVModul.Breite_mm / 1000
        End If

        windDruck_kN_pro_m2 = Gestellsystem.Winddruck_kN_pro_m2

        sbodenLast_kN_pro_m2 = CType(Gestellsystem.SchneelastAmBoden_kN_pro_m2, Decimal)

        Return CDbl(Gestellsystem.Befestigungsmittel(False).getTabellenwert(dachneigung_grad, _
                                                                modulbreiteM, _
                                                                windDruck_kN_pro_m2, _
                                                                sbodenLast_kN_pro_m2))

    End Function
#End Region

    ''' <summary>
    ''' Intentionally empty: rails are not extended for this rack system.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Richtung)
        'ist mit Schelggestellsystem nicht erlaubt
    End Sub
    ''' <summary>
    ''' Casts the drawing's rack system to SingleFix. CType throws InvalidCastException when the
    ''' drawing holds another rack type, so every method using this property assumes a SingleFix is
    ''' configured.
    ''' </summary>
    Private ReadOnly Property Gestellsystem() As SingleFix
        Get
            Return CType(DatenZeichnung.Gestellsystem, SingleFix)
        End Get
    End Property
    ''' <summary>
    ''' Clearing the lists and zeroing both counters first stops repeated calls from piling up
    ''' hardware. When BerechnungMoeglich fails, or for an unknown variant, the field keeps empty
    ''' lists and zero clamps. The MontageKit fasteners are derived from the rails just built, so
    ''' the rails must be created first. SingleFixH produces fasteners only and no rails. Each
    ''' branch replaces the list objects rather than appending to them.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        Befestiger.Clear()

        'Endklemmen löschen
        m_AnzahlEndklemmen = 0

        m_AnzahlMittelklemmen = 0

        If Not BerechnungMoeglich(Gestellsystem.Modul) Then
            Return
        End If

        Select Case Gestellsystem.SingleFixArt
            Case SingleFix.Art.SingleFixMontageKit
                Schienen = getSchienenSingleFixMontageKit()
                Befestiger = getBefestigerSingleFixMontageKit(Schienen)
            Case SingleFix.Art.SingleFixH
                Befestiger = getBefestigerSingleFixH()
            Case SingleFix.Art.SingleFixMitSchiene
                Schienen = getSchienenSingleFixMitSchiene()
                Befestiger = getBefestigerSingleFixMitSchiene()
            Case Else
                Return
        End Select

    End Sub
    ''' <summary>
    ''' Appends this field's rails and fastening points to the shared roof elements and adds its
    ''' clamp counts to the demand list. The results of setzeGestellsystem must already be present.
    ''' For MontageKit, the number of fastening means equals the number of rail pieces. That is half
    ''' the RafterPoints, because getBefestigerSingleFixMontageKit creates two points per piece. The
    ''' other variants count one per RafterPoint.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, _
                                                                       ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(Befestiger)

        'Stückliste updaten
        With r_bedarfsListe
            .AnzahlEndklemmen_St += m_AnzahlEndklemmen
            .AnzahlMittelklemmen_St += m_AnzahlMittelklemmen

            If Gestellsystem.SingleFixArt = SingleFix.Art.SingleFixMontageKit Then
                .AnzahlBefestigungsmittel_St += Schienen.Count
            Else
                .AnzahlBefestigungsmittel_St += Befestiger.Count
            End If
        End With
    End Sub

    ''' <summary>
    ''' Intentionally empty: modules of this field type are not checked for extension.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        'können bei einsteinmodulfeld nicht verlängert werden
    End Sub

    ''' <summary>
    ''' Adds to the existing lists instead of replacing them. Calling it after setzeGestellsystem
    ''' therefore appends to the generated hardware.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Controls.Rail), ByVal p_bfm As Generic.List(Of Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
        Befestiger.AddRange(p_bfm)
    End Sub

#Region "Eigenschaften"
    ''' <summary>
    ''' The getter never returns Nothing: a list is created on first access, and again after the
    ''' setter assigns Nothing.
    ''' </summary>
    Public Property Schienen() As List(Of Controls.Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Controls.Rail)
            End If
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    Public Property Befestiger() As List(Of Controls.RafterPoint)
        Get
            If m_Befestiger Is Nothing Then
                m_Befestiger = New List(Of Controls.RafterPoint)
            End If
            Return m_Befestiger
        End Get
        Set(ByVal value As List(Of Controls.RafterPoint))
            m_Befestiger = value
        End Set
    End Property
#End Region

#Region "Konstruktoren"

    ''' <summary>
    ''' Used only by the grouping routine below, which creates one field per connected module set.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub
#End Region

    ''' <summary>
    ''' Grows both gaps by 1% so that modules spaced exactly at the gap still count as neighbours
    ''' despite rounding. For example, a 20 mm gap becomes 20.2 mm. All four neighbour lists are
    ''' replaced before detection so that links from an earlier run do not survive. A module mod2 is
    ''' the left neighbour of mod1 when its right edge lies strictly left of mod1's left edge,
    ''' within the gap. Mod2's top or bottom edge must also fall inside mod1's vertical span. For
    ''' example, with mod1 left = 1000 and mod2 right = 985, 985 + 20.2 ≥ 1000, so mod2 is linked.
    ''' The vertical tests work the same way on the Y axis. The downward test accepts touching edges
    ''' (≥), while the horizontal tests require a strict gap. Each pair is visited in both orders,
    ''' and the Contains checks keep the lists free of duplicates.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Controls.PVModul), _
                                                            ByVal p_AbstandHorizontal_mm As Double, _
                                                            ByVal p_AbstandVertikal_mm As Double, _
                                                            ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

        Dim toleranz As Double = 0.01
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + toleranz)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + toleranz)
        Dim listeAlleModule_Copy As List(Of Controls.PVModul)

        'Liste der linken, oberen, ... Nachbarn zurücksetzen und Listen initialisieren
        For Each mod1 As Controls.PVModul In p_ListeModule
            mod1.LinkeNachbarn = New List(Of Controls.PVModul)
            mod1.RechteNachbarn = New List(Of Controls.PVModul)
            mod1.ObereNachbarn = New List(Of Controls.PVModul)
            mod1.UntereNachbarn = New List(Of Controls.PVModul)
        Next

        'Werte in Liste ausfüllen, um die Nachbarmodule zu bestimmen:
        For Each mod1 As Controls.PVModul In p_ListeModule
            Dim left_mod1 As Double = mod1.PositionInMM.X
            Dim right_mod1 As Double = mod1.PositionInMM.X + mod1.sizeInMM.Width
            Dim top_mod1 As Double = mod1.PositionInMM.Y
            Dim bottom_mod1 As Double = mod1.PositionInMM.Y + mod1.sizeInMM.Height

            For Each mod2 As Controls.PVModul In p_ListeModule
                If mod1 Is mod2 Then Continue For
                Dim left_mod2 As Double = mod2.PositionInMM.X
                Dim right_mod2 As Double = mod2.PositionInMM.X + mod2.sizeInMM.Width
                Dim top_mod2 As Double = mod2.PositionInMM.Y
                Dim bottom_mod2 As Double = mod2.PositionInMM.Y + mod2.sizeInMM.Height

                If right_mod2 + p_AbstandHorizontal_mm >= left_mod1 AndAlso right_mod2 < left_mod1 Then
                    If (top_mod2 >= top_mod1 AndAlso top_mod2 <= bottom_mod1) OrElse (bottom_mod2 >= top_mod1 AndAlso bottom_mod2 <= bottom_mod1) Then
                        'Ist rechter Nachbar von Modul links
                        If Not mod1.LinkeNachbarn.Contains(mod2) Then mod1.LinkeNachbarn.Add(mod2)
                        If Not mod2.RechteNachbarn.Contains(mod1) Then mod2.RechteNachbarn.Add(mod1)
                    End If
                End If
                If left_mod2 - p_AbstandHorizontal_mm <= right_mod1 AndAlso left_mod2 > right_mod1 Then
                    If (top_mod2 >= top_mod1 AndAlso top_mod2 <= bottom_mod1) OrElse (bottom_mod2 >= top_mod1 AndAlso bottom_mod2 <= bottom_mod1) Then
                        'Ist linker Nachbar von Modul rechts
                        If Not mod1.RechteNachbarn.Contains(mod2) Then mod1.RechteNachbarn.Add(mod2)
                        If Not mod2.LinkeNachbarn.Contains(mod1) Then mod2.LinkeNachbarn.Add(mod1)
                    End If
                End If

                If bottom_mod2 + p_AbstandVertikal_mm >= top_mod1 AndAlso bottom_mod2 < top_mod1 Then
                    If (left_mod2 >= left_mod1 AndAlso left_mod2 <= right_mod1) OrElse (right_mod2 >= left_mod1 AndAlso right_mod2 <= right_mod1) Then
                        'Ist oberer Nachbar von Modul unten
                        If Not mod1.ObereNachbarn.Contains(mod2) Then mod1.ObereNachbarn.Add(mod2)
                        If Not mod2.UntereNachbarn.Contains(mod1) Then mod2.UntereNachbarn.Add(mod1)
                    End If
                End If
                If top_mod2 - p_AbstandVertikal_mm <= bottom_mod1 AndAlso top_mod2 >= bottom_mod1 Then
                    If (left_mod2 >= left_mod1 AndAlso left_mod2 <= right_mod1) OrElse (right_mod2 >= left_mod1 AndAlso right_mod2 <= right_mod1) Then
                        'Ist unterer Nachbar von Modul oben
                        If Not mod1.UntereNachbarn.Contains(mod2) Then mod1.UntereNachbarn.Add(mod2)
                        If Not mod2.ObereNachbarn.Contains(mod1) Then mod2.ObereNachbarn.Add(mod1)
                    End If
                End If
            Next
        Next

        'Liste mit Modulen erzeugen
        listeAlleModule_Copy = New List(Of Controls.PVModul)
        ' The working copy is consumed by the loop below, so the caller's collection stays
        ' unchanged.
        listeAlleModule_Copy.AddRange(p_ListeModule)

        ' Stays Nothing when no modules are passed in. Callers test the result for Nothing before
        ' using it.
        Dim ergebnisListeModulFelder As List(Of IModulFeld) = Nothing

        Dim zusammenhaengendeFelder As List(Of Controls.PVModul) 'Enthält die Module, die Zusammenhängen

        ' Each pass takes the first remaining module and obtains its connected set from the base
        ' class. That set becomes one new field. The set's modules are then removed from the copy,
        ' so every module ends up in exactly one field.
        While listeAlleModule_Copy.Count > 0
            zusammenhaengendeFelder = New List(Of Controls.PVModul)
            zusammenhaengendeFelder = StatischesModulfeld.erzeugeZusammenhaengendesFeld(listeAlleModule_Copy(0), zusammenhaengendeFelder)
            If ergebnisListeModulFelder Is Nothing Then ergebnisListeModulFelder = New List(Of IModulFeld)
            ergebnisListeModulFelder.Add(New StatischesModulfeldSingleFix(zusammenhaengendeFelder, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
            'Bereits behandelte Module aus Liste aller Module entfernen, damit sie nicht doppelt verarbeitet werden
            For Each pvMod As Galnelio.Dachzeichnung.Controls.PVModul In zusammenhaengendeFelder
                listeAlleModule_Copy.Remove(pvMod)
            Next
        End While

        Return ergebnisListeModulFelder
    End Function

    ''' <summary>
    ''' Upright and landscape modules are grouped separately, each with its own horizontal and
    ''' vertical spacing. A field therefore never mixes orientations. The combined result is an
    ''' empty list, not Nothing, when neither orientation produces fields.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim listeQuerModule As List(Of Controls.PVModul) = New List(Of Controls.PVModul)
        Dim listeHochkantModule As List(Of Controls.PVModul) = New List(Of Controls.PVModul)
        For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If pvModul.Hochkant Then
                listeHochkantModule.Add(pvModul)
            Else
                listeQuerModule.Add(pvModul)
            End If
        Next
        Dim listeModulFelder As List(Of IModulFeld) = New List(Of IModulFeld)
        Dim listeQuerFelder As ICollection(Of IModulFeld), listeHochkantFelder As ICollection(Of IModulFeld)
        listeHochkantFelder = StatischesModulfeldSingleFix.erzeugeZusammenGefassteModulFelder(listeHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If Not listeHochkantFelder Is Nothing Then listeModulFelder.AddRange(listeHochkantFelder)
        listeQuerFelder = StatischesModulfeldSingleFix.erzeugeZusammenGefassteModulFelder(listeQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If Not listeQuerFelder Is Nothing Then listeModulFelder.AddRange(listeQuerFelder)
        Return (listeModulFelder)
    End Function

#Region "Single-Fix"
    ''' <summary>
    ''' For SingleFixH, every module gets two fastening points on its top edge, inset from each side
    ''' by 25% of the module width in cm. Modules without a lower neighbour get two more on the
    ''' bottom edge at the same x positions. For example, Breite_mm 1000 gives an inset of 100 cm ×
    ''' 0.25 = 25 cm.
    ''' </summary>
    Private Function getBefestigerSingleFixH() As List(Of Controls.RafterPoint)
        Dim einrueckung_proz As Single = 0.25
        'Einrückung der Rafterpoints

        Dim listeBefestiger As New List(Of RafterPoint)
        Dim befestigerLinksImBild As Controls.RafterPoint
        Dim befestigerRechtsImBild As Controls.RafterPoint

        'immer von links nach rechts 
        For Each key As Double In Me.ModulSpaltenVonLinks.Keys
            For Each spalte As ModulSpalte In Me.ModulSpaltenVonLinks(key)
                For Each modul As Controls.PVModul In spalte.PVModule
                    ' Breite_mm / 10 converts millimetres to the centimetre unit of Left_cm and
                    ' Right_cm before applying the inset fraction.
                    Dim leftOben As Single = modul.Left_cm + modul.Breite_mm / 10 * einrueckung_proz
                    Dim rightOben As Single = modul.Right_cm - modul.Breite_mm / 10 * einrueckung_proz

                    'Oben Links
                    befestigerLinksImBild = New RafterPoint(New PointF(leftOben, modul.Top_cm), RoofElemente.GetFactor(), _
                                                            RoofElemente)
                    befestigerLinksImBild.Selected = True

                    'Oben Rechts
                    befestigerRechtsImBild = New RafterPoint(New PointF(rightOben, modul.Top_cm), RoofElemente.GetFactor(), _
                                                            RoofElemente)
                    befestigerRechtsImBild.Selected = True

                    listeBefestiger.Add(befestigerLinksImBild)
                    listeBefestiger.Add(befestigerRechtsImBild)

                    ' Only the bottom module of a column gets lower fasteners. Upper points of the
                    ' module below sit on the shared edge.
                    If Not modul.hatUnterenNachbar Then
                        'links unten
                        Dim befestigerLinksunten As RafterPoint = New RafterPoint(New PointF(leftOben, modul.Bottom_cm), RoofElemente.GetFactor(), RoofElemente)
                        befestigerLinksunten.Selected = True

                        'rechts unten
                        Dim befestigerRechtsunten As RafterPoint = New RafterPoint(New PointF(rightOben, modul.Bottom_cm), RoofElemente.GetFactor(), RoofElemente)
                        befestigerRechtsunten.Selected = True

                        listeBefestiger.Add(befestigerLinksunten)
                        listeBefestiger.Add(befestigerRechtsunten)
                    End If

                    'Die Anzahl der Mittelklemmen erhöhen:
                    If modul.hatOberenNachbar AndAlso modul.hatUnterenNachbar Then
                        m_AnzahlMittelklemmen = m_AnzahlMittelklemmen + 2
                    ElseIf modul.hatOberenNachbar AndAlso Not modul.hatUnterenNachbar Then
                        m_AnzahlMittelklemmen = m_AnzahlMittelklemmen + 2
                        m_AnzahlEndklemmen = m_AnzahlEndklemmen + 2
                    ElseIf Not modul.hatOberenNachbar AndAlso modul.hatUnterenNachbar Then
                        m_AnzahlEndklemmen = m_AnzahlEndklemmen + 2
                    Else
                        m_AnzahlEndklemmen = m_AnzahlEndklemmen + 4
                    End If
                Next
            Next
        Next
        Return listeBefestiger

    End Function


    ''' <summary>
    ''' Maximum rail span in metres, read from the configured rail profile's statics table with the
    ''' same inputs as getHakenProQmTheoretisch. The upright/landscape choice between Laenge_mm and
    ''' Breite_mm matches that method.
    ''' </summary>
    Private Function getSpannweite_m() As Single
        Dim dachneigung_grad As Decimal = UserRoofComplete.DachNeigung_grad
        Dim modulLaenge As Decimal
        Dim profil As StatikWerteTabelle
        Dim windDruck_kN_pro_m2 As Decimal
        Dim sbodenLast_kN_pro_m2 As Decimal

        If ModulausrichtungHochkant Then
            modulLaenge = UserRoofComplete.PVModul.Laenge_mm / 1000
        Else
            modulLaenge = UserRoofComplete.PVModul.Breite_mm / 1000
        End If

        windDruck_kN_pro_m2 = Gestellsystem.Winddruck_kN_pro_m2

        sbodenLast_kN_pro_m2 = CType(Gestellsystem.SchneelastAmBoden_kN_pro_m2, Decimal)

        profil = Gestellsystem.Schienentyp.StatikWerteTabelle

        Return CType(profil.getTabellenwert(dachneigung_grad,
                                            modulLaenge,
                                            windDruck_kN_pro_m2,
                                            sbodenLast_kN_pro_m2), Single)
    End Function
    ''' <summary>
    ''' Ermittelt die Befestiger für die Schiene
    ''' </summary>
    Private Function getBefestigerSingleFixMitSchiene() As List(Of Controls.RafterPoint)
        ' For each row, places hook columns evenly from the row's left end to its right end. Each
        ' column has one point on the upper rail line and one on the lower.
        Dim listeBefestiger As New List(Of RafterPoint)
        Dim befestigerOben As Controls.RafterPoint
        Dim befestigerUnten As Controls.RafterPoint
        Dim hakenjeQm As Double
        Dim minHakenjeQm As Double = 1
        ' The table value is raised to at least 1 fastener per m².
        hakenjeQm = Math.Max(getHakenProQmTheoretisch, minHakenjeQm)
        ' Converts the table span from metres to the centimetre grid used for positions.
        Dim maxSpannweite_cm As Single = getSpannweite_m() * 100

        For Each key As Double In Me.ModulReihenVonOben.Keys
            For Each reihe As ModulReihe In Me.ModulReihenVonOben(key)
                Dim spannweite_cm As Single = CType(reihe.X_Rechts_mm - reihe.X_Links_mm, Single) / 10
                ' Halved because each x position yields two fasteners (upper and lower). At least
                ' 2 columns are used, so the spacing division by (anzahlHaken − 1) is never by
                ' zero. For example, 8 m² at 1.5 per m² gives ceil(6) = 6 columns.
                Dim anzahlHaken As Integer = CType(Math.Max(Math.Ceiling(reihe.Flache_qm * hakenjeQm / 2), 2), Int32)
                Dim spannweite_cmHaken As Single = spannweite_cm / (anzahlHaken - 1)

                ' If the even spacing exceeds the allowed span, the column count is rebuilt from
                ' the span limit. For example, a 500 cm row with 6 columns spaces them 100 cm
                ' apart. With a maximum of 80 cm, ceil(500 / 80) + 1 = 8 columns gives about 71.4
                ' cm spacing.
                If spannweite_cmHaken > maxSpannweite_cm Then
                    anzahlHaken = CType(Math.Ceiling(spannweite_cm / maxSpannweite_cm), Int32) + 1
                    spannweite_cmHaken = spannweite_cm / (anzahlHaken - 1)
                End If

                For i = 0 To anzahlHaken - 1

                    Dim x As Single = CType(reihe.X_Links_mm, Single) / 10 + i * spannweite_cmHaken

                    ' The y positions come from the first module's Laenge_mm, a quarter of the way
                    ' in from the row's top and bottom edges, and are converted to cm. For
                    ' example, Y_Oben 2000 and Laenge 1700 give (2000 + 425) / 10 + 5 = 247.5. The
                    ' rail is placed at 242.5, so the +5 equals half of the rail's 10 height.
                    Dim y_Oben As Single = CType(reihe.Y_Oben_mm + reihe.ModuleDerReihe(0).Laenge_mm * 0.25F, Single) / 10 + 5

                    Dim y_unten As Single = CType(reihe.Y_Unten_mm - reihe.ModuleDerReihe(0).Laenge_mm * 0.25F, Single) / 10 + 5

                    ' --- oben --- 
                    befestigerOben = New RafterPoint(New PointF(x, y_Oben), RoofElemente.GetFactor(), RoofElemente)
                    befestigerOben.Selected = True

                    ' --- unten ---
                    befestigerUnten = New RafterPoint(New PointF(x, y_unten), RoofElemente.GetFactor(), RoofElemente)
                    befestigerUnten.Selected = True

                    listeBefestiger.Add(befestigerOben)
                    listeBefestiger.Add(befestigerUnten)
                Next
            Next
        Next

        Return listeBefestiger

    End Function

    ''' <summary>
    ''' Builds two full-length rails per row, one for the upper and one for the lower clamping line.
    ''' Each rail overhangs the row by 2 cm at both ends. For example, a row of 3400 mm gives 340 +
    ''' 4 = 344 cm.
    ''' </summary>
    Private Function getSchienenSingleFixMitSchiene() As List(Of Controls.Rail)
        Dim listeSchienenstuecke As New List(Of Controls.Rail)
        'Länge der Überstände
        Dim uebernahme_cm As Single = 2
        Dim factor As Single = RoofElemente.GetFactor
        Dim schiene_oben As Rail
        Dim schiene_unten As Rail

        For Each key As Double In Me.ModulReihenVonOben.Keys
            For Each reihe As ModulReihe In Me.ModulReihenVonOben(key)
                'Größe und Position der Schiene
                Dim schieneSize_cm As Single = CType(reihe.Laenge_mm, Single) / 10 + 2 * uebernahme_cm
                Dim schieneSize As SizeF = New SizeF(schieneSize_cm, 10)
                ' Same quarter-length inset as the fastening points in
                ' getBefestigerSingleFixMitSchiene, without their +5 offset.
                Dim y_oben_Schiene As Single = CType(reihe.Y_Oben_mm / 10 + reihe.ModuleDerReihe(0).Laenge_mm / 10 * 0.25F, Single)
                Dim y_unten_Schiene As Single = CType(reihe.Y_Unten_mm / 10 - reihe.ModuleDerReihe(0).Laenge_mm / 10 * 0.25F, Single)
                Dim x_Schiene As Single = CType(reihe.X_Links_mm, Single) / 10 - uebernahme_cm

                'oben
                schiene_oben = New Rail(New PointF(x_Schiene, y_oben_Schiene), _
                                     factor, _
                                     RoofElemente, _
                                     schieneSize, -1, True)
                schiene_oben.Selected = True

                'unten
                schiene_unten = New Rail(New PointF(x_Schiene, y_unten_Schiene), _
                                     factor, _
                                     RoofElemente, _
                                     schieneSize, -1, True)
                schiene_unten.Selected = True

                listeSchienenstuecke.Add(schiene_oben)
                listeSchienenstuecke.Add(schiene_unten)

                'Erhöhung der Anzahl Endklemmen und Mittelklemmen
                m_AnzahlEndklemmen = m_AnzahlEndklemmen + 4
                m_AnzahlMittelklemmen = m_AnzahlMittelklemmen + (reihe.ModuleDerReihe.Count - 1) * 2
            Next
        Next

        Return listeSchienenstuecke
    End Function


#End Region

#Region "Montagekit"

    ''' <summary>
    ''' Ermitteln der Befestiger (Single Fix MontageKit)
    ''' </summary>
    Private Function getBefestigerSingleFixMontageKit(ByVal schienenstuecke As IList(Of Controls.Rail)) As List(Of Controls.RafterPoint)
        ' Each rail piece gets one fastening point at its left end and one at its right end. Both
        ' sit 5 below the piece's top, half of the 10 height used for MontageKit pieces. The input
        ' must be the rail list from getSchienenSingleFixMontageKit.
        Dim listeBefestiger As New List(Of RafterPoint)
        Dim befestigerLinksImBild As Controls.RafterPoint
        Dim befestigerRechtsImBild As Controls.RafterPoint

        For Each sch As Controls.Rail In schienenstuecke
            'Klick auf die Schiene
            befestigerLinksImBild = New RafterPoint(New PointF(sch.Left_cm, sch.Top_cm + 5), RoofElemente.GetFactor, RoofElemente)
            befestigerLinksImBild.Selected = True

            befestigerRechtsImBild = New RafterPoint(New PointF(sch.Right_cm, sch.Top_cm + 5), RoofElemente.GetFactor, RoofElemente)
            befestigerRechtsImBild.Selected = True

            listeBefestiger.Add(befestigerLinksImBild)
            listeBefestiger.Add(befestigerRechtsImBild)
        Next

        Return listeBefestiger
    End Function
    ''' <summary>
    ''' Places short 45 × 10 rail pieces, two per module on its left edge (upper and lower). Modules
    ''' without a right neighbour get another pair on their right edge. Adjacent modules share the
    ''' piece on their common edge.
    ''' </summary>
    Private Function getSchienenSingleFixMontageKit() As List(Of Controls.Rail)
        'Länge der Überstände
        Dim conSchienenlaenge_cm As Single = 45

        ' Here uebernahme_cm is used as a fraction of Laenge_mm. It sets the vertical position of
        ' the pieces a quarter of the module length in from the top and bottom edges. These values
        ' are passed as the Y coordinate despite the variable names.
        Dim uebernahme_cm As Single = 0.25
        Dim schienenSize As SizeF = New SizeF(conSchienenlaenge_cm, 10)
        Dim factor As Single = RoofElemente.GetFactor()

        Dim ergebnisListe As New List(Of Controls.Rail)
        For Each key As Double In Me.ModulReihenVonOben.Keys
            For Each reihe As ModulReihe In Me.ModulReihenVonOben(key)


                For Each modul As Controls.PVModul In reihe.ModuleDerReihe
                    'left schiene
                    Dim left_Schiene As Single
                    Dim x_OberPunkt_Schiene As Single = modul.Top_cm + modul.Laenge_mm / 10 * uebernahme_cm
                    Dim x_unterPunkt_Schiene As Single = modul.Bottom_cm - modul.Laenge_mm / 10 * uebernahme_cm

                    ' Centres the piece on the module's left edge while keeping it at x ≥ 0. For
                    ' example, Left_cm 100 gives 100 − 22.5 = 77.5.
                    left_Schiene = Math.Max(0, modul.Left_cm - conSchienenlaenge_cm / 2) 'nicht links aus dem Bild
                    Dim right_Schiene As Single
                    ' Centres the piece on the right edge but caps it so the piece ends at the
                    ' roof's right border. For example, Right_cm 200 and Roofright_mm 2100 give
                    ' min(177.5, 210 − 45) = 165.
                    right_Schiene = Math.Min(modul.Right_cm - conSchienenlaenge_cm / 2, RoofElemente.Roofright_mm / 10 - conSchienenlaenge_cm)

                    'oben
                    Dim schieneLinksImBildOben As Rail = New Rail(New PointF(left_Schiene, x_OberPunkt_Schiene), factor, RoofElemente, schienenSize, -1, True)

                    schieneLinksImBildOben.Selected = True

                    'unten
                    Dim schieneLinksImBildUnten As Rail = New Rail(New PointF(left_Schiene, x_unterPunkt_Schiene), factor, RoofElemente, schienenSize, -1, True)

                    schieneLinksImBildUnten.Selected = True

                    ergebnisListe.Add(schieneLinksImBildOben)
                    ergebnisListe.Add(schieneLinksImBildUnten)

                    If Not modul.hatRechtenNachbar Then 'rechtes Endmodul
                        'Schiene oben rechts
                        Dim schieneRechtsImBildOben As Rail = New Rail(New PointF(right_Schiene, x_OberPunkt_Schiene), factor, RoofElemente, schienenSize, -1, True)

                        schieneRechtsImBildOben.Selected = True

                        'Schiene unten rechts
                        Dim schieneRechtsImBildUnten As Rail = New Rail(New PointF(right_Schiene, x_unterPunkt_Schiene), factor, RoofElemente, schienenSize, -1, True)

                        schieneRechtsImBildUnten.Selected = True

                        ergebnisListe.Add(schieneRechtsImBildOben)
                        ergebnisListe.Add(schieneRechtsImBildUnten)
                    End If

                    'Die Anzahl der Mittelklemmen erhöhen:
                    If modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                        m_AnzahlMittelklemmen = m_AnzahlMittelklemmen + 2
                    ElseIf modul.hatLinkenNachbar AndAlso Not modul.hatRechtenNachbar Then
                        m_AnzahlMittelklemmen = m_AnzahlMittelklemmen + 2
                        m_AnzahlEndklemmen = m_AnzahlEndklemmen + 2
                    ElseIf Not modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                        m_AnzahlEndklemmen = m_AnzahlEndklemmen + 2
                    Else
                        m_AnzahlEndklemmen = m_AnzahlEndklemmen + 4
                    End If
                Next
            Next
        Next
        Return ergebnisListe
    End Function

#End Region
End Class
End Namespace
