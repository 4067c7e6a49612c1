' Places fastening points on a two-layer clamp module field and then checks the cantilevers of its
' rails. One way spreads points evenly along each base rail, adding about ten percent more points
' on rails near the roof edge. The other way puts one point wherever a base rail meets a member of
' the roof structure. Both add RafterPoint objects to the shared BefestigungsPunkte list and never
' clear it. kragArmPruefen passes that list on, so it only sees points placed before it runs.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Imports PVscout


Namespace RALLATIX.Modulfeld
Partial Public Class KlemmenZweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld


#Region "Private Methoden"

    Private Sub setzeBefestigungsmittelFreiAufDk()
        ' The minimum module gap is kept free at both ends of every rail, both in the length
        ' budget below and in each rail's point count.
        Dim minAbstM As Double = CM_m_Modulabstand_min(Modul)
        'Zuerst wird die nutzbare Gesamtlänge der Grundschienen ermittelt
        Dim minLaengeGrundSchiene As Double = 0
        For Each sch As Rail In GrundSchienen
            minLaengeGrundSchiene = minLaengeGrundSchiene + sch.Laenge_m - minAbstM * 2
        Next
        ' Target spacing is the total usable rail length divided by the module count: e.g. rails
        ' of 5 m and 3 m with a gap of 0.02 m give 7.92 m, which over 4 modules is 1.98 m.
        Dim minAbstand As Double = minLaengeGrundSchiene / CInt(Module_waagrecht * Module_senkrecht)

        ' Spacing above the value from CM_n_senkrechte_Anzahl_Traeger_max is replaced by 95 % of
        ' that value, not by the value itself.
        If minAbstand > CM_n_senkrechte_Anzahl_Traeger_max(Modul, VerwendeteKassette) Then
            minAbstand = CM_n_senkrechte_Anzahl_Traeger_max(Modul, VerwendeteKassette) * 0.95
        End If

        For Each leiste As Rail In GrundSchienen
            Dim maxAbstand As Double = minAbstand
            Dim randAbstandMin As Double = 0.1
            minAbstM = CM_m_Modulabstand_min(Modul)
            Dim schienenLaenge As Double = leiste.Laenge_m
            ' Every rail gets at least two points: e.g. 5 m, a gap of 0.02 m and a spacing of 1.2
            ' m give 4.96/1.2 + 1 = 5.13, rounded up to 6.
            Dim anzahlPunkte As Integer = CInt(Math.Ceiling(Math.Max((schienenLaenge - 2 * minAbstM) / maxAbstand + 1, 2)))

            'Liegt die Schiene nahe am Dachrand, werden mehr Befestigungspunkte gesetzt
            If Me.isUeberhaengendesMontagesystem Then
                ' Edge values are divided by 10 to match the rail's _cm coordinates, and the
                ' difference is divided by 100 to compare it with the minimum edge distance.
                Dim abstandOben As Double = Math.Abs(DachFlaeche.Rand_Oben / 10 - leiste.Top_cm) / 100
                Dim abstandUnten As Double = Math.Abs(DachFlaeche.Rand_Unten / 10 - leiste.Bottom_cm) / 100
                If abstandOben <= Randabstand_Senkrecht_min OrElse abstandUnten <= Randabstand_Senkrecht_min Then
                    ' Rounding up after adding ten percent always adds at least one point (6
                    ' becomes 7, 2 becomes 3), so a boosted rail never reaches the two-point
                    ' branch.
                    anzahlPunkte = CInt(Math.Ceiling(anzahlPunkte * 1.1))
                End If
            ElseIf DatenZeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH Then
                ' Mono-pitch roofs test both side edges; the last branch tests only the right
                ' edge.
                Dim abstandLinks As Double = Math.Abs(DachFlaeche.Rand_Links / 10 - leiste.Left_cm) / 100
                Dim abstandRechts As Double = Math.Abs(DachFlaeche.Rand_Rechts / 10 - leiste.Right_cm) / 100
                If abstandLinks <= Randabstand_Waagrecht_min OrElse abstandRechts <= Randabstand_Waagrecht_min Then
                    anzahlPunkte = CInt(Math.Ceiling(anzahlPunkte * 1.1))
                End If
            Else
                Dim abstandRand As Double = Math.Abs(DachFlaeche.Rand_Rechts / 10 - leiste.Right_cm) / 100
                If abstandRand <= Randabstand_Waagrecht_min Then
                    anzahlPunkte = CInt(Math.Ceiling(anzahlPunkte * 1.1))
                End If
            End If

            If anzahlPunkte > 2 Then
                schienenLaenge -= 0.1
                ' With 5 m and 6 points the length becomes 4.9 m, giving a spacing of 490/5 = 98
                ' cm, rounded down and capped at the target spacing.
                Dim punktAbstand_cm As Double = 100 * schienenLaenge / (anzahlPunkte - 1)
                punktAbstand_cm = Math.Floor(Math.Min(punktAbstand_cm, maxAbstand * 100))
                ' The spacing leftover is split between both ends but is never below 5 cm; in the
                ' example nothing is left over, so the offset is 0.05 m.
                minAbstM = Math.Max((schienenLaenge * 100 - (anzahlPunkte - 1) * punktAbstand_cm) / 2 / 100, randAbstandMin / 2)

                Dim punktLage As PointF = Nothing
                For i As Integer = 0 To anzahlPunkte - 1
                    If Me.isUeberhaengendesMontagesystem Then
                        ' Overhanging systems run their rails vertically, so points step along Y
                        ' at the rail's horizontal centre; otherwise they step along X at its
                        ' vertical centre.
                        punktLage = New PointF(leiste.positionInCM.X + leiste.RailSize.Width * 0.5, leiste.positionInCM.Y + minAbstM * 100 + i * punktAbstand_cm)
                    Else
                        punktLage = New PointF(leiste.positionInCM.X + minAbstM * 100 + i * punktAbstand_cm, leiste.positionInCM.Y + leiste.RailSize.Height * 0.5)
                    End If

                    Dim Befestigungspunkt As New RafterPoint(punktLage, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                    Befestigungspunkt.Visible = True
                    BefestigungsPunkte.Add(Befestigungspunkt)
                Next
            Else
                ' This branch is reached only with exactly two points; the point width is
                ' subtracted from their distance.
                Dim punktAbstand As Double = Math.Min(maxAbstand, schienenLaenge - randAbstandMin / 2) * 100 - DachFlaeche.Befestigungspunkt_Breite
                ' On rails longer than the target spacing, the pair is centred: e.g. 3 m with 1.2
                ' m shifts both points by 0.9 m.
                Dim versatz As Double = Math.Max((schienenLaenge - maxAbstand) / 2, 0)

                Dim randPunktLage As PointF = Nothing
                For j As Integer = 0 To anzahlPunkte - 1
                    If Me.isUeberhaengendesMontagesystem Then
                        randPunktLage = New PointF(leiste.positionInCM.X + leiste.RailSize.Width * 0.5, leiste.positionInCM.Y + randAbstandMin * 100 / 2 + j * punktAbstand + versatz * 100)
                    Else
                        randPunktLage = New PointF(leiste.positionInCM.X + randAbstandMin * 100 / 2 + j * punktAbstand + versatz * 100, leiste.positionInCM.Y + leiste.RailSize.Height * 0.5)
                    End If

                    Dim randBefestigungspunkt As New RafterPoint(randPunktLage, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                    randBefestigungspunkt.Visible = True
                    BefestigungsPunkte.Add(randBefestigungspunkt)
                Next
            End If
        Next
    End Sub

    Private Sub setzeBefestigungsmittelNachDK()
        Dim neueBefestigungspunkt As RafterPoint
        'Es werden keine Grundschienen erstellt, sondern an den Kreuzungen mit der Dachkonstruktion Befestigungspunkte gesetzt.
        For Each g As Rail In GrundSchienen
            Dim Modultraeger As New List(Of Dachkonstruktion)
            Dim neueGrundschiene As Rail = g

            If Not Me.isUeberhaengendesMontagesystem Then
                ' And binds tighter than OrElse, so a member matches either the rail's start
                ' vector when it runs from top left, or the rail's end vector when it does not.
                Modultraeger = Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(dk) dk.Vektor.isEqualTo(neueGrundschiene.Vektor) And dk.Vektor_von_Oben_Links OrElse _
                                         dk.Vektor.isEqualTo(neueGrundschiene.Vektor_End) AndAlso Not dk.Vektor_von_Oben_Links)
            Else
                ' A member matches when its midpoint lies within the rail's X range and its Y lies
                ' within one rail length of the rail's Y.
                Modultraeger = Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll _
                (Function(dk) dk.Location.X + dk.Laenge * 0.5 >= neueGrundschiene.Location.X AndAlso dk.Location.X + dk.Laenge * 0.5 <= neueGrundschiene.Location_End_UTM.X AndAlso Math.Abs(dk.Location.Y - neueGrundschiene.Location.Y) < neueGrundschiene.Laenge)
            End If

            ' A rail with no matching member gets no fastening point.
            For Each m As Dachkonstruktion In Modultraeger
                Dim neuerBefestigungspunktLage As PointF = Nothing
                If Me.isUeberhaengendesMontagesystem Then
                    neuerBefestigungspunktLage = New PointF(m.Position_X + DatenZeichnung.RafterPoint_Hoehe * 0.5, g.positionInCM.Y + DatenZeichnung.RafterPoint_Hoehe * 0.5)
                Else
                    neuerBefestigungspunktLage = New PointF(g.positionInCM.X + g.Size_UTM.Width * 0.5, m.getPosition_Y(True) + DatenZeichnung.RafterPoint_Hoehe * 0.5)
                End If

                neueBefestigungspunkt = New RafterPoint(neuerBefestigungspunktLage, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                neueBefestigungspunkt.Visible = True
                BefestigungsPunkte.Add(neueBefestigungspunkt)
            Next
        Next
    End Sub

    'Prüft, ob es überschrittene Kragarme gibt und zeigt diese an
    Private Sub kragArmPruefen()
        ' Both base rails and module carrier rails are checked for cantilevers.
        Dim alleTraeger As New List(Of Rail)
        alleTraeger.AddRange(GrundSchienen)
        alleTraeger.AddRange(ModultraegerSchienen)

        Dim alleModule As Boolean = True

        ' On purlin roofs the flag is cleared unless the system has fixed rails and the modules
        ' are horizontal.
        If DatenZeichnung.MontagesystemAussuchenHatFesteSchienen AndAlso DatenZeichnung.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.ModulAusrichtung.IstHorizontal Then
            alleModule = False
        ElseIf DatenZeichnung.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.MontagesystemAussuchenHatFesteSchienen Then
            alleModule = False
        End If

        ' The maximum cantilever and frame length are multiplied by 1000 before being passed on
        ' with the modules, rails and fastening points.
        RoofElemente.UeberschrittenenKragarmPruefen(CM_l_Kragarm_max(Modul) * 1000, CM_L_Gestell(Modul) * 1000, _
                                                    PvModule, alleTraeger, BefestigungsPunkte, Me.RoofElemente, alleModule)
    End Sub
#End Region

End Class
End Namespace
