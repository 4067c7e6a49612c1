' Supplies the correction factors for a statically calculated east-west mounted module field, and
' builds such fields from loose generator units. Wind edge-distance factors are step tables keyed
' by the total module count or by the longest row. Parapet corrections are scaled by the
' parapet-to-building-height ratio, or by row length or unit count. A slope factor depends on roof
' pitch and orientation. The shared factory links each unit to its aligned neighbours within a
' widened spacing, splits the pool into connected groups and creates one field per group.
Imports Renvotro.Gestellsystem
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Renvotro.Modulfeld
    Partial Public Class TritonOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Pitch is in degrees and converted to radians for the cosine. At 10° or less, portrait
        ''' orientation gives 1 and landscape gives 1/cos(pitch), so 10° gives about 1/0.985 =
        ''' 1.015. Above 10° both orientations return 0, so any product using this factor becomes
        ''' zero.
        ''' </summary>
        Private ReadOnly Property Korrekturkoeffizient As Double
            Get
                If Me.Gestellsystem.IstHochkant Then
                    If Me.DatenZeichnung.Dachneigung <= 10 Then
                        Return 1
                    Else
                        Return 0
                    End If
                Else
                    If Me.DatenZeichnung.Dachneigung <= 10 Then
                        Return 1 / Math.Cos(Me.DatenZeichnung.Dachneigung / 180 * Math.PI)
                    Else
                        Return 0
                    End If
                End If
            End Get
        End Property

        Private ReadOnly Property EigengewichtProModulflaeche As Double
            Get
                Return Me.Gestellsystem.Modulart.Gewicht / 6
            End Get
        End Property

