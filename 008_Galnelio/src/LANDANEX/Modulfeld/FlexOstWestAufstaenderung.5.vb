' Computes load correction factors for an east-west module field and splits generator units into
' connected fields. The edge and Attika corrections read PVGeneratorEinheiten, Modul and
' Gestellsystem, and depend either on the longest horizontal row of units or on the total unit
' count. The shared grouping routine first writes left, right, upper and lower neighbour links
' onto every unit. Only after that pass does it follow those links depth first, so the neighbour
' pass must finish before the field search starts. Each connected group becomes one new
' FlexOstWestAufstaenderung.
Imports Dachzeichnung.Dachelemente
Imports PVscout.Gestellsystem
Imports PVscout.Dachzeichnung
Imports PVscout.Auslegung
Imports Calnovia.Montagesysteme
Imports PVscout.Ertragsberechnung
Imports PVscout.Gestellsystem.ModulParameter
Imports PVscout.Helper
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Practices

Namespace LANDANEX.Modulfeld
  Partial Public Class FlexOstWestAufstaenderung
    Inherits StatischesModulfeld

    ''' <summary>
    ''' Finds the longest row of units, meaning the units that share one Top_cm, and maps its length
    ''' onto a step table. For example, a longest row of 12 units falls in the "&lt;= 20" band and
    ''' gives 1.4.
    ''' </summary>
    Private ReadOnly Property RandabstandkorrekturAbhebenZ As Double
      Get
        ' Group By produces unique Top_cm keys, so ToDictionary cannot collide. Ordering by
        ' Left_cm and Top_cm does not change the counts used below.
        Dim generatorenNachTop As Dictionary(Of Single, List(Of IGeneratorEinheit)) = _
          (From GenEin In PVGeneratorEinheiten _
           Order By GenEin.Left_cm _
           Group By GenEin.Top_cm Into Group _
           Order By Top_cm).ToDictionary(Function(Item) Item.Top_cm, Function(Item) Item.Group.ToList)
        Dim nMax As Integer = 0
        For i As Integer = 0 To generatorenNachTop.Count - 1
          nMax = Math.Max(nMax, generatorenNachTop.Values.ElementAtOrDefault(i).Count)
        Next

        ' Neighbouring bands share values (2–8 give 1.5, 9–40 give 1.4). An empty field (nMax 0)
        ' and rows longer than 160 both fall back to 1.8.
        Select Case nMax
          Case Is <= 1
            Return 1.8
          Case Is <= 4
            Return 1.5
          Case Is <= 8
            Return 1.5
          Case Is <= 20
            Return 1.4
          Case Is <= 40
            Return 1.4
          Case Is <= 80
            Return 1.3
          Case Is <= 160
            Return 1.1

          Case Else
            Return 1.8
        End Select
      End Get
    End Property
    ''' <summary>
    ''' Threshold in metres that RandabstandModulFeldKleinerAlsXMeter compares every edge distance
    ''' against.
    ''' </summary>
    Private ReadOnly Property VorgebenerAbstandVomRand_m As Double
      Get
        Return 0.8
      End Get
    End Property
    ''' <summary>
    ''' The edge lengths are in metres, so each is scaled to mm, the module's own offset is
    ''' subtracted, and the result is converted back to metres. For example, LängeRandUnten 1.0 m
    ''' with AbstandUnten 300 mm gives 0.7 m, below 0.8, so True. The check returns at the first of
    ''' bottom, top, right or left that is too close.
    ''' </summary>
    Private ReadOnly Property RandabstandModulFeldKleinerAlsXMeter As Boolean
      Get
        If Length.mm_to_m(LängeRandUnten * 1000 - Modul.AbstandUnten_mm) < VorgebenerAbstandVomRand_m Then
          Return True
        End If
        If Length.mm_to_m(LängeRandOben * 1000 - Modul.AbstandOben_mm) < VorgebenerAbstandVomRand_m Then
          Return True
        End If
        If Length.mm_to_m(QuerabstandRandRechts * 1000 - Modul.AbstandRechts_mm) < VorgebenerAbstandVomRand_m Then
          Return True
        End If
        If Length.mm_to_m(QuerabstandRandLinks * 1000 - Modul.AbstandLinks_mm) < VorgebenerAbstandVomRand_m Then
          Return True
        End If
        Return False
      End Get
    End Property

#Region " Modulfeldhöhe "
#Region " Ein Modul "
    Private Function getKoeffizientOhneAttikaEinModul() As Double
      Return 0.85
    End Function
    Private Function getKoeffizientMitAttikaEinModul() As Double
      Return 1.0
    End Function
    ''' <summary>
    ''' Linear interpolation from 0.85 to 1.0, where KoeffizientHoeheAttikaMitHinterem() / 0.1 is
    ''' the blend ratio. A value of 0.05 gives 0.85 + 0.15 * 0.5 = 0.925. The ratio is not clamped,
    ''' so values above 0.1 yield coefficients above 1.0.
    ''' </summary>
    Private Function KorrekturkoeffizientEinModul() As Double
      Return Me.getKoeffizientOhneAttikaEinModul + _
                       (Me.getKoeffizientMitAttikaEinModul - Me.getKoeffizientOhneAttikaEinModul) _
                        * KoeffizientHoeheAttikaMitHinterem() / 0.1
    End Function
