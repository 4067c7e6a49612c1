Namespace Renvotro.Modulfeld
Partial Public Class TritonOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

  ''' <summary>
  ''' The span passed in is getL5_m, which is the roof width without overhang.
  ''' </summary>
  Protected Sub setzeBodenschienen()

    ' platzieren der Rails an den Punkten
    Call setzeBodenschienen(Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.VertikalAbstand_m(Me.ModulausrichtungHochkant), Me.RoofElemente, Me.Skalierungsfaktor, getL5_m, Oben_m, Unten_m, ModulfeldHoehe)

  End Sub

  Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, _
                                 ByVal VertikalAbstand_m As Single, _
                                 ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente, _
                                 ByVal skalierungsFaktor As Single, _
                                 ByVal p_Spannweite_m As Double, _
                                 ByVal p_YPosModulfeldOben_m As Double, _
                                 ByVal p_YPosModulfeldUnten_m As Double, _
                                 ByVal p_ModulfeldHoehe As Double)


    'Dictionnary der Strecken von oben nach unten in dem die Strecken der Schienenreihen liegen, zus. die Ereignisstellen
    Dim StreckenVonOben As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))


    'Liste der durch Ereignisstellen von oben  und unten unterteilten y-Achse
    Dim StuetzenRaster = Me.getStuetzenRaster(p_Spannweite_m, p_YPosModulfeldOben_m, p_YPosModulfeldUnten_m, p_ModulfeldHoehe)

    '1. schritt die lage der Schienstrecken bestimmen
    '==========================================
    '----------------------------------------------------------------
    'Nach oben
    '----------------------------------------------------------------

    'die Schnittstellen für die Stützstrecken werden nach Ebenen sortiert in einer Liste gehalten.
    For Each ReiheGruppe As List(Of Gestellsystem.GeneratorEinheitReihe) In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
      For Each Reihe As Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe In ReiheGruppe
        For Each ypos As Double In StuetzenRaster

          'liegt die Stützenreihe ypos im Bereich der aktuellen Reihe?
          If liegtZwischen(Reihe.Y_Oben_mm - 25, Reihe.Y_Unten_mm + 25, ypos * 1000) Then

            ' Keys are grid positions in mm, and each hit adds the row's span widened by 100 mm on
            ' each side. Rows hitting the same grid value compute the identical Double, so they
            ' share one key.
            If Not StreckenVonOben.ContainsKey(ypos * 1000) Then
              'der enstprechende key existiert noch nicht
              StreckenVonOben.Add(ypos * 1000, New List(Of Galnelio.Dachzeichnung.Strecke))
              'eine generatoreinheit ist vorhanden -> Punkte anfügen
              StreckenVonOben(ypos * 1000).Add(New Galnelio.Dachzeichnung.Strecke(Reihe.X_Links_mm - 100, Reihe.X_Rechts_mm + 100))
            Else
              'Modul schiene ist schon angefügt -> lediglich schnittpunkt anfügen.
              StreckenVonOben(ypos * 1000).Add(New Galnelio.Dachzeichnung.Strecke(Reihe.X_Links_mm - 100, Reihe.X_Rechts_mm + 100))
            End If

          End If

          ' The grid is sorted ascending, so every later value also lies below this row. The first
          ' value below the row has already been tested against the 25 mm tolerance above.
          If ypos * 1000 > Reihe.Y_Unten_mm Then
            'der aktuelle Ypos liegt unterhalb der aktuellen Reihe -> Fortschreiten zur nächsten Reihe.
            Exit For
          End If

        Next
      Next
    Next

    '----------------------------------------------------------------
    'Nach links
    '----------------------------------------------------------------

    For Each GenGruppeLinks As List(Of Gestellsystem.GeneratorEinheitSpalte) In ZusammenhaengendePvGeneratorEinheitenVonLinks.Values
      For Each Spalte As Gestellsystem.GeneratorEinheitSpalte In GenGruppeLinks

        If Math.Abs(Spalte.X_Rechts_mm - Rechts_m * 1000) > 5 Then
          ' The column's right edge is used as the key unchanged, while the left-edge key at the
          ' check further down is shifted 100 mm to the left. These keys go into the same
          ' dictionary as the row grid, so they also become Bodenschienen in step 2.
          If Not StreckenVonOben.ContainsKey(Spalte.X_Rechts_mm) Then
            StreckenVonOben.Add(Spalte.X_Rechts_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
            StreckenVonOben(Spalte.X_Rechts_mm).Add(New Galnelio.Dachzeichnung.Strecke(Spalte.Y_Oben_mm - 100, Spalte.Y_Unten_mm + 100))
          Else
            StreckenVonOben(Spalte.X_Rechts_mm).Add(New Galnelio.Dachzeichnung.Strecke(Spalte.Y_Oben_mm - 100, Spalte.Y_Unten_mm + 100))
          End If
        End If

        'die linke Schiene erfassen
        If Math.Abs(Spalte.X_Links_mm - Links_m * 1000) > 5 Then
          If Not StreckenVonOben.ContainsKey(Spalte.X_Links_mm - 100) Then
            StreckenVonOben.Add(Spalte.X_Links_mm - 100, New List(Of Galnelio.Dachzeichnung.Strecke))
            StreckenVonOben(Spalte.X_Links_mm - 100).Add(New Galnelio.Dachzeichnung.Strecke(Spalte.Y_Oben_mm - 100, Spalte.Y_Unten_mm + 100))
          Else
            StreckenVonOben(Spalte.X_Links_mm - 100).Add(New Galnelio.Dachzeichnung.Strecke(Spalte.Y_Oben_mm - 100, Spalte.Y_Unten_mm + 100))
          End If
        End If

      Next
    Next


    '==========================================
    '2. Hinzufügen mehrer Strecken
    For Each StreckeVonOben As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In StreckenVonOben

      ' Each key can produce several separate rails from its collected segments.
      Dim Strecken = Galnelio.Dachzeichnung.Strecke.bildeStrecken(StreckeVonOben.Value)
      '3. Die Strecken in Schienen umwandeln bzw hinzufügen:
      For Each Strecke As Galnelio.Dachzeichnung.Strecke In Strecken
        'Positionierung initial oben Links
        Dim schienenPosition As PointF = New PointF(Strecke.Start / 10, StreckeVonOben.Key / 10)

        'Dimensionen
        Dim Groesse = New SizeF(Strecke.Laenge / 10, SchienenbreiteEindimensional_m * 100)

        'Its a RAIL
        Dim Schiene As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(schienenPosition, skalierungsFaktor, RoofElemente, Groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Bodenschiene)
        Schiene.Selected = True
        Schienen.Add(Schiene)
      Next

    Next

  End Sub

  ''' <summary>
  ''' Builds the ascending y grid of support lines: top, bottom, and n-1 inner points spaced dn
  ''' apart, with n = floor(height / span). Example: height 10 m, span 3 m gives n = 3, dn = 3.333,
  ''' so top, top+3.333, top+6.667 and bottom.
  ''' </summary>
  Public Function getStuetzenRaster(ByVal p_SpannweiteSchiene_m As Double, _
                                    ByVal p_YPosModulfeldOben_m As Double, _
                                    ByVal p_YPosModulfeldUnten_m As Double, _
                                    ByVal p_FeldHoehe_m As Double) As List(Of Double)

    Dim values As List(Of Double) = New List(Of Double)
    Dim n As Integer, dn As Double
    ' If the height is smaller than the span, n is 0 and dn becomes infinite, but the loop does
    ' not run and only top and bottom are returned. A span of 0 makes the quotient infinite, and
    ' assigning it to the Integer throws an OverflowException.
    n = Math.Floor(p_FeldHoehe_m / p_SpannweiteSchiene_m)
    dn = p_FeldHoehe_m / n
    values.Add(p_YPosModulfeldOben_m)
    values.Add(p_YPosModulfeldUnten_m)
    For i As Integer = 0 To n - 1
      ' i = 0 is skipped because the top edge is already in the list.
      If i > 0 Then
        values.Add(p_YPosModulfeldOben_m + dn * i)
      End If
    Next
    ' Sorting is required because the row loop in setzeBodenschienen stops at the first grid value
    ' below a row.
    values.Sort()
    Return values
  End Function


  ''' <summary>
  ''' The span is the support rail spacing, or the upper profile spacing when the profiles are not
  ''' flush, minus half the vertical spacing. Example: 1200 mm and 0.04 m give 1.18 m.
  ''' </summary>
  Private Function getSpannweite_m() As Single

    Dim spannweiteSchienen_m As Decimal
    Dim aufstaenderungsWinkel As Decimal = CDec(Me.Montagedaten.Aufstaenderungswinkel)
    spannweiteSchienen_m = Me.Montagedaten.Profile.Tragschienenabstand_mm / 1000
    If Not Me.TragprofileBündigeingelegt Then
      spannweiteSchienen_m = Me.Montagedaten.Profile.oberenTragprofilAbstand_mm / 1000
    End If
    spannweiteSchienen_m = spannweiteSchienen_m - (Gestellsystem.VertikalAbstand_m(Not Me.TragprofileBündigeingelegt) / 2)
    Return spannweiteSchienen_m
  End Function

  Public Sub setzeModulklemmleisten()
    Me.setzeModulklemmleisten(Me.Schienen, Me.ZusammenhaengendePvGeneratorEinheitenVonLinks, Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant), Me.RoofElemente, Me.Skalierungsfaktor)
  End Sub

  Public Sub setzeModulklemmleisten(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), _
                                    ByVal GenSpaltenVonLinks As SortedDictionary(Of Double, List(Of Renvotro.Gestellsystem.GeneratorEinheitSpalte)), _
                                    ByVal SchienenbreiteEindimensional_m As Single, _
                                    ByVal HorizontalAbstand_m As Single, _
                                    ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente, _
                                    ByVal skalierungsFaktor As Single)

    'Dictionnary der Strecken von oben nach unten in dem die Strecken der Schienenreihen liegen, zus. die Ereignisstellen
    Dim StreckenVonOben As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
    'Dictionnary der Strecken von links nach rechts in dem die Strecken der Schienen liegen
    Dim StreckenVonLinks As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

    Dim SchnittPunktLinksModulfeld As Double
    Dim SchnittPunktLinksriegel As Double
    For Each Spalte As List(Of Gestellsystem.GeneratorEinheitSpalte) In GenSpaltenVonLinks.Values

      ' An empty column list throws here. Both values are recomputed for every element anyway.
      SchnittPunktLinksModulfeld = Spalte(0).X_Links_mm
      ' The right bar is pulled inward by the rail width. Example: right edge 5000 mm and width
      ' 0.04 m give 4960.
      SchnittPunktLinksriegel = Spalte(0).X_Rechts_mm - SchienenbreiteEindimensional_m * 1000
      For Each element In Spalte
        SchnittPunktLinksModulfeld = element.X_Links_mm
        SchnittPunktLinksriegel = element.X_Rechts_mm - SchienenbreiteEindimensional_m * 1000

        '----------------------------------------------------------------
        'Nach oben
        '----------------------------------------------------------------

        'die Schnittstellen für die Stützstrecken


        If StreckenVonOben.ContainsKey(SchnittPunktLinksModulfeld) = False Then
          StreckenVonOben.Add(SchnittPunktLinksModulfeld, New List(Of Galnelio.Dachzeichnung.Strecke))
        End If

        If StreckenVonOben.ContainsKey(SchnittPunktLinksriegel) = False Then
          StreckenVonOben.Add(SchnittPunktLinksriegel, New List(Of Galnelio.Dachzeichnung.Strecke))
        End If


        'die Streckenelemente bezogen auf die Schnittstellen anfügen.
        StreckenVonOben(SchnittPunktLinksModulfeld).Add(New Galnelio.Dachzeichnung.Strecke(element.Y_Oben_mm - 35, element.Y_Unten_mm + 35))

        'auch eine Schiene rechts für den hinteren Unterbau.
        If Math.Abs(element.X_Rechts_mm - Rechts_m * 1000) < 100 Then
          ' Only an element whose right edge lies within 100 mm of Rechts_m gets the rear bar.
          ' Keys of other elements stay without segments.
          StreckenVonOben(SchnittPunktLinksriegel).Add(New Galnelio.Dachzeichnung.Strecke(element.Y_Oben_mm - 35, element.Y_Unten_mm + 35))
        End If

      Next
    Next


    '----------------------------------------------------------------
    'Nach links
    '----------------------------------------------------------------

    For Each Strecke As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In StreckenVonOben
      For Each element In Galnelio.Dachzeichnung.Strecke.bildeStrecken(Strecke.Value)

        'Positionierung initial oben Links
        Dim schienenPosition As PointF = New PointF(Strecke.Key / 10, element.Start / 10)

        'Dimensionen
        Dim Groesse = New SizeF(SchienenbreiteEindimensional_m * 100, element.Laenge / 10)

        'Its a RAIL
        Dim Schiene As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(schienenPosition, skalierungsFaktor, RoofElemente, Groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Riegel)
        Schiene.Selected = True
        Schienen.Add(Schiene)
      Next


    Next

    For Each streckenHorizontal As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In StreckenVonLinks
      For Each element In Galnelio.Dachzeichnung.Strecke.bildeStrecken(streckenHorizontal.Value)

        'Positionierung initial oben Links
        Dim schienenPosition As PointF = New PointF(streckenHorizontal.Key / 10, element.Start / 10)

        'Dimensionen
        Dim Groesse = New SizeF(SchienenbreiteEindimensional_m * 100, element.Laenge / 10)

        'Its a RAIL
        Dim Schiene As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(schienenPosition, skalierungsFaktor, RoofElemente, Groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.RiegelQuer)
        Schiene.Selected = True
        Schienen.Add(Schiene)

      Next

    Next

  End Sub
  ''' <summary>
  ''' Returns the first key within p_tol of p_ref in list order. If no key is found, or the list is
  ''' empty, p_ref itself is returned.
  ''' </summary>
  Private Function findeKey(ByVal p_Keys As List(Of Double), _
                            ByVal p_ref As Double, _
                            ByVal p_tol As Double) As Double

    Dim keyfound As Double = Double.MinValue
    For Each key As Double In p_Keys
      If Math.Abs(key - p_ref) <= p_tol Then
        keyfound = key
        Exit For
      End If
    Next
    If keyfound = Double.MinValue Then
      keyfound = p_ref
    End If
    Return keyfound
  End Function


  ''' <summary>
  ''' Behaves exactly like findeKey.
  ''' </summary>
  Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), _
                                  ByVal p_ref As Double, _
                                  ByVal p_tol As Double) As Double

    Dim keyfound As Double = Double.MinValue
    For Each key As Double In p_Keys
      If Math.Abs(key - p_ref) <= p_tol Then
        keyfound = key
        Exit For
      End If
    Next
    If keyfound = Double.MinValue Then
      keyfound = p_ref
    End If
    Return keyfound
  End Function


  ''' <summary>
  ''' Berechnet die erste Stützenposition bezogen auf die Dachhöhe entlang der Längsseite des Daches
  ''' Gemäß: Profil_Riegel_3_3-KS_Stand_28-03-2012.pdf Dachhaken ohne Pfetten HOB 2.0 / 3.3 KS Ausrichtung Montage in Querrichtung
  ''' </summary>
  ''' <param name="p_dachHoehe_m">zu betrachtende Dachhöhe in m</param>
  ''' <param name="p_dachTiefe_m">zu betrachtende Dachtiefe in m</param>
  ''' <returns>Die Abnstand zwischen dem Giebel und der ersten Stütze direkt am Giebel (üblicherweise als Stützweite L1 bezeichnet) </returns>
  Private Function calc_L1_m(ByVal p_dachHoehe_m As Double, _
                             ByVal p_dachTiefe_m As Double) As Double
    ' L1 is the smaller of three times the roof height and half the roof depth. Example: height 2
    ' m and depth 10 m give 5 m, while height 1 m gives 3 m.
    If 3 * p_dachHoehe_m > p_dachTiefe_m / 2 Then
      Return p_dachTiefe_m / 2
    End If
    Return 3 * p_dachHoehe_m
  End Function

  ''' <summary>
  ''' Berechnet die Position der zweiten Stütze am Giebel des Daches entlang der Längsseite gemessen vom Giebel aus.
  ''' </summary>
  ''' <param name="p_dachHoehe_m">zu betrachtende Dachhöhe in m</param>
  ''' <param name="p_dachTiefe_m">zu betrachtende Dachtiefe in m</param>
  Private Function calc_L2_m(ByVal p_dachHoehe_m As Double, _
                             ByVal p_dachTiefe_m As Double) As Double
    ' Because L1 is at most half the depth, the remainder is negative only for a negative depth.
    ' Example: depth 20 m and height 2 m give L1 = 6 m and L2 = 8 m.
    If (p_dachTiefe_m - 2 * Me.calc_L1_m(p_dachHoehe_m, p_dachTiefe_m)) < 0 Then
      Return 0
    Else
      Return (p_dachTiefe_m - 2 * Me.calc_L1_m(p_dachHoehe_m, p_dachTiefe_m))
    End If
  End Function


  ''' <summary>
  ''' Liefert die Dachbreite ohne Dachüberstand
  ''' </summary>
  Private Function calc_L5_m(ByVal p_dachBreite_m As Double) As Double
    Return p_dachBreite_m
  End Function


  Private Function getL1_m() As Double
    ' Roof dimensions are converted from mm to m.
    Return calc_L1_m(Me.Dach.Dachhoehe_mm / 1000, Dach.BemassungslaengeDachflaeche_mm / 1000)
  End Function

  Private Function getL2_m() As Double
    Return calc_L2_m(Me.Dach.Dachhoehe_mm / 1000, Dach.BemassungslaengeDachflaeche_mm / 1000)
  End Function

  Private Function getL5_m() As Double
    Return calc_L5_m(Dach.BemassungRechtwinkligeDachbreiteohneUeberstand_mm / 1000)
  End Function


End Class
End Namespace
