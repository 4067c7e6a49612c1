#Region " hidden Imports "
Imports Dachzeichnung = Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem
#End Region

Namespace MiveTro.Modulfeld
''' <summary>
''' Module field for a tilted rack. Ground rails run under each module column; rows give the clamp
''' and connector counts.
''' </summary>
Public Class Aufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Member"
    Private m_Schienen As List(Of Dachzeichnung.Controls.Rail)
    Private m_luecken As List(Of RectangleF)

#End Region

#Region "Functions"

    ''' <summary>
    ''' This field type has no theoretical hooks per square metre, so the method always throws.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Throw New NotSupportedException
    End Function


    ''' <summary>
    ''' Verlängert die Schiene in die angegebene Richtung, sofern darunter noch eine Schiene im System liegt.
    ''' </summary>
    ''' <param name="p_Richtung">gibt an in welche Richtung die Schiene verlängert werden soll.</param>
    ''' <remarks></remarks>
    Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)
        ' Rails here are set per column by setzeBodenschienen, not extended module by module, so
        ' the method always throws.
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' Clearing first keeps a repeated call from adding the same rails twice.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Me.Schienen.Clear()


        'feste Montageschienen setzen
        setzeBodenschienen()
    End Sub

    ''' <summary>
    ''' Rails are appended to the roof's list, while both counts overwrite whatever the list held.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Dachzeichnung.BedarfsListe.BedarfsListe)
        'Role Montageschienen
        r_roofElemente.ListeSchienen.AddRange(Me.Schienen)

        ' One end clamp value per row, e.g. 3 rows give 3.
        r_bedarfsListe.AnzahlEndklemmen_St = anzEndKappen
        ' Modules per row minus one, summed over all rows, e.g. rows of 5 and 4 modules give 4 + 3
        ' = 7.
        r_bedarfsListe.AnzahlMittelklemmen_St = VerbinderRueckblech

    End Sub

    ''' <summary>
    ''' Nothing to check for this field type.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
    End Sub

    ''' <summary>
    ''' Appends without clearing, so rails already held stay in the field.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Dachzeichnung.Controls.Rail), p_bfm As List(Of Dachzeichnung.Controls.RafterPoint))
        Me.Schienen.AddRange(p_schienen)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Private, so fields are only built by erzeugeZusammenGefassteModulFelder.
    ''' </summary>
    Private Sub New(p_Module As List(Of Dachzeichnung.Controls.PVModul),
              p_Roofelemente As Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region 'Functions

#Region "Properties"

    Public Property Schienen() As List(Of Dachzeichnung.Controls.Rail)
        Get
            ' Created on first access; after setting Nothing the next read returns a new empty
            ' list.
            If Me.m_Schienen Is Nothing Then Me.m_Schienen = New List(Of Dachzeichnung.Controls.Rail)
            Return Me.m_Schienen
        End Get
        Set(ByVal value As List(Of Dachzeichnung.Controls.Rail))
            Me.m_Schienen = value
        End Set
    End Property

    Public Property Luecken() As List(Of RectangleF)
        Get
            If Me.m_luecken Is Nothing Then Me.m_luecken = New List(Of RectangleF)
            Return Me.m_luecken
        End Get
        Set(ByVal value As List(Of RectangleF))
            Me.m_luecken = value
        End Set
    End Property

    Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.MiveTro.Aufstaenderung
        Get
            ' The drawing must hold a MiveTro rack system, or the cast throws
            ' InvalidCastException.
            Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.MiveTro.Aufstaenderung)
        End Get

    End Property

    Private ReadOnly Property Randbereiche() As Galnelio.Statik.ZoneEinteilungFlachdach
        Get
            ' A new zone object is built from the current roof data on every access.
            Return New Galnelio.Statik.ZoneEinteilungFlachdach(Me.DatenZeichnung.getAbmessungen.Width, CDbl(Me.DatenZeichnung.getAbmessungen.Height), Me.DatenZeichnung.Hoehe_mm, Me.DatenZeichnung.DachNeigung_grad)
        End Get
    End Property
    ''' <summary>
    ''' Gibt den Randbereich in Hochkant oben/unten in mm an
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property RandbereichObenUnten() As Double
        Get
            Return Randbereiche.HoeheAussen_mm
        End Get
    End Property

    Private ReadOnly Property RandbereichLinksRechts() As Double
        Get
            Return Randbereiche.BreiteAussen_mm
        End Get
    End Property




    ''' <summary>
    ''' Zählt die Anzahl an Modulen, die komplett im Randbereich liegen.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AnzahlModuleInRandbereich() As Integer
        Get
            Dim anzahl As Integer = 0
            Dim breite As Double = Me.DatenZeichnung.getAbmessungen.Width
            Dim hoehe As Double = CDbl(Me.DatenZeichnung.getAbmessungen.Height)
            Dim randLR As Double = RandbereichLinksRechts
            Dim randOU As Double = RandbereichObenUnten
            For Each modul As Dachzeichnung.Controls.PVModul In Me.PvModule
                ' Counts every module that lies wholly inside the left, right, upper or lower edge zone.
                Dim x1 As Double = modul.PositionInMM.X
                Dim x2 As Double = modul.PositionInMM.X + modul.sizeInMM.Width
                Dim y1 As Double = modul.PositionInMM.Y
                Dim y2 As Double = modul.PositionInMM.Y + modul.sizeInMM.Height
                If x2 <= randLR OrElse x1 >= breite - randLR OrElse y2 <= randOU OrElse y1 >= hoehe - randOU Then
                    anzahl += 1
                End If
            Next
            Return anzahl
        End Get
    End Property

    Private ReadOnly Property anzEndKappen As Integer
        Get
            Dim anz As Integer = 0

            ' Each row in each list adds one.
            For Each ReihenListe As List(Of Dachzeichnung.Controls.ModulReihe) In Me.ModulReihenVonOben.Values
                anz += ReihenListe.Count
            Next


            Return anz
        End Get
    End Property

    Private ReadOnly Property VerbinderRueckblech() As Integer
        Get
            Dim anz As Integer = 0
            For Each ReihenListe As List(Of Dachzeichnung.Controls.ModulReihe) In Me.ModulReihenVonOben.Values

                For Each reihe As Dachzeichnung.Controls.ModulReihe In ReihenListe
                    anz += reihe.ModuleDerReihe.Count - 1
                Next
            Next

            Return anz
        End Get
    End Property

