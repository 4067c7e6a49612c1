Option Explicit On

Imports Galnelio
Imports Galnelio.Konfiguration
Imports Galnelio.Translate
Imports System.Math
Imports System.Xml.Serialization
Imports System.Reflection
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem.elmenia

Namespace elmenia.Modulfeld
  Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Places the base rails for a free layout and appends them to Schienen, keeping any entries
    ''' already there. Field sizes arrive in metres and module positions in cm. abstandGrundtraeger
    ''' must be positive.
    ''' </summary>
    Public Sub setzeGrundSchienenFrei(ByRef Schienen As List(Of Controls.Rail), ByVal PvModule As List(Of Controls.PVModul), ByVal DachKonstruktionen As List(Of Controls.Dachkonstruktion), ByVal MaximaleBreite_m As Decimal, ByVal MaximaleHoehe_m As Decimal, ByVal GeneratorFlaeche_m2 As Decimal, ByVal schienenbreite_m As Decimal, ByVal Links_m As Decimal, ByVal Oben_m As Decimal, ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As Dachzeichnung.RoofElemente, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal ModulausrichtungHochkant As Boolean, ByVal p_JedeXDK As Integer, ByVal p_abstandGrundtraeger_cm As Decimal, ByVal p_Kragarm_m As Decimal, ByVal p_OffsetEinlegeschienen_cm As Double)
      Dim abstandGrundtraeger_cm As Double = CDbl(p_abstandGrundtraeger_cm)

      ' Anzahl der Einlege Schienen bestimmen.
      Dim anzahlSchienen As Integer
      If p_JedeXDK = 1 Then
        anzahlSchienen = DachKonstruktionen.Count
      Else
        anzahlSchienen = Math.Ceiling((DachKonstruktionen.Count / p_JedeXDK))
      End If

      Dim X, anzahlSchienenX As Integer
      Dim Y, anzahlSchienenY As Integer
      ' Portrait modules get rails at x positions running along y. Otherwise the rails sit at y
      ' positions running along x.
      If ModulausrichtungHochkant Then
        ' Breite des Moduls hat die once anzeige.
        anzahlSchienenX = Math.Ceiling(MaximaleBreite_m * 100 / abstandGrundtraeger_cm) + 1
        ' With the +1 and this correction, the count becomes floor(width / spacing) + 1, the most
        ' rails whose span fits the field. For example, 500 cm and 120 cm give ceil(4.17)+1 = 6; a
        ' span of 600 is over 500, so 5 rails spanning 480 cm. A spacing of zero makes the Integer
        ' count overflow.
        If ((anzahlSchienenX - 1) * abstandGrundtraeger_cm > MaximaleBreite_m * 100) Then anzahlSchienenX -= 1

        Dim schienenStarten_X As New Dictionary(Of Double, List(Of Dachzeichnung.Strecke))
        Dim schienenEnden_X As New Dictionary(Of Double, List(Of Dachzeichnung.Strecke))
        ' Wenn die fläche innerhalb des Generators kleiner ist als die Maximale größe
        ' so ist die Standartposition aus das das Zentrum liegt.
        ' andernfalls wird die Start Position auf die des Maximalen feldes gesetzt.
        Dim x_Feld_Standart_Start As Single = (MaximaleBreite_m * 100 - (anzahlSchienenX - 1) * abstandGrundtraeger_cm) / 2

        ' Module coordinates are roof centimetres, so the field's left offset is added. Links_m 2
        ' puts the first rail at 210 cm.
        Dim x_Start_Position As Single = Links_m * 100 + x_Feld_Standart_Start

        ' jetzt wird von linker seite der Generator für jede neue Schiene x + Abstand durch laufen.
        For X = 0 To anzahlSchienenX - 1
          Dim x_StartPosition As Single = x_Start_Position + X * abstandGrundtraeger_cm
          Dim streckenX As New List(Of Dachzeichnung.Strecke)
          Dim streckenEhemaligeZwischenX As New List(Of Dachzeichnung.Strecke)

          ' Both bounds are inclusive, so a rail lying exactly on a shared edge crosses both
          ' modules.
          Dim pvModuleOnPosition As List(Of Controls.PVModul) = PvModule.FindAll(Function(item As Controls.PVModul) (item.Left_cm <= x_StartPosition) And (item.Right_cm >= x_StartPosition))

          If Not pvModuleOnPosition.Count = 0 Then
            ' wird eine PvModule auf dieser X position gefunden,
            ' so werden auch alle unteren Nachbarn genauso wie alle zwischen liegende PvModule als Strecke aufgenommen.
            ' erst werden alle zwischen liegenden betrachtet 
            For Each pvModul As Controls.PVModul In pvModuleOnPosition
              Dim start_y As Double = pvModul.Top_cm
              Dim ende_y As Double = pvModul.Bottom_cm
              ' This list keeps only the module's own span, without any bridge to a lower row.
              streckenEhemaligeZwischenX.Add(New Dachzeichnung.Strecke(start_y, ende_y))
              ' The section is stretched down to the bottom of the first lower neighbour that the
              ' same rail also crosses, bridging the gap between rows. Only the first match in
              ' list order is used.
              For Each pvModulNachbar As Controls.PVModul In pvModul.UntereNachbarn
                If pvModuleOnPosition.Contains(pvModulNachbar) Then
                  ende_y = pvModulNachbar.Bottom_cm
                  Exit For
                End If
              Next
              streckenX.Add(New Dachzeichnung.Strecke(start_y, ende_y))
            Next
            ' nach dem wir alle module haben, fehlen noch die unteren nachbarn.

            ' alle eifügen passiert jetzt durch Strecken Bilden. 
            ' die nachbar Element finden die Strecke mit ein.
            streckenX = Dachzeichnung.Strecke.bildeStrecken(streckenX)
            streckenEhemaligeZwischenX = Dachzeichnung.Strecke.bildeStrecken(streckenEhemaligeZwischenX)
            ' There is one entry per rail position. Positions differ by the spacing, so Add never
            ' meets a duplicate key.
            schienenStarten_X.Add(x_StartPosition, streckenX)
            schienenEnden_X.Add(x_StartPosition, streckenEhemaligeZwischenX)
          End If
        Next

        ' jetzt noch alle ausreiser hinzufügen.
        ' alle ausreiser werden auch in den X Schienen bilden mit 
        ' per Initial setzten auch die rechten und linken nachbarn bzw. der erste und Letzte eines Moduls einer Reihe berücksichtigt.
        Dim ExtraSchienen_X As New Dictionary(Of Double, List(Of Dachzeichnung.Strecke))
        Dim linken_nachbarn_erhalten As New List(Of Integer)
        Dim rechte_nachbarn_erhalten As New List(Of Integer)
        For Each item As Controls.PVModul In PvModule
          Dim start_x As Double = item.Left_cm
          ' The right-hand outlier sits one roof construction width inside the module edge. Right
          ' 310 cm with 0.08 m gives 302 cm.
          Dim end_x As Double = item.Right_cm - BreiteDachkonstruktion_m * 100

          ' Only the first module of a row starts an outlier. IDs already covered by an earlier
          ' streckenSetzenX call are skipped.
          If Not item.hatLinkenNachbar AndAlso Not linken_nachbarn_erhalten.Contains(item.ID) Then
            ' gibt es einen extra Streckenstart auf der X Position ?
            Dim key As Double = -1

            ' An existing rail within the cantilever length p_Kragarm_m (taken in cm) takes the
            ' outlier sections instead of a new rail being placed next to it. The first match in
            ' dictionary order wins, and rails added earlier in this loop count too. An exact
            ' position match always lies within the tolerance for a non-negative p_Kragarm_m, so
            ' the Add below does not hit an existing key.
            For Each pNach In schienenStarten_X
              If (Math.Abs(pNach.Key - start_x) <= (p_Kragarm_m * 100)) Then
                key = pNach.Key
                Exit For
              End If
            Next

            If key = -1 Then
              schienenStarten_X.Add(start_x, GestellsystemFunktionen.streckenSetzenX(PvModule, start_x, True, linken_nachbarn_erhalten))
            Else
              ' The sections are taken at start_x but stored under the found rail's position, then
              ' recombined.
              schienenStarten_X(key).AddRange(GestellsystemFunktionen.streckenSetzenX(PvModule, start_x, True, linken_nachbarn_erhalten))
              schienenStarten_X(key) = Strecke.bildeStrecken(schienenStarten_X(key))
            End If
          End If

          If Not item.hatRechtenNachbar AndAlso Not rechte_nachbarn_erhalten.Contains(item.ID) Then
            ' gibt es einen extra Streckenende auf der X position ?
            Dim key As Double = -1

            ' Right-hand outliers search the same dictionary, so left and right outliers can share
            ' one rail.
            For Each pNach In schienenStarten_X
              If (Math.Abs(pNach.Key - end_x) <= (p_Kragarm_m * 100)) Then
                key = pNach.Key
                Exit For
              End If
            Next

            If key = -1 Then
              schienenStarten_X.Add(end_x, GestellsystemFunktionen.streckenSetzenX(PvModule, end_x, False, rechte_nachbarn_erhalten))
            Else
              schienenStarten_X(key).AddRange(GestellsystemFunktionen.streckenSetzenX(PvModule, end_x, False, rechte_nachbarn_erhalten))
              schienenStarten_X(key) = Strecke.bildeStrecken(schienenStarten_X(key))
            End If
          End If
        Next

        Dim kragArmhorizontal_cm As Double = Convert.ToDouble(BreiteDachkonstruktion_m * 100)
        ' Nun wurden entsprechend somit alle Schienen an ihrer Position hinzugefügt
        For Each pos In schienenStarten_X
          Dim strecke_In As New List(Of Dachzeichnung.Strecke)
          For Each s As Strecke In pos.Value
            ' Positions and sections are both scaled by 10, so 210 cm becomes 2100.
            strecke_In.Add(New Dachzeichnung.Strecke(s.Start * 10, s.Ende * 10))
          Next
          ' Not ModulausrichtungHochkant is always False in this branch.
          Schienen.AddRange(SchieneNachDehungsfugeBauen(pos.Key * 10, strecke_In, Me.Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not ModulausrichtungHochkant, Dachzeichnung.enumArtDerSchiene.GrundSchiene))
        Next
      Else
        ' Höhe entspricht maximale breite
        anzahlSchienenY = Math.Ceiling(MaximaleHoehe_m * 100 / abstandGrundtraeger_cm) + 1
        If ((anzahlSchienenY - 1) * abstandGrundtraeger_cm > MaximaleHoehe_m * 100) Then anzahlSchienenY -= 1

        Dim schienenObererRand_Y As New Dictionary(Of Double, List(Of Dachzeichnung.Strecke))
        ' Wenn die fläche innerhalb des Generators kleiner ist als die Maximale größe
        ' so ist die Standartposition aus das das Zentrum liegt.
        ' andernfalls wird die Start Position auf die des Maximalen feldes gesetzt.    
        Dim y_Feld_Standart_Start As Single = (MaximaleHoehe_m * 100 - (anzahlSchienenY - 1) * abstandGrundtraeger_cm) / 2

        ' Keys in this branch are the rail's upper edge, so half the rail width is subtracted (m ×
        ' 50 gives half in cm). A 0.04 m rail moves up 2 cm.
        Dim y_Start_Position As Single = Oben_m * 100 + y_Feld_Standart_Start - (schienenbreite_m * 50)

        ' jetzt wird von linker seite der Generator für jede neue Schiene x + Abstand durch laufen.
        For Y = 0 To anzahlSchienenY - 1
          Dim y_Position As Single = y_Start_Position + Y * abstandGrundtraeger_cm
          Dim streckenEhemaligeZwischenY As New List(Of Dachzeichnung.Strecke)

          Dim pvModuleOnPosition As List(Of Controls.PVModul) = PvModule.FindAll(Function(item As Controls.PVModul) (item.Top_cm <= y_Position) And (item.Bottom_cm >= y_Position))
          pvModuleOnPosition.Clear()
          ' Matching uses a 10 cm allowance. A module whose top lies up to 10 cm below y_Position
          ' still counts, so y 200 catches a module with Top 208.
          For Each pv As Controls.PVModul In PvModule
            If pv.Top_cm <= (y_Position + 10) AndAlso pv.Bottom_cm >= (y_Position) Then pvModuleOnPosition.Add(pv)
          Next
          If Not pvModuleOnPosition.Count = 0 Then
            ' wird eine PvModule auf dieser X position gefunden,
            ' so werden auch alle unteren Nachbarn genauso wie alle zwischen liegende PvModule als Strecke aufgenommen.
            ' erst werden alle zwischen liegenden betrachtet 
            For Each pvModul As Controls.PVModul In pvModuleOnPosition
              Dim start_x As Double = pvModul.Left_cm
              Dim ende_x As Double = pvModul.Right_cm
              ' The section is stretched right to the first right neighbour that the rail also
              ' crosses.
              For Each pvModulNachbar As Controls.PVModul In pvModul.RechteNachbarn
                If pvModuleOnPosition.Contains(pvModulNachbar) Then
                  ende_x = pvModulNachbar.Right_cm
                  Exit For
                End If
              Next
              streckenEhemaligeZwischenY.Add(New Dachzeichnung.Strecke(start_x, ende_x))
            Next
            ' nach dem wir alle module haben, fehlen noch die unteren nachbarn.
            ' alle eifügen passiert jetzt durch Strecken Bilden. 
            ' die nachbar Element finden die Strecke mit ein.
            streckenEhemaligeZwischenY = Dachzeichnung.Strecke.bildeStrecken(streckenEhemaligeZwischenY)
            schienenObererRand_Y.Add(y_Position, streckenEhemaligeZwischenY)
          End If
        Next
        ' jetzt noch alle ausreiser hinzufügen.
        ' es ist nur ab zu prüfen ob auf der Y position auch die Strecke da ist
        ' alle ausreiser werden auch in den X Schienen bilden mit 
        ' per Initial setzten auch die rechten und linken nachbarn bzw. der erste und Letzte eines Moduls einer Reihe berücksichtigt.
        Dim ExtraSchienen_Y As New Dictionary(Of Double, List(Of Dachzeichnung.Strecke))

        Dim obere_nachbarn_erhalten As New List(Of Integer)
        Dim untere_nachbarn_erhalten As New List(Of Integer)
        For Each item As Controls.PVModul In PvModule
          Dim start_y As Double = item.Top_cm
          ' The lower outlier sits one roof construction width above the module's bottom edge.
          Dim end_y As Double = item.Bottom_cm - BreiteDachkonstruktion_m * 100

          If Not item.hatOberenNachbar AndAlso Not obere_nachbarn_erhalten.Contains(item.ID) Then
            ' gibt es einen extra Streckenstart auf der Y Position ?
            Dim key As Double = -1

            ' This uses the same matching as for x rails: the first rail within p_Kragarm_m takes
            ' the sections.
            For Each pNach In schienenObererRand_Y
              If (Math.Abs(pNach.Key - start_y) <= (p_Kragarm_m * 100)) Then
                key = pNach.Key
                Exit For
              End If
            Next

            If key = -1 Then
              schienenObererRand_Y.Add(start_y, GestellsystemFunktionen.streckenSetzenY(PvModule, start_y, True, obere_nachbarn_erhalten))
            Else
              schienenObererRand_Y(key).AddRange(GestellsystemFunktionen.streckenSetzenY(PvModule, start_y, True, obere_nachbarn_erhalten))
              schienenObererRand_Y(key) = Strecke.bildeStrecken(schienenObererRand_Y(key))
            End If
          End If

          If Not item.hatUnterenNachbar AndAlso Not untere_nachbarn_erhalten.Contains(item.ID) Then

            ' gibt es einen extra Streckenende auf der Y position ?
            Dim key As Double = -1

            For Each pNach In schienenObererRand_Y
              If (Math.Abs(pNach.Key - end_y) <= (p_Kragarm_m * 100)) Then
                key = pNach.Key
                Exit For
              End If
            Next

            If key = -1 Then
              schienenObererRand_Y.Add(end_y, GestellsystemFunktionen.streckenSetzenY(PvModule, end_y, False, untere_nachbarn_erhalten))
            Else
              schienenObererRand_Y(key).AddRange(GestellsystemFunktionen.streckenSetzenY(PvModule, end_y, False, untere_nachbarn_erhalten))
              schienenObererRand_Y(key) = Strecke.bildeStrecken(schienenObererRand_Y(key))
            End If
          End If
        Next

        ' Nun wurden entsprechend somit alle Schienen an ihrer Position hinzugefügt
        For Each pos In schienenObererRand_Y
          Dim strecke_In As New List(Of Dachzeichnung.Strecke)
          For Each s As Strecke In pos.Value
            strecke_In.Add(New Dachzeichnung.Strecke(s.Start * 10, s.Ende * 10))
          Next
          ' Not ModulausrichtungHochkant is always True in this branch.
          Schienen.AddRange(SchieneNachDehungsfugeBauen(pos.Key * 10, strecke_In, Me.Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not ModulausrichtungHochkant, Dachzeichnung.enumArtDerSchiene.GrundSchiene))
        Next
      End If
    End Sub
    Private Sub setzeBefestigungsmittel()
      ' With Stuetzschie, points are set freely on the roof constructions. Otherwise only the
      ' constructions that pass the filter below are handed on.
      If Me.Stuetzschie Then
        GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(BefestigungsPunkte, GrundSchienen, RoofElemente, DachKonstruktionenAusrichtungVertikal, Dachkonstruktionsbreite, Abstandsensoren.RandAbstand_x, Abstandsensoren.RandAbstand_y, Abstand, Modulabstand_hoch, Modulabstand_lang, BefestigungspunktToleranz)
      Else
        Dim DachKonstruktionenOffen As New List(Of Controls.Dachkonstruktion)
        For Each dk As Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
          If Not Me.DachKonstruktionenAusrichtungVertikal Then
            ' A construction counts when Grad is at least 1 and at least that of
            ' DachKonstruktionen(0), and Breite reaches half the reference width minus the allowed
            ' deviation. For example, 12 cm and 2 give 4. DachKonstruktionen must not be empty.
            If ((dk.Grad >= 1) AndAlso (dk.Grad >= Me.DachKonstruktionen(0).Grad) AndAlso (dk.Breite >= Me.DachKonstruktionen(0).BreiteInCm() * 0.5 - MaxAbweichungAbMitteBefestigungspunkteDachkonstruktion)) Then
              DachKonstruktionenOffen.Add(dk)
            End If
          Else
            ' For vertical constructions only the width tests apply.
            If ((dk.Breite >= 1) AndAlso (dk.Breite >= Me.DachKonstruktionen(0).BreiteInCm() * 0.5 - MaxAbweichungAbMitteBefestigungspunkteDachkonstruktion)) Then
              DachKonstruktionenOffen.Add(dk)
            End If
          End If
        Next

        ' als weiteres sind jetzt noch alle dachkonstruktionen hinzuzufügen.
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, DachKonstruktionenOffen, RoofElemente, DachKonstruktionenAusrichtungVertikal, Dachkonstruktionsbreite)
      End If

      ' Selection runs in both branches, after all candidate points have been set.
      GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m(), getHoeheRandbereichHorizontal_m(), False, True, False)
    End Sub
    Private Sub kragArmPruefen()
      Dim MindestensEinrWegVorhanden As Boolean
      Dim gesamteSchienen As New List(Of Controls.Rail)
      ' Base rails and module carrier rails are checked together.
      gesamteSchienen.AddRange(GrundSchienen)
      gesamteSchienen.AddRange(ModultraegerSchienen)
      MindestensEinrWegVorhanden = True

      ' bei Auflageschienen muss bei "Freies Dach" nix gemacht werden.
      If Me.Stuetzschie AndAlso Me.DachKonstruktionen(0).ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.RoofElemente.FreesDach Then
        MindestensEinrWegVorhanden = False
      ElseIf Me.DachKonstruktionen(0).ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.Stuetzschie Then
        MindestensEinrWegVorhanden = False
      End If

      ' Kragarmüberschreitung prüfen und Objekte entsprechend der Schienen anpassen
      Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Kragarm_hoch / 1000, Kragarm_lang / 1000, PvModule, gesamteSchienen, BefestigungsPunkte, Me.RoofElemente, MindestensEinrWegVorhanden)
    End Sub

  End Class
End Namespace