#End Region

#Region " größer 16 "
    Private Function getKoeffizientOhneAttikaGroesser16Module() As Double
      Return 1.0
    End Function
    Private Function getKoeffizientMitAttikaGroesser16Module() As Double
      Return 1.0
    End Function
    ''' <summary>
    ''' Both endpoints are 1.0, so this returns 1.0 whatever the Attika height. The divisions by it
    ''' in the two corrections below therefore leave KorrekturkoeffizientEinModul unchanged.
    ''' </summary>
    Private Function KorrekturkoeffizientGroesser16Module() As Double
      Return Me.getKoeffizientOhneAttikaGroesser16Module + _
                       (Me.getKoeffizientMitAttikaGroesser16Module - Me.getKoeffizientOhneAttikaGroesser16Module) _
                       * KoeffizientHoeheAttikaMitHinterem() / 0.1
    End Function
#End Region

    ''' <summary>
    ''' Divides the chosen overhang in mm by the module height in metres, then passes the result to
    ''' Length.mm_to_m with 0.1 as the second argument.
    ''' </summary>
    Private ReadOnly Property hph As Double
      Get
        Return Length.mm_to_m(Gestellsystem.PhSPGewaehlterUeberstand_mm _
                              / (Gestellsystem.ModulHoehe_mm / 1000), 0.1)
      End Get
    End Property
    ''' <summary>
    ''' Interpolates from KorrekturkoeffizientEinModul for a one-unit row to
    ''' KorrekturkoeffizientEinModul / KorrekturkoeffizientGroesser16Module for rows of 16 or more,
    ''' over 15 steps. The longest row decides.
    ''' </summary>
    Private Function getAttikakorrekturAbheben() As Double
      Dim generatorenNachTop As Dictionary(Of Single, List(Of IGeneratorEinheit)) = _
        (From GenEin In PVGeneratorEinheiten _
         Order By GenEin.Left_cm _
         Group By GenEin.Top_cm Into Group _
         Order By Top_cm).ToDictionary(Function(Item) Item.Top_cm, Function(Item) Item.Group.ToList)
      Dim nMax As Integer = 0
      'die längste Gruppe von Modulen bestimmen. Diese ist maßgebend:
      For i As Integer = 0 To generatorenNachTop.Count - 1
        nMax = Math.Max(nMax, generatorenNachTop.Values.ElementAtOrDefault(i).Count)
      Next

      Select Case nMax
        Case Is >= 16
          ' At 16 or more the step factor is fixed at 15/15, so longer rows give the same value as
          ' 16.
          Return Me.KorrekturkoeffizientEinModul - _
                       (Me.KorrekturkoeffizientEinModul / Me.KorrekturkoeffizientGroesser16Module - 1) _
                        * 15 / 15

        Case Else
          ' With a single-unit factor of 0.925 and nMax 7: 0.925 - (0.925 - 1) * 6 / 15 = 0.955.
          ' An empty field (nMax 0) extrapolates one step below the single-unit factor, giving
          ' 0.92.
          Return Me.KorrekturkoeffizientEinModul - _
                       (Me.KorrekturkoeffizientEinModul / Me.KorrekturkoeffizientGroesser16Module - 1) _
                        * (nMax - 1) / 15
      End Select

    End Function
    ''' <summary>
    ''' Same interpolation as getAttikakorrekturAbheben, but driven by the total number of units
    ''' rather than the longest row.
    ''' </summary>
    Private Function getAttikakorrekturVerschieben() As Double
      If PVGeneratorEinheiten.Count >= 16 Then
        Return Me.KorrekturkoeffizientEinModul - _
                       (Me.KorrekturkoeffizientEinModul / Me.KorrekturkoeffizientGroesser16Module - 1) _
                        * 15 / 15

      Else
        Return Me.KorrekturkoeffizientEinModul - _
                     (Me.KorrekturkoeffizientEinModul / Me.KorrekturkoeffizientGroesser16Module - 1) _
                      * (PVGeneratorEinheiten.Count - 1) _
                      / 15
      End If
    End Function
#End Region

    ''' <summary>
    ''' Flattens the modules of all units into one list, in first-seen order. Contains skips a
    ''' module already taken from an earlier unit, so each appears once.
    ''' </summary>
    Protected Shared Function getModuleAusGeneratorEinheiten(feld As List(Of IGeneratorEinheit)) As List(Of PVModul)
      Dim auf As New List(Of PVModul)
      For Each genEin As IGeneratorEinheit In feld
        For Each mod_ As PVModul In genEin.PV_Module
          If Not auf.Contains(mod_) Then
            auf.Add(mod_)
          End If
        Next
      Next
      Return auf
    End Function
    ''' <summary>
    ''' liefert eine Liste von Feldern an, die zusammenhängen.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder( _
                                                 ByVal pvGeneratorEinheiten As ICollection(Of LANDANEX.Gestellsystem.GeneratorEinheitControl), _
                                                 ByVal p_AbstandHorizontal_mm As Double, _
                                                 ByVal p_AbstandVertikal_mm As Double, _
                                                 ByRef r_dach As UserRoofComplete _
                                                 ) As ICollection(Of IModulFeld)
      ' Widens both spacings by 1% so that rounding in the positions does not break a link. For
      ' example, a 20 mm gap becomes 20.2 mm.
      Dim toleranzfaktor As Double = 0.01
      p_AbstandHorizontal_mm *= (1 + toleranzfaktor)
      p_AbstandVertikal_mm *= (1 + toleranzfaktor)

      'die Nachbarn festlegen:
      For Each pvg As LANDANEX.Gestellsystem.GeneratorEinheitControl In pvGeneratorEinheiten
        pvg.LinkerNachbar = Nothing
        pvg.RechterNachbar = Nothing
        pvg.ObererNachbar = Nothing
        pvg.UntererNachbar = Nothing
      Next
      For Each pvg1 As LANDANEX.Gestellsystem.GeneratorEinheitControl In pvGeneratorEinheiten
        ' Positions are converted from cm to mm, so the 1 and 25 tolerances below are in mm.
        Dim p1lRand As Single = pvg1.Left_cm * 10
        Dim p1rand As Single = pvg1.Right_cm * 10
        Dim p1OberErstZeile As Single = pvg1.Top_cm * 10
        Dim p1untererEndeZeile As Single = pvg1.Bottom_cm * 10


        For Each pvg2 As LANDANEX.Gestellsystem.GeneratorEinheitControl In pvGeneratorEinheiten
          If pvg1 Is pvg2 Then
            Continue For
          End If
          Dim p2lRand As Single = pvg2.Left_cm * 10
          Dim p2rand As Single = pvg2.Right_cm * 10
          Dim p2OberErstZeile As Single = pvg2.Top_cm * 10
          Dim p2untererEndeZeile As Single = pvg2.Bottom_cm * 10

          'Links oder rechts
          If p2rand + p_AbstandHorizontal_mm >= p1lRand _
                        AndAlso p2rand < p1lRand _
                        AndAlso Math.Abs(p2OberErstZeile - p1OberErstZeile) <= 1 _
                        AndAlso Math.Abs(p2untererEndeZeile - p1untererEndeZeile) <= 1 Then
            ' Links are assigned, not accumulated. If several units qualify, the one visited last
            ' in the collection wins.
            pvg1.LinkerNachbar = pvg2
            pvg2.RechterNachbar = pvg1
          End If

          If p2lRand - p_AbstandHorizontal_mm <= p1rand _
                        AndAlso p2lRand > p1rand _
                        AndAlso Math.Abs(p2OberErstZeile - p1OberErstZeile) <= 1 _
                        AndAlso Math.Abs(p2untererEndeZeile - p1untererEndeZeile) <= 1 Then
            pvg1.RechterNachbar = pvg2
            pvg2.LinkerNachbar = pvg1
          End If

          ' Smaller y lies higher, so pvg2 is above when its bottom plus the vertical gap meets
          ' pvg1's top within 25 mm and both side edges line up within 1 mm.
          If Math.Abs(p2untererEndeZeile + p_AbstandVertikal_mm - p1OberErstZeile) < 25 _
            AndAlso p2untererEndeZeile < p1OberErstZeile _
                        AndAlso Math.Abs(p2lRand - p1lRand) <= 1 _
                        AndAlso Math.Abs(p2rand - p1rand) <= 1 Then
            pvg1.ObererNachbar = pvg2
            pvg2.UntererNachbar = pvg1

          End If
          ' Mirror of the upper test. It requires pvg2 to start lower than pvg1 and its top, minus
          ' the gap, to meet pvg1's bottom.
          If Math.Abs(p2OberErstZeile - p_AbstandVertikal_mm - p1untererEndeZeile) < 25 _
            AndAlso p2OberErstZeile > p1OberErstZeile _
                        AndAlso Math.Abs(p2lRand - p1lRand) <= 1 _
                        AndAlso Math.Abs(p2rand - p1rand) <= 1 Then
            pvg1.UntererNachbar = pvg2
            pvg2.ObererNachbar = pvg1
          End If
        Next
      Next

      ' Repeatedly takes the first unassigned unit, collects everything reachable from it, and
      ' creates one field from that group. An empty input leaves rückgabe as Nothing rather than
      ' an empty list.
      Dim übrig As New List(Of IGeneratorEinheit)(pvGeneratorEinheiten)
      Dim feld As List(Of IGeneratorEinheit)
      Dim rückgabe As List(Of IModulFeld) = Nothing
      While übrig.Count > 0
        feld = New List(Of IGeneratorEinheit)
        feld = erzeugeZusammenhaengendesFeld(pvGeneratoreinheit:=übrig.Item(0), _
                                              p_ZusamemnHaengendeeinheiten:=feld)
        If rückgabe Is Nothing Then
          rückgabe = New List(Of IModulFeld)
        End If
        ' The roof elements and drawing data of r_dach are only read here, and every field shares
        ' the same ones.
        rückgabe.Add(New FlexOstWestAufstaenderung( _
                      getModuleAusGeneratorEinheiten(feld), _
                      r_dach.RoofElemente1, _
                      r_dach.DatenZeichnung))

        ' Removing the whole group guarantees the loop ends, because each pass removes at least
        ' the starting unit.
        For Each Generatoreinheit As IGeneratorEinheit In feld
          übrig.Remove(Generatoreinheit)
        Next
      End While
      Return rückgabe
    End Function
    ''' <summary>
    ''' Sucht im ersten Aufruf (die üblichen Parameter).
    ''' In jedem nächsten Aufruf die Nachbarn von erweitertenGeneratoreinheit. 
    ''' </summary>
    Protected Shared Function erzeugeZusammenhaengendesFeld( _
                                             ByVal pvGeneratoreinheit As LANDANEX.Gestellsystem.GeneratorEinheitControl, _
                                             ByVal p_ZusamemnHaengendeeinheiten As List(Of IGeneratorEinheit) _
                                             ) As List(Of IGeneratorEinheit)
      ' Depth-first walk over the neighbour links in the order left, right, upper, lower. The
      ' Contains checks stop the walk from bouncing between mutually linked units forever.
      If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then
        p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
      End If
      ' Die Nachbarn aufnehmen (egal ob oberer/unterer/rechter/Linker)
      If pvGeneratoreinheit.hatLinkenNachbar Then
        Dim geneinLinks As LANDANEX.Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
        If Not p_ZusamemnHaengendeeinheiten.Contains(geneinLinks) Then
          p_ZusamemnHaengendeeinheiten.Add(geneinLinks)
          ' Recursion depth grows with the length of a chain of neighbours, such as one long row.
          p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(geneinLinks, p_ZusamemnHaengendeeinheiten)
        End If
      End If
      If pvGeneratoreinheit.hatRechtenNachbar Then
        Dim geneinRechts As LANDANEX.Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
        If Not p_ZusamemnHaengendeeinheiten.Contains(geneinRechts) Then
          p_ZusamemnHaengendeeinheiten.Add(geneinRechts)
          p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(geneinRechts, p_ZusamemnHaengendeeinheiten)
        End If
      End If
      If pvGeneratoreinheit.hatOberenNachbar Then
        Dim geneinOben As LANDANEX.Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
        If Not p_ZusamemnHaengendeeinheiten.Contains(geneinOben) Then
          p_ZusamemnHaengendeeinheiten.Add(geneinOben)
          p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(geneinOben, p_ZusamemnHaengendeeinheiten)
        End If
      End If
      If pvGeneratoreinheit.hatUnterenNachbar Then
        Dim geneinUnten As LANDANEX.Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
        If Not p_ZusamemnHaengendeeinheiten.Contains(geneinUnten) Then
          p_ZusamemnHaengendeeinheiten.Add(geneinUnten)
          p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(geneinUnten, p_ZusamemnHaengendeeinheiten)
        End If
      End If
      ' Every path returns the list that was passed in, so the caller's list and the result are
      ' the same instance.
      Return p_ZusamemnHaengendeeinheiten
    End Function
  End Class
End Namespace