#Region "Hilfsmethoden"

    Private Sub setzeBodenschienen()
        'Durchzeichnen der Oben- und Untenkante der Welle.
        Me.setzeBodenschienen(Me.Schienen, Me.ModulSpaltenVonLinks, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(False), Me.RoofElemente, Me.Skalierungsfaktor)
    End Sub

    ''' <summary>
    ''' Appends to Schienen without clearing it. Rail width and spacing come in as parameters, but
    ''' Korrektur and the back plate length are read from Me.Gestellsystem.
    ''' </summary>
    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Dachzeichnung.Controls.Rail), ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Dachzeichnung.Controls.ModulSpalte)), SchienenbreiteEindimensional_m As Single, HorizontalAbstand_m As Single, RoofElemente As Dachzeichnung.RoofElemente, skalierungsFaktor As Single)
        Dim KomplettStreckenProLinienX_X As New SortedDictionary(Of Double, List(Of Dachzeichnung.Strecke))

        ' Inset from each column edge is a fifth of the effective portrait module width, e.g. 1.0
        ' m gives 200 mm.
        Dim Korrektur As Double = Me.Gestellsystem.ModulAbmessungEffektiv_m(True).Width / 5 * 1000 'mm

        For Each modulSpaltenListe As List(Of Dachzeichnung.Controls.ModulSpalte) In ModulSpaltenVonLinks.Values
            For Each modulSpalte As Dachzeichnung.Controls.ModulSpalte In modulSpaltenListe
                Dim x_links As Double, x_rechts As Double
                x_links = modulSpalte.X_Links_mm + Korrektur
                ' The right line is also moved left by the rail width so the rail lies inside the
                ' column, e.g. 0.04 m moves it another 40 mm.
                x_rechts = modulSpalte.X_Rechts_mm - Korrektur - SchienenbreiteEindimensional_m * 1000
                ' Keys are compared exactly, so columns share a rail line only when their x values
                ' are identical.
                If Not KomplettStreckenProLinienX_X.ContainsKey(x_links) Then
                    KomplettStreckenProLinienX_X.Add(x_links, New List(Of Dachzeichnung.Strecke))
                End If
                If Not KomplettStreckenProLinienX_X.ContainsKey(x_rechts) Then
                    KomplettStreckenProLinienX_X.Add(x_rechts, New List(Of Dachzeichnung.Strecke))
                End If

                ' Both lines of a column get the column's full vertical span.
                KomplettStreckenProLinienX_X(x_links).Add(New Dachzeichnung.Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
                KomplettStreckenProLinienX_X(x_rechts).Add(New Dachzeichnung.Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
            Next
        Next

        ' Times 100 turns metres into the same unit as the /10-scaled millimetre values below,
        ' e.g. 0.3 m gives 30.
        Dim rueckblech_mm As Double = Me.Gestellsystem.getLaengeRueckblech_m(True) * 100

        For Each Linie As KeyValuePair(Of Double, List(Of Dachzeichnung.Strecke)) In KomplettStreckenProLinienX_X
            ' One rail is created for each segment this returns.
            Dim StreckenProMontageLinieY_Y As List(Of Dachzeichnung.Strecke) = Dachzeichnung.Strecke.bildeStrecken(Linie.Value)
            For Each Strecke As Dachzeichnung.Strecke In StreckenProMontageLinieY_Y
                ' The start moves up by the back plate length and the height grows by the same
                ' amount, so the lower end stays put. E.g. start 2000 mm, back plate 30: y = 200 -
                ' 30 = 170, height = Laenge / 10 + 30.
                Dim position As New System.Drawing.PointF(Linie.Key / 10, (Strecke.Start / 10 - rueckblech_mm))
                Dim m_size As New System.Drawing.SizeF(SchienenbreiteEindimensional_m * 100, CSng(Strecke.Laenge / 10 + rueckblech_mm))

                Dim schieneNeu As New Dachzeichnung.Controls.Rail(position, skalierungsFaktor, RoofElemente, m_size, New List(Of Integer), Dachzeichnung.enumArtDerSchiene.Grundschiene)
                schieneNeu.Selected = True

                Schienen.Add(schieneNeu)

            Next
        Next

    End Sub

    ''' <summary>
    ''' Sucht in der Liste p_Keys nach einem Key, der +/- p_tol von p_ref liegt
    ''' </summary>
    ''' <param name="p_Keys"></param>
    ''' <param name="p_ref"></param>
    ''' <param name="p_tol"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function findeKeyLinks(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double
        ' Double.MinValue marks "nothing found"; the first key in list order within p_tol wins,
        ' otherwise p_ref itself is returned.
        Dim erg As Double = Double.MinValue
        For Each key As Double In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                erg = key
                Exit For
            End If
        Next

        If erg = Double.MinValue Then erg = p_ref

        Return erg
    End Function


    ''' <summary>
    ''' erzeugt aus der übergebenen Liste an Modulen ModulFelder, die z. B. als Reihen oder Spalten zusammengefasst werden
    ''' </summary>
    ''' <param name="p_ListeModule"> Liste an Modulen von denen ModulFelder erstellt werden sollen</param>
    ''' <param name="p_AbstandHorizontal_mm">Abstand in mm zwischen zwei benachbarten Elementen in horizontaler Richtung. Daraus ergibt sich daraus, was als benachbart gilt.
    ''' Sind die Elemente um mehr als den Abstand gegeneinander verschoben, bilden sie zwei eigenständige Felder</param>
    ''' <param name="p_AbstandVertikal_mm">Abstand in mm zwischen zwei benachbarten Elementen in horizontaler Richtung. Daraus ergibt sich daraus, was als benachbart gilt.
    ''' Sind die Elemente um mehr als den Abstand gegeneinander verschoben, bilden sie zwei eigenständige Felder.</param>
    ''' <param name="r_dach">Dach in dem sich die Elemente integrieren</param>
    ''' <returns>Liste an ModulFeldern.</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

        'Suche alle Nachbarn, auch wenn diese mehr als die in der Toleranz angegebene Distanz entfernt sind.
        Dim tol As Double = 0.01
        ' Widening by 1 % lets a gap at exactly the nominal spacing still count despite rounding,
        ' e.g. 20 mm becomes 20.2 mm.
        p_AbstandHorizontal_mm *= (1 + tol)
        p_AbstandVertikal_mm *= (1 + tol)

        ' All lists are reset before the pass, because the pass also writes into the neighbour's
        ' lists and old links would otherwise remain.
        For Each modul As Dachzeichnung.Controls.PVModul In p_ListeModule
            modul.LinkeNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            modul.RechteNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            modul.ObereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            modul.UntereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
        Next

        For Each modul As Dachzeichnung.Controls.PVModul In p_ListeModule
            Dim x1 As Double = modul.PositionInMM.X
            Dim x2 As Double = modul.PositionInMM.X + modul.sizeInMM.Width
            Dim y1 As Double = modul.PositionInMM.Y
            Dim y2 As Double = modul.PositionInMM.Y + modul.sizeInMM.Height

            For Each nachbar As Dachzeichnung.Controls.PVModul In p_ListeModule
                ' A module is never its own neighbour.
                If modul Is nachbar Then Continue For
                Dim x3 As Double = nachbar.PositionInMM.X
                Dim x4 As Double = nachbar.PositionInMM.X + nachbar.sizeInMM.Width
                Dim y3 As Double = nachbar.PositionInMM.Y
                Dim y4 As Double = nachbar.PositionInMM.Y + nachbar.sizeInMM.Height

                ' Left neighbour: its right edge lies left of this module's left edge by at most
                ' the spacing, and its top or bottom edge lies within this module's height. Links
                ' are set both ways; Contains stops duplicates, since every pair is visited twice.
                If x4 + p_AbstandHorizontal_mm >= x1 AndAlso x4 < x1 AndAlso y3 >= y1 AndAlso y3 <= y2 Then
                    If Not modul.LinkeNachbarn.Contains(nachbar) Then modul.LinkeNachbarn.Add(nachbar)
                    If Not nachbar.RechteNachbarn.Contains(modul) Then nachbar.RechteNachbarn.Add(modul)
                ElseIf x4 + p_AbstandHorizontal_mm >= x1 AndAlso x4 < x1 AndAlso y4 >= y1 AndAlso y4 <= y2 Then
                    If Not modul.LinkeNachbarn.Contains(nachbar) Then modul.LinkeNachbarn.Add(nachbar)
                    If Not nachbar.RechteNachbarn.Contains(modul) Then nachbar.RechteNachbarn.Add(modul)
                End If

                ' Right neighbour: its left edge lies right of this module's right edge by at most
                ' the spacing, with its top or bottom edge within this module's height.
                If x3 - p_AbstandHorizontal_mm <= x2 AndAlso x3 > x2 AndAlso y3 >= y1 AndAlso y3 <= y2 Then
                    If Not modul.RechteNachbarn.Contains(nachbar) Then modul.RechteNachbarn.Add(nachbar)
                    If Not nachbar.LinkeNachbarn.Contains(modul) Then nachbar.LinkeNachbarn.Add(modul)
                ElseIf x3 - p_AbstandHorizontal_mm <= x2 AndAlso x3 > x2 AndAlso y4 >= y1 AndAlso y4 <= y2 Then
                    If Not modul.RechteNachbarn.Contains(nachbar) Then modul.RechteNachbarn.Add(nachbar)
                    If Not nachbar.LinkeNachbarn.Contains(modul) Then nachbar.LinkeNachbarn.Add(modul)
                End If

                ' Y grows downwards. Upper neighbour: its bottom edge lies above this module's top
                ' by at most the spacing, with its left or right edge within this module's width.
                If y4 + p_AbstandVertikal_mm >= y1 AndAlso y4 < y1 AndAlso x3 >= x1 AndAlso x3 <= x2 Then
                    If Not modul.ObereNachbarn.Contains(nachbar) Then modul.ObereNachbarn.Add(nachbar)
                    If Not nachbar.UntereNachbarn.Contains(modul) Then nachbar.UntereNachbarn.Add(modul)
                ElseIf y4 + p_AbstandVertikal_mm >= y1 AndAlso y4 < y1 AndAlso x4 >= x1 AndAlso x4 <= x2 Then
                    If Not modul.ObereNachbarn.Contains(nachbar) Then modul.ObereNachbarn.Add(nachbar)
                    If Not nachbar.UntereNachbarn.Contains(modul) Then nachbar.UntereNachbarn.Add(modul)
                End If
                ' Lower neighbour: its top lies below this module's top and at most the spacing
                ' past its bottom, with its left or right edge within this module's width.
                If y3 - p_AbstandVertikal_mm <= y2 AndAlso y3 >= y2 AndAlso x3 >= x1 AndAlso x3 <= x2 Then
                    If Not modul.UntereNachbarn.Contains(nachbar) Then modul.UntereNachbarn.Add(nachbar)
                    If Not nachbar.ObereNachbarn.Contains(modul) Then nachbar.ObereNachbarn.Add(modul)
                ElseIf y3 - p_AbstandVertikal_mm <= y2 AndAlso y3 >= y2 AndAlso x4 >= x1 AndAlso x4 <= x2 Then
                    If Not modul.UntereNachbarn.Contains(nachbar) Then modul.UntereNachbarn.Add(nachbar)
                    If Not nachbar.ObereNachbarn.Contains(modul) Then nachbar.ObereNachbarn.Add(modul)
                End If

            Next
        Next
        'erzeuge zusammenhängende Modulfelder
        Dim zerlegungsListe As New List(Of Dachzeichnung.Controls.PVModul)
        zerlegungsListe.AddRange(p_ListeModule)
        ' Stays Nothing for an empty module list; the caller checks for that.
        Dim liste As List(Of IModulFeld) = Nothing
        ' Each pass takes the first remaining module. The loop ends only if every returned field
        ' contains that module, so each pass shrinks the list.
        Do Until zerlegungsListe.Count = 0
            Dim moduleImFeld As New List(Of Dachzeichnung.Controls.PVModul)
            moduleImFeld = StatischesModulfeld.erzeugeZusammenhaengendesFeld(zerlegungsListe(0), moduleImFeld)
            If liste Is Nothing Then liste = New List(Of IModulFeld)
            liste.Add(New Modulfeld.Aufstaenderung(moduleImFeld, r_dach.RoofElemente1, r_dach.DatenZeichnung))
            For Each modul As Dachzeichnung.Controls.PVModul In moduleImFeld
                zerlegungsListe.Remove(modul)
            Next
        Loop

        Return liste

    End Function

    ''' <summary>
    ''' in der Aufständerung werden alle Module, die übereinander liegen zusammengefasst.
    ''' Module, die nebeneinander liegen, werden nur mit dieseem Modul zusammengefasst, wenn sie um weniger als p_max_mm gegeneinander verschoben sind.
    ''' </summary>
    ''' <param name="p_ListeModule">Liste an Modulen, die zu ModulFeder zusammengefasst werden sollen</param>
    ''' <param name="p_HochkantAbstandHorizontal_mm">Abstand zwischen verschobenen horizontalen Elementen (der Robustheit wegen in mm angeben)</param>
    ''' <param name="p_HochkantAbstandVertikal_mm">Abstand zwischen Überlagerten Elementen in vertikaler Richtung die als zusammengehörig erachtet werdne</param>
    ''' <param name="p_QuerAbstandHorizontal_mm">Abstand zwischen verschobenen horizontalen Elementen (der Robustheit wegen in mm angeben)</param>
    ''' <param name="p_QuerAbstandVertikal_mm">Abstand zwischen Überlagerten Elementen in vertikaler Richtung die als zusammengehörig erachtet werdne</param>
    ''' <param name="r_Dach"></param>
    ''' <returns>Liste an ModulFeldern</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
        'unterscheide Quer und Hochkant
        Dim querListe As New List(Of Dachzeichnung.Controls.PVModul), hochkantListe As New List(Of Dachzeichnung.Controls.PVModul)
        ' Portrait and landscape modules never share a field, and each group uses its own spacing.
        For Each modul As Dachzeichnung.Controls.PVModul In p_ListeModule
            If modul.Hochkant Then hochkantListe.Add(modul) Else querListe.Add(modul)
        Next
        Dim liste As New List(Of IModulFeld), listeQuer As ICollection(Of IModulFeld), listeHochkant As ICollection(Of IModulFeld)
        listeHochkant = erzeugeZusammenGefassteModulFelder(hochkantListe, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If listeHochkant IsNot Nothing Then liste.AddRange(listeHochkant)
        listeQuer = erzeugeZusammenGefassteModulFelder(querListe, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If listeQuer IsNot Nothing Then liste.AddRange(listeQuer)

        Return liste
    End Function

#End Region

#End Region


End Class
End Namespace
