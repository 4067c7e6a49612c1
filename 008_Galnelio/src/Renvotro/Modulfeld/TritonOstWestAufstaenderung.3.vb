' Assigns a ballast weight and a marking colour to every PV module of the field. It sorts the
' generator units into rows and classifies each unit by zone, by row and by its position in the
' row, then writes the result to the unit's modules. BallastwerteAufModuleDesModulfeldesVerteilen
' drives the pass, calling getZoneVonModul for the zone, getBallastPerModul for the weight and
' getFarbeBereich for the colour. These methods read class state such as PVGeneratorEinheiten,
' Referenzscheibe, RefernezGeneratorhoeheNaehesteScheibe and IsModulhoeheAnders rather than
' parameters, so that state must be filled before the pass runs.
Imports Galnelio.Dachzeichnung.Controls
Imports Renvotro.Gestellsystem

Namespace Renvotro.Modulfeld
Partial Public Class TritonOstWestAufstaenderung
  Inherits PVscout.Gestellsystem.StatischesModulfeld


#Region "Properties Werte"


#End Region


#Region "Properties Liste"

#End Region


#Region "Schlüsselliste"

  ''' <summary>
  ''' Units sharing the same Refpunkt Y form one row, and the dictionary is keyed by that Y in
  ''' ascending order, so row index 0 is the row with the lowest Y.
  ''' </summary>
  Private Sub BallastwerteAufModuleDesModulfeldesVerteilen()
    'Generatoreinheiten nach Generatorreihen sortieren (Pp: Orientierung in Reihe, vom Dachrand start)
    Dim DictgeneratoreinheitenBishRefpunkt = (From Generatoreinheit In Me.PVGeneratorEinheiten
                                           Order By Generatoreinheit.Refpunkt.Punto.Y
                                           Group Generatoreinheit By Generatoreinheit.Refpunkt.Punto.Y Into gereiht = Group
                                           Order By Y).ToDictionary(Function(e) e.Y, Function(ele) ele.gereiht.ToList)
    ' MaxModuleProReihe ends as the unit count of the longest row, e.g. rows of 8, 12 and 10 units
    ' give 12; it is passed to the ballast lookup for every unit, not just for units of the
    ' longest row.
    Dim MaxModuleProReihe = 0
    For j = 0 To DictgeneratoreinheitenBishRefpunkt.Count - 1
      MaxModuleProReihe = Math.Max(MaxModuleProReihe, DictgeneratoreinheitenBishRefpunkt.Values.ElementAtOrDefault(j).Count)
    Next
    ' Rows are taken by their position in Values, which follows the Y order produced by the sort.
    For i = 0 To DictgeneratoreinheitenBishRefpunkt.Count - 1 'Abfrage für Generatorreihen (Vom Rand)
      Dim ListGeneratoreinheiten = DictgeneratoreinheitenBishRefpunkt.Values.ElementAtOrDefault(i)
      For MaxModule = 0 To ListGeneratoreinheiten.Count - 1 'Abfrage für die Generatoreinheiten in der Reihe
        Dim GenEinheit = ListGeneratoreinheiten(MaxModule)
        Dim KeyMatrix As New KeyMatrix
        KeyMatrix.Zone = getZoneVonModul(GenEinheit)

        Select Case KeyMatrix.Zone
          Case Ballastberechnung.Zone.Randzone
            ' The two outermost rows at each end count as edge rows; with four rows or fewer every
            ' row is an edge row, and with a single row i = 0 already matches.
            If i = 0 OrElse i = 1 OrElse i = DictgeneratoreinheitenBishRefpunkt.Count - 1 OrElse i = DictgeneratoreinheitenBishRefpunkt.Count - 2 Then
              KeyMatrix.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe
              ' The first five and the last five units of an edge row are edge modules; e.g. with
              ' 12 units, indices 0–4 and 7–11 are edge and 5 and 6 are inner, and with ten or
              ' fewer units every unit is edge.
              If MaxModule >= 0 AndAlso MaxModule <= 4 Then
                KeyMatrix.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul
              ElseIf MaxModule >= ListGeneratoreinheiten.Count - 5 AndAlso MaxModule <= ListGeneratoreinheiten.Count - 1 Then
                KeyMatrix.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul
              Else
                KeyMatrix.Modul = Ballastberechnung.Modul.InnereDoppelmodule
              End If
            Else
              ' Rows between the edge rows get inner modules throughout, whatever the unit's
              ' position in the row.
              KeyMatrix.Reihe = Ballastberechnung.Reihe.InnereReihen
              KeyMatrix.Modul = Ballastberechnung.Modul.InnereDoppelmodule
            End If
          ' The row and module rules here match the Randzone branch; only the zone kept in the key
          ' differs, which changes the ballast lookup and the colour.
          Case Ballastberechnung.Zone.Innerezone
            If i = 0 OrElse i = 1 OrElse i = DictgeneratoreinheitenBishRefpunkt.Count - 1 OrElse i = DictgeneratoreinheitenBishRefpunkt.Count - 2 Then
              KeyMatrix.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe
              If MaxModule >= 0 AndAlso MaxModule <= 4 Then
                KeyMatrix.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul
              ElseIf MaxModule >= ListGeneratoreinheiten.Count - 5 AndAlso MaxModule <= ListGeneratoreinheiten.Count - 1 Then
                KeyMatrix.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul
              Else
                KeyMatrix.Modul = Ballastberechnung.Modul.InnereDoppelmodule
              End If
            Else
              KeyMatrix.Reihe = Ballastberechnung.Reihe.InnereReihen
              KeyMatrix.Modul = Ballastberechnung.Modul.InnereDoppelmodule
            End If
          ' Any other zone value is mapped to the Randzone, edge-row, edge-module key, so every
          ' unit still gets a complete key.
          Case Else
            KeyMatrix.Zone = Ballastberechnung.Zone.Randzone
            KeyMatrix.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe
            KeyMatrix.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul
        End Select
        'Ballastberechnung
        Dim Ballast = getBallastPerModul(PVGeneratorEinheiten.Count, MaxModuleProReihe, ListModulhoeheProRefpunkt.Count, KeyMatrix.Zone, KeyMatrix.Reihe, KeyMatrix.Modul)
        ' One Ballastierung object is created per unit, and this same instance is handed to each
        ' of that unit's modules below.
        Dim NewBallastModuleNeu = New PVscout.Gestellsystem.Renvotro.Ballastierung
        ' The weight from getBallastPerModul is halved and rounded to one decimal, e.g. 37.46
        ' gives 18.7.
        NewBallastModuleNeu.Ballast_kg = Math.Round(Ballast / 2, 1)
        NewBallastModuleNeu.KennzeichnungsFarbe = getFarbeBereich(KeyMatrix)
        ' ZusammengehoerigeElemente holds lists of modules, and every module in every list
        ' receives the unit's ballast.
        For Each Module_i As List(Of PVModul) In GenEinheit.ZusammengehoerigeElemente
          For Each iModule In Module_i
            iModule.ElementBallast(NewBallastModuleNeu)
          Next
        Next
      Next
    Next
  End Sub

  ''' <summary>
  ''' Returns Randzone either for the whole field, when the scaled GenHoehe is at most twice
  ''' RefernezGeneratorhoeheNaehesteScheibe, or when the unit lies within that distance above
  ''' Referenzscheibe.Oberkante or below Referenzscheibe.Unterkante; otherwise it returns
  ''' Innerezone, so only these two zones come back.
  ''' </summary>
  Private Function getZoneVonModul(p_GenEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) As Ballastberechnung.Zone
    'Eingrenzung Randfeld
    If Me.Gestellsystem.GenHoehe * 1000 <= RefernezGeneratorhoeheNaehesteScheibe * 2 Then
      Return Ballastberechnung.Zone.Randzone
    ElseIf p_GenEinheit.Modulhoehe / 100 >= Referenzscheibe.Oberkante / 1000 AndAlso p_GenEinheit.Modulhoehe / 100 <= (Referenzscheibe.Oberkante / 1000) + RefernezGeneratorhoeheNaehesteScheibe Then
      Return Ballastberechnung.Zone.Randzone
    ElseIf p_GenEinheit.ModulhoeheOberkante / 100 >= (Referenzscheibe.Unterkante / 1000) - RefernezGeneratorhoeheNaehesteScheibe AndAlso p_GenEinheit.ModulhoeheOberkante / 100 <= Referenzscheibe.Unterkante / 1000 Then
      Return Ballastberechnung.Zone.Randzone
    Else
      Return Ballastberechnung.Zone.Innerezone
    End If
  End Function

  ''' <summary>
  ''' Picks the colour from one of two palettes, chosen by IsModulhoeheAnders: Orange or Tomato for
  ''' Randzone edge-row edge modules, lighter shades for the other Randzone keys, and grey or white
  ''' shades for Innerezone keys.
  ''' </summary>
  Private Function getFarbeBereich(p_Key As KeyMatrix) As Color
    ' Keys not listed below, such as InnereReihen with ErstesBisFuenftesDoppelmodul, keep this
    ' default colour.
    getFarbeBereich = SystemColors.Control
    If Me.IsModulhoeheAnders Then
      'Randzone
      If p_Key.Zone = Ballastberechnung.Zone.Randzone AndAlso
       p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
       p_Key.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul Then
        Return Color.Orange
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Randzone AndAlso
         p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
         p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.Moccasin
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Randzone AndAlso
        p_Key.Reihe = Ballastberechnung.Reihe.InnereReihen AndAlso
         p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.Moccasin

        'Innerezone
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Innerezone AndAlso
        p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
        p_Key.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul Then
        Return Color.LightGray
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Innerezone AndAlso
        p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
       p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.White
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Innerezone AndAlso
       p_Key.Reihe = Ballastberechnung.Reihe.InnereReihen AndAlso
       p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.White
      End If
    Else
      'Randzone
      If p_Key.Zone = Ballastberechnung.Zone.Randzone AndAlso
       p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
       p_Key.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul Then
        Return Color.Tomato
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Randzone AndAlso
         p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
         p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.PeachPuff
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Randzone AndAlso
        p_Key.Reihe = Ballastberechnung.Reihe.InnereReihen AndAlso
         p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.PeachPuff

        'Innerezone
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Innerezone AndAlso
        p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
        p_Key.Modul = Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul Then
        Return Color.Silver
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Innerezone AndAlso
        p_Key.Reihe = Ballastberechnung.Reihe.ErsteUndZweiteRandreihe AndAlso
       p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.Gainsboro
      ElseIf p_Key.Zone = Ballastberechnung.Zone.Innerezone AndAlso
       p_Key.Reihe = Ballastberechnung.Reihe.InnereReihen AndAlso
       p_Key.Modul = Ballastberechnung.Modul.InnereDoppelmodule Then
        Return Color.Gainsboro
      End If
    End If
  End Function

  ''' <summary>
  ''' Returns the largest entry of SchluesselSpalteL strictly below p_vergleichsWert, e.g. entries
  ''' 2, 5 and 9 with value 7 give 5; if no entry is smaller, Take(1) is empty and First throws
  ''' InvalidOperationException.
  ''' </summary>
  Private Function getModulanzahlNiedrigerAlsVergleichswert(p_vergleichsWert As Integer) As Integer
    'zur Berechung der Anzahl der Module, die unterhalb von P über OK-Scheibe eine kleinere Hoehe aufweisen, als das zu betrachtende Modul:
    Return (From Schluessselzeile In SchluesselSpalteL
                Where Schluessselzeile < p_vergleichsWert
                Order By Schluessselzeile Descending).Take(1).First
  End Function


#End Region

End Class
End Namespace