#Region "Randabstandskorrektur"
        ''' <summary>
        ''' The step table is keyed by the total number of modules in the field. Zero or one module
        ''' gives 1.2. 81 to 160 modules give 1. More than 160 falls to the Else branch and also
        ''' returns 1.2.
        ''' </summary>
        Private ReadOnly Property RandabstandkorrekturVerschiebenXY As Double
            'Faktor Wind Rand als Aufstaenderung
            Get
                Dim anzahlModule As Integer = Me.PvModule.Count
                If anzahlModule <= 1 Then
                    Return 1.2
                ElseIf anzahlModule <= 4 Then
                    Return 1.15
                ElseIf anzahlModule <= 8 Then
                    Return 1.15
                ElseIf anzahlModule <= 20 Then
                    Return 1.1
                ElseIf anzahlModule <= 40 Then
                    Return 1.05
                ElseIf anzahlModule <= 80 Then
                    Return 1.05
                ElseIf anzahlModule <= 160 Then
                    Return 1
                Else
                    Return 1.2
                End If
            End Get
        End Property


        ''' <summary>
        ''' This reuses the lift factor, so changing its thresholds changes both the Z shift and the
        ''' lift results.
        ''' </summary>
        Private ReadOnly Property RandabstandkorrekturVerschiebenZ As Double
            Get
                Return Me.RandabstandkorrekturAbhebenZ
            End Get
        End Property
        ''' <summary>
        ''' The key is the longest row, not the module total. Rows are units sharing the same
        ''' Top_cm, and each row is sorted by Left_cm. For example, rows of 3 and 7 units give 7,
        ''' which falls in the 5–8 band and returns 1.5. An empty field leaves the maximum at 0,
        ''' giving 1.8, and more than 160 also gives 1.8.
        ''' </summary>
        Private ReadOnly Property RandabstandkorrekturAbhebenZ As Double
            Get
                'max. absolut Randabstand von Modul zu Modul in Randnaehe 
                Dim dicFeldLaenge = (From gE In Me.PVGeneratorEinheiten Order By gE.Left_cm Group By gE.Top_cm Into Group Order By Top_cm).ToDictionary(Function(f) f.Top_cm, Function(f) f.Group.ToList)
                Dim maxRandabstand As Integer = 0
                For i = 0 To dicFeldLaenge.Count - 1
                    maxRandabstand = Math.Max(maxRandabstand, dicFeldLaenge.Values(i).Count)
                Next

                If maxRandabstand <= 1 Then
                    Return 1.8
                ElseIf maxRandabstand <= 4 Then
                    Return 1.5
                ElseIf maxRandabstand <= 8 Then
                    Return 1.5
                ElseIf maxRandabstand <= 20 Then
                    Return 1.4
                ElseIf maxRandabstand <= 40 Then
                    Return 1.4
                ElseIf maxRandabstand <= 80 Then
                    Return 1.3
                ElseIf maxRandabstand <= 160 Then
                    Return 1.1
                Else
                    Return 1.8
                End If
            End Get
        End Property
#End Region

        Private ReadOnly Property VorgebenerAbstandVomRand_m As Double
            Get
                Return 0.8
            End Get
        End Property
        ''' <summary>
        ''' This is true if any one of the four sides is closer than 0.8 m to the matching roof
        ''' edge. Each side compares the module edge times 1000 with the roof edge, then divides the
        ''' difference by 1000.
        ''' </summary>
        Private ReadOnly Property RandabstandModulFeldKleinerAlsXMeter As Boolean
            Get
                Return (Math.Abs(Me.PVModulObererRand_mm * 1000 - Me.Dachflaeche.ObererRand_mm) / 1000 < Me.VorgebenerAbstandVomRand_m) _
                    OrElse (Math.Abs(Me.PVModulUntererRand_mm * 1000 - Me.Dachflaeche.UntererRand_mm) / 1000 < Me.VorgebenerAbstandVomRand_m) _
                    OrElse (Math.Abs(Me.getPVModulRechterRand_mm * 1000 - Me.Dachflaeche.RechterRand_mm) / 1000 < Me.VorgebenerAbstandVomRand_m) _
                    OrElse (Math.Abs(Me.getPVModulLinkerRand_mm * 1000 - Me.Dachflaeche.LinkerRand_mm) / 1000 < Me.VorgebenerAbstandVomRand_m)
            End Get
        End Property

        Private Function getKoeffizientOhneAttikaEinModul() As Double
            Return 0.85
        End Function
        Private Function getKoeffizientMitAttikaEinModul() As Double
            Return 1
        End Function
        ''' <summary>
        ''' This interpolates linearly from 0.85 at hph 0 to 1 at hph 0.1, the cap from get_hph. For
        ''' example, hph 0.05 gives 0.85 + 0.15 × 0.5 = 0.925.
        ''' </summary>
        Private Function KorrekturkoeffizientEinModul() As Double
            Return Me.getKoeffizientOhneAttikaEinModul +
            (Me.getKoeffizientMitAttikaEinModul() - Me.getKoeffizientOhneAttikaEinModul) * Me.get_hph() / 0.1
        End Function

        Private Function getKoeffizientOhneAttikaGroesser16Module() As Double
            Return 1
        End Function
        Private Function getKoeffizientMitAttikaGroesser16Module() As Double
            Return 1
        End Function
        ''' <summary>
        ''' Both end values are 1, so the result is 1 for every hph.
        ''' </summary>
        Private Function KorrekturkoeffizientGroesser16Module() As Double
            Return Me.getKoeffizientOhneAttikaGroesser16Module +
            (Me.getKoeffizientMitAttikaGroesser16Module - Me.getKoeffizientOhneAttikaGroesser16Module) * Me.get_hph() / 0.1
        End Function
        'AttikakorrekturStandard = Aktuelle normale Attikakorrektur vor Sonderregelung Triton
        Private Function get_hph() As Double
            ' Building height is divided by 1000 before forming the ratio, and the result is
            ' capped at 0.1. For example, a 0.5 m parapet with height 10000 gives 0.5 / 10 = 0.05.
            ' A zero height with a positive parapet gives infinity, which the cap reduces to 0.1.
            Return Math.Min(Me.DatenZeichnung.Attikahoehe_m / (Me.DatenZeichnung.Gebaeudehoehe / 1000), 0.1)
        End Function


        ''' <summary>
        ''' The row grouping matches RandabstandkorrekturAbhebenZ, so the longest row drives the
        ''' blend.
        ''' </summary>
        Private Function getAttikakorrekturAbheben() As Double
            Dim dicFeldLaenge = (From gE In Me.PVGeneratorEinheiten Order By gE.Left_cm Group By gE.Top_cm Into Group Order By Top_cm).ToDictionary(Function(f) f.Top_cm, Function(f) f.Group.ToList)
            Dim maxRandabstand As Integer = 0
            For i = 0 To dicFeldLaenge.Count - 1
                maxRandabstand = Math.Max(maxRandabstand, dicFeldLaenge.Values(i).Count)
            Next

            ' With r = Attikakorrektur / AttikakorrekturStandard, the result falls linearly from
            ' Attikakorrektur at one unit to Attikakorrektur − (r − 1) at 16 units. For example,
            ' with 1.2 and 1.0 and a row of 8, the result is 1.2 − 0.2 × 7/15 ≈ 1.107. A row of 0
            ' gives slightly more than Attikakorrektur.
            If maxRandabstand < 16 Then
                Return Me.Attikakorrektur - ((Me.Attikakorrektur / Me.AttikakorrekturStandard) - 1) * (maxRandabstand - 1) / 15.0
            Else 'ab mehr oder gleich 16 Randabstand
                Return Me.Attikakorrektur - ((Me.Attikakorrektur / Me.AttikakorrekturStandard) - 1) * 15 / 15
            End If
        End Function


        ''' <summary>
        ''' This uses the same blend as getAttikakorrekturAbheben, but counts every generator unit
        ''' in the field instead of the longest row.
        ''' </summary>
        Private Function getAttikakorrekturVerschieben() As Double
            If Me.PVGeneratorEinheiten.Count >= 16 Then
                Return Me.Attikakorrektur - ((Me.Attikakorrektur / Me.AttikakorrekturStandard) - 1) * 15 / 15
            Else
                Return Me.Attikakorrektur - ((Me.Attikakorrektur / Me.AttikakorrekturStandard) - 1) * (Me.PVGeneratorEinheiten.Count - 1) / 15
            End If
        End Function

        ''' <summary>
        ''' Units are walked in order, and a module held by several units is added only once.
        ''' Contains makes this quadratic in the module count.
        ''' </summary>
        Protected Shared Function getModuleAusGeneratorEinheiten(ByVal feld As List(Of IGeneratorEinheit)) As List(Of PVModul)
            Dim gefundeneModule As New List(Of PVModul)
            For Each gE In feld
                For Each m In gE.PV_Module
                    If Not gefundeneModule.Contains(m) Then
                        gefundeneModule.Add(m)
                    End If
                Next
            Next
            Return gefundeneModule
        End Function


        Private Shared Overloads Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of GeneratorEinheitControl), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
            'ModulabstandsAnteil in Prozent : der Toleranzwert
            Dim toleranceFaktor = 0.01
            ' Both spacings are widened by 1% tolerance. They are ByVal, so the caller's values
            ' stay unchanged.
            p_AbstandHorizontal_mm *= (1 + toleranceFaktor)
            p_AbstandVertikal_mm *= (1 + toleranceFaktor)
            'Nachbarn ermitteln
            For Each m In pvGeneratorEinheiten
                m.LinkerNachbar = Nothing
                m.RechterNachbar = Nothing
                m.ObererNachbar = Nothing
                m.UntererNachbar = Nothing
            Next
            For Each m In pvGeneratorEinheiten
                ' Centimetre coordinates are converted to millimetres, matching the spacing units.
                Dim links = DirectCast(m, IGeneratorEinheit).Left_cm * 10
                Dim rechts = DirectCast(m, IGeneratorEinheit).Right_cm * 10
                Dim oben = DirectCast(m, IGeneratorEinheit).Top_cm * 10
                Dim unten = DirectCast(m, IGeneratorEinheit).Bottom_cm * 10
                For Each m2 In pvGeneratorEinheiten
                    If m Is m2 Then Continue For
                    Dim links2 = DirectCast(m2, IGeneratorEinheit).Left_cm * 10
                    Dim rechts2 = DirectCast(m2, IGeneratorEinheit).Right_cm * 10
                    Dim oben2 = DirectCast(m2, IGeneratorEinheit).Top_cm * 10
                    Dim unten2 = DirectCast(m2, IGeneratorEinheit).Bottom_cm * 10

                    ' m2 becomes the left neighbour when its right edge lies left of m's left edge
                    ' by no more than the widened spacing, and the top and bottom edges agree
                    ' within 1 mm. For example, spacing 20 becomes 20.2, and a right edge at 1000
                    ' with a left edge at 1015 qualifies. The link is set on both units, and a
                    ' later match overwrites an earlier one.
                    If rechts2 + p_AbstandHorizontal_mm >= links AndAlso rechts2 < links AndAlso Math.Abs(oben2 - oben) <= 1 AndAlso Math.Abs(unten2 - unten) <= 1 Then
                        m.LinkerNachbar = m2
                        m2.RechterNachbar = m
                    End If
                    If links2 - p_AbstandHorizontal_mm <= rechts AndAlso links2 > rechts AndAlso Math.Abs(oben2 - oben) <= 1 AndAlso Math.Abs(unten2 - unten) <= 1 Then
                        m.RechterNachbar = m2
                        m2.LinkerNachbar = m
                    End If

                    ' The vertical test is looser than the horizontal one. The gap only has to be
                    ' within 25 mm of the widened spacing in either direction, while the left and
                    ' right edges must still match within 1 mm.
                    If Math.Abs(unten2 + p_AbstandVertikal_mm - oben) < 25 AndAlso unten2 < oben AndAlso Math.Abs(links2 - links) <= 1 AndAlso Math.Abs(rechts2 - rechts) <= 1 Then
                        m.ObererNachbar = m2
                        m2.UntererNachbar = m
                    End If
                    If Math.Abs(oben2 - p_AbstandVertikal_mm - unten) < 25 AndAlso oben2 > oben AndAlso Math.Abs(links2 - links) <= 1 AndAlso Math.Abs(rechts2 - rechts) <= 1 Then
                        m.UntererNachbar = m2
                        m2.ObererNachbar = m
                    End If

                Next
            Next

            ' This copy is the pool of units not yet assigned. Each pass starts from the first
            ' remaining unit, collects its connected field, builds a field from that field's
            ' modules, and removes the collected units from the pool.
            Dim pvGeneratorEinheitenVergleich = New List(Of IGeneratorEinheit)(pvGeneratorEinheiten)
            ' The result list is created only when the first group is found, so an empty input
            ' returns Nothing rather than an empty collection.
            Dim alleNeuenModulFelder As List(Of IModulFeld) = Nothing
            While pvGeneratorEinheitenVergleich.Count > 0
                Dim zusammenhaengendesFeld As New List(Of IGeneratorEinheit)
                zusammenhaengendesFeld = erzeugeZusammenhaengendesFeld(pvGeneratorEinheitenVergleich(0), zusammenhaengendesFeld)
                If alleNeuenModulFelder Is Nothing Then
                    alleNeuenModulFelder = New List(Of IModulFeld)
                End If
                'Modulfeld erzeugen
                alleNeuenModulFelder.Add(New Renvotro.Modulfeld.TritonOstWestAufstaenderung(TritonOstWestAufstaenderung.getModuleAusGeneratorEinheiten(zusammenhaengendesFeld), r_dach.RoofElemente1, r_dach.DatenZeichnung))

                'Geanderte aus dem Pool entfernen und die Suche fortsetzen
                For Each gE In zusammenhaengendesFeld
                    pvGeneratorEinheitenVergleich.Remove(gE)
                Next
            End While

            Return alleNeuenModulFelder
        End Function

    End Class

End Namespace
