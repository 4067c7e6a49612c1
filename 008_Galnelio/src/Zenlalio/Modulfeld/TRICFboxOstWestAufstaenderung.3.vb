' Builds the mounting rails for this module field and counts its clamps. When the field uses the
' P_5 clamping point, setzeModulschienen puts four vertical rail lines on each generator unit and
' collects the unit's Y span on each line. It then passes every line to
' SchieneNachDehungsfugeBauen, which cuts the spans into rail pieces around expansion joints and
' converts millimetres to the centimetres that Rail takes. The rails are appended to the shared
' Schienen list, which anzahlEndklemmen counts, while anzahlMittelklemmen works from the placed
' modules. Small helpers pick a module against a support, snap a value to a nearby key and look up
' a module by Id.
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld
#Region "Eigenschaften"
#End Region
#Region "Methoden"
#Region "Allgemein"
#Region "Setzen von Stützen und Schienen"
    ''' <summary>
    ''' Die Methode erzeugt Schienen auf das Dach.
    ''' </summary>
    Private Function SchieneNachDehungsfugeBauen(ByVal p_Referenzkante As Double, ByVal p_strecken As List(Of Strecke), ByVal p_Dehnungsfuge As Dehnungsfuge, ByVal p_Schienenbreite_m As Decimal, ByVal p_Skalierungsfaktor As Single, ByVal p_RoofElemente As RoofElemente,
                                                     ByVal p_schienenrichtung_quer As Boolean, ByVal p_ArtDerSchiene As enumArtDerSchiene) As List(Of Controls.Rail)
        ' Every rail built here is marked Selected. Input lengths are in millimetres and are
        ' divided by 10, and the rail width in metres is multiplied by 100, so every Rail gets
        ' centimetre position and size.
        Dim list As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

        Dim pos As PointF 'Position der Schiene
        Dim size As SizeF 'Größe der Schiene
        ' True lays the rails horizontally: Start runs along X, Referenzkante is Y, and the X
        ' joint values apply. The other branch swaps the axes and uses the Y joint values.
        If p_schienenrichtung_quer = True Then
            Dim streckenSchiene As List(Of Strecke) = Strecke.bildeStrecken(p_strecken)

            For Each teilstrecke In streckenSchiene
                ' A segment is split only when the X joint is active and the segment is strictly
                ' longer than XAbstandBeginnNach_mm. Otherwise it becomes one rail of its full
                ' length.
                If p_Dehnungsfuge.istXAktiv AndAlso teilstrecke.Laenge > p_Dehnungsfuge.XAbstandBeginnNach_mm Then


                    pos = New PointF(teilstrecke.Start / 10, p_Referenzkante / 10)
                    size = New SizeF(teilstrecke.Laenge / 10, p_Schienenbreite_m * 100)

                    ' One full piece plus one joint gap makes a pitch. Example: length 25000,
                    ' piece 10000 and gap 20 give a pitch of 10020, so Ceiling(2.495) - 1 gives 2
                    ' full pieces.
                    Dim anzahlSchienen As Integer = Math.Ceiling(teilstrecke.Laenge / CDbl(p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)) - 1
                    Dim restlaenge As Double = teilstrecke.Laenge

                    For i = 0 To anzahlSchienen - 1
                        ' Piece i starts i pitches after the segment start. In the example the
                        ' pieces start at offsets 0 and 10020 mm, and each is 10000 mm long.
                        pos = New PointF((teilstrecke.Start + CDbl(((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * i))) / 10, p_Referenzkante / 10)
                        size = New SizeF(p_Dehnungsfuge.XAbstandBeginnNach_mm / 10, p_Schienenbreite_m * 100)
                        Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(pos, p_Skalierungsfaktor, p_RoofElemente, size, New List(Of Integer)(), p_ArtDerSchiene)
                        schiene.Selected = True
                        list.Add(schiene)
                        ' After the loop, restlaenge holds the length minus one pitch for each
                        ' full piece. In the example that is 25000 - 20040 = 4960 mm.
                        restlaenge -= p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm
                    Next
                    'Restschiene
                    pos = New PointF((teilstrecke.Start + CDbl(((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * anzahlSchienen))) / 10, p_Referenzkante / 10)
                    ' The remaining piece starts right after the last gap and covers what is left.
                    ' In the example it starts at offset 20040 mm and is 4960 mm long.
                    size = New SizeF(restlaenge / 10, p_Schienenbreite_m * 100)
                    Dim restschiene As New Galnelio.Dachzeichnung.Controls.Rail(pos, p_Skalierungsfaktor, p_RoofElemente, size, New List(Of Integer)(), p_ArtDerSchiene)
                    restschiene.Selected = True
                    list.Add(restschiene)
                Else

                    pos = New PointF(teilstrecke.Start / 10, p_Referenzkante / 10)
                    size = New SizeF(teilstrecke.Laenge / 10, p_Schienenbreite_m * 100)
                    Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(pos, p_Skalierungsfaktor, p_RoofElemente, size, New List(Of Integer)(), p_ArtDerSchiene)
                    schiene.Selected = True
                    list.Add(schiene)
                End If

            Next
        Else
            Dim streckenSchiene As List(Of Strecke) = Strecke.bildeStrecken(p_strecken)

            For Each teilstrecke In streckenSchiene
                ' This mirrors the horizontal branch with the Y joint values. Positions advance
                ' along Y, and the rail width becomes the SizeF width.
                If p_Dehnungsfuge.istYAktiv AndAlso teilstrecke.Laenge > p_Dehnungsfuge.YAbstandBeginnNach_mm Then


                    pos = New PointF(p_Referenzkante / 10, teilstrecke.Start / 10)
                    size = New SizeF(p_Schienenbreite_m * 100, teilstrecke.Laenge / 10)

                    Dim anzahlSchienen As Integer = Math.Ceiling(teilstrecke.Laenge / CDbl(p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)) - 1
                    Dim restlaenge As Double = teilstrecke.Laenge

                    For i = 0 To anzahlSchienen - 1
                        pos = New PointF(p_Referenzkante / 10, (teilstrecke.Start + CDbl(((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * i))) / 10)
                        size = New SizeF(p_Schienenbreite_m * 100, p_Dehnungsfuge.YAbstandBeginnNach_mm / 10)
                        Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(pos, p_Skalierungsfaktor, p_RoofElemente, size, New List(Of Integer)(), p_ArtDerSchiene)
                        schiene.Selected = True
                        list.Add(schiene)
                        restlaenge -= p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm
                    Next
                    'Restschiene
                    pos = New PointF(p_Referenzkante / 10, (teilstrecke.Start + CDbl(((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * anzahlSchienen))) / 10)
                    size = New SizeF(p_Schienenbreite_m * 100, restlaenge / 10)
                    Dim restschiene As New Galnelio.Dachzeichnung.Controls.Rail(pos, p_Skalierungsfaktor, p_RoofElemente, size, New List(Of Integer)(), p_ArtDerSchiene)
                    restschiene.Selected = True
                    list.Add(restschiene)

                Else

                    pos = New PointF(p_Referenzkante / 10, teilstrecke.Start / 10)
                    size = New SizeF(p_Schienenbreite_m * 100, teilstrecke.Laenge / 10)
                    Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(pos, p_Skalierungsfaktor, p_RoofElemente, size, New List(Of Integer)(), p_ArtDerSchiene)
                    schiene.Selected = True
                    list.Add(schiene)
                End If

            Next

        End If

        ' The list holds one rail per unsplit segment, or the full pieces plus one remaining piece
        ' per split segment. An empty segment list gives an empty result.
        Return list

    End Function
#End Region
#Region "Module Setzen und löschen"

    Private Sub testmodulsetzen(ByRef p_pvm As Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
    End Sub
    ''' <summary>
    ''' sucht von einem Statikfeld aus das Punktmodul welches mehr auf einer Stütze liegt . Es wird der Punkt als Index 
    ''' für eines der Module im Statikfeld zurückgebene. Es handelt sich bei den Modulen um Punktmodule.
    ''' </summary>
    Private Function FindeModulWelchesMehrAufStuezteLiegt(ByVal p_Module As List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF), ByVal p_stuetze As Controls.Rail) As Zenlalio.Dachzeichnung.Controls.PVModulTRICF
        ' Returns Nothing when there are no modules or no support.
        If p_Module Is Nothing OrElse p_Module.Count = 0 OrElse p_stuetze Is Nothing Then Return Nothing
        ' Only a pair is compared. One module, or three or more, returns the first module.
        If p_Module.Count() = 2 Then
            Dim modul1 = p_Module(0)
            Dim modul2 = p_Module(1)
            ' The support edges are in centimetres and are multiplied by 10 to compare with module
            ' centres in millimetres. The first module is measured from the support's top and the
            ' second from its bottom.
            Dim stuetzeobenmodul1 = Math.Abs((p_stuetze.Top_cm * 10) - modul1.Mittelpunkt_mm.Y)
            Dim stuetzeobenmodul2 = Math.Abs(modul2.Mittelpunkt_mm.Y - (p_stuetze.Bottom_cm * 10))
            ' A tie goes to the first module. Example: top 100 cm with centre 950 mm gives 50, and
            ' bottom 120 cm with centre 1260 mm gives 60, so modul1 is returned.
            If stuetzeobenmodul1 <= stuetzeobenmodul2 Then
                Return modul1
            Else
                Return modul2
            End If
        Else
            Return p_Module(0)
        End If

    End Function

    ''' <summary>
    ''' Uses the field's own rail list, generator columns, rail width, scaling and roof elements.
    ''' </summary>
    Public Sub setzeModulschienen()
        Me.setzeModulschienen(Me.Schienen, Me.ZusammenhaengendePvGeneratorEinheitenVonLinks, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(False), Me.RoofElemente, Me.Skalierungsfaktor)
    End Sub

    ''' <summary>
    ''' Rails are appended to Schienen without clearing it, so each call adds another set.
    ''' </summary>
    Public Sub setzeModulschienen(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal GenSpaltenVonLinks As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitSpalte)),
                                  ByVal SchienenbreiteEindimensional_m As Single,
                                  ByVal HorizontalAbstand_m As Single,
                                  ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)
        ' For any clamping point other than P_5, no rails are added.
        If Me.Gestellsystem.getMehrfachModulAnklemPunkt = PVscout.Gestellsystem.Zenlalio.ModulAnklemPunkt.P_5 Then
            Dim dict As New SortedDictionary(Of Double, List(Of Strecke))
            ' Offset in millimetres equal to one fifth of the module height. For example, a 1.0 m
            ' module gives 200 mm.
            Dim erweiterung As Double = CDbl(Me.Gestellsystem.getModulHoehe_m(True) * 1000 / 5)
            For Each Spalte In GenSpaltenVonLinks.Values
                Dim links As Double = Spalte.Item(0).X_Links_mm + erweiterung
                Dim rechts As Double = Spalte.Item(0).X_Rechts_mm - erweiterung
                Dim links2 As Double = Spalte.Item(0).X_Links_mm + CDbl(Spalte.Item(0).Breite_mm * 0.5) - erweiterung
                Dim rechts2 As Double = Spalte.Item(0).X_Links_mm + CDbl(Spalte.Item(0).Breite_mm * 0.5) + erweiterung
                For Each gen In Spalte
                    ' Four rail lines per unit: left edge plus the offset, right edge minus it,
                    ' and the centre minus and plus it. Example: X_Links 0, width 2000 and
                    ' X_Rechts 2000 give keys 200, 1800, 800 and 1200.
                    links = gen.X_Links_mm + erweiterung
                    rechts = gen.X_Rechts_mm - erweiterung
                    links2 = gen.X_Links_mm + CDbl(gen.Breite_mm * 0.5) - erweiterung
                    rechts2 = gen.X_Links_mm + CDbl(gen.Breite_mm * 0.5) + erweiterung
                    ' Units whose line lands on exactly the same X share one key. Their spans are
                    ' then collected on one line.
                    If Not dict.ContainsKey(links) Then dict.Add(links, New List(Of Strecke))
                    If Not dict.ContainsKey(rechts) Then dict.Add(rechts, New List(Of Strecke))
                    If Not dict.ContainsKey(links2) Then dict.Add(links2, New List(Of Strecke))
                    If Not dict.ContainsKey(rechts2) Then dict.Add(rechts2, New List(Of Strecke))
                    ' Each span reaches 35 mm past the unit's Y_Oben and Y_Unten.
                    dict(links).Add(New Strecke(gen.Y_Oben_mm - 35.0, gen.Y_Unten_mm + 35))
                    dict(rechts).Add(New Strecke(gen.Y_Oben_mm - 35.0, gen.Y_Unten_mm + 35))
                    dict(links2).Add(New Strecke(gen.Y_Oben_mm - 35.0, gen.Y_Unten_mm + 35))
                    dict(rechts2).Add(New Strecke(gen.Y_Oben_mm - 35.0, gen.Y_Unten_mm + 35))
                Next
            Next
            ' SortedDictionary yields the lines from left to right. Each line is built vertically,
            ' with Referenzkante as X, and with rail type 0.
            For Each kvp In dict
                Schienen.AddRange(Me.SchieneNachDehungsfugeBauen(kvp.Key, kvp.Value, Me.Gestellsystem.Dehnungsfuge, SchienenbreiteEindimensional_m, skalierungsFaktor, RoofElemente, False, 0))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the first key within p_tol of p_ref in list order, or p_ref itself when none is
    ''' close enough. Example: keys {100, 205}, p_ref 200 and p_tol 10 give 205.
    ''' </summary>
    Private Function findeKey(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim ergebnis As Double = Double.MinValue
        For Each key In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                ergebnis = key
                Exit For
            End If
        Next
        ' Double.MinValue marks that no key matched.
        If ergebnis = Double.MinValue Then ergebnis = p_ref
        Return ergebnis
    End Function
    ''' <summary>
    ''' Same search and fallback as findeKey.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim ergebnis As Double = Double.MinValue
        For Each key In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                ergebnis = key
                Exit For
            End If
        Next
        If ergebnis = Double.MinValue Then ergebnis = p_ref
        Return ergebnis
    End Function
#End Region
#End Region
#Region "Überschreibungen / Überlagerungen / Schatten"

#Region "Gesamtstückzahlen"
    ''' <summary>
    ''' Gibt die Anzahl der Endklemmen zurück.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            ' Counts two end clamps per non-null rail, so 5 rails give 10.
            Return Me.Schienen.Where(Function(x) x IsNot Nothing).Count * 2
        End Get
    End Property
    ''' <summary>
    ''' Gibt die Anzahl der Mittelklemmen zurück.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim ergebnis As Integer = 0
            ' Modules are grouped by their exact Y position, so each group is one row. Modules
            ' whose Y differs even slightly fall into separate rows.
            Dim dictionary As Dictionary(Of Single, List(Of Controls.PVModul)) =
                Me.PvModule.OrderBy(Function(x) x.PositionInMM.Y).GroupBy(Of Single)(Function(x) x.PositionInMM.Y).OrderBy(Function(gruppe) gruppe.Key).ToDictionary(Of Single, List(Of Controls.PVModul))(Function(x) x.Key, Function(x) x.OrderBy(Function(y) y.PositionInMM.Y).ToList)

            For Each liste In dictionary.Values
                ' A row of n modules adds (n - 1) * 2 middle clamps. Example: a row of 4 gives 6,
                ' and a single module gives 0.
                ergebnis += (liste.Count - 1) * 2
            Next
            Return ergebnis
        End Get
    End Property
#End Region
#Region "Eigenschaften des Statikfeldes"

    ''' <summary>
    ''' Gibt zurück, ob das Modulfeld mindestens 10 m breit oder hoch ist.
    ''' </summary>
    Private ReadOnly Property IstModulfeldGroesser10Mal10 As Boolean
        Get
            ' Exactly 10 m in either direction already counts.
            If Me.MaximaleBreite_m >= 10 OrElse Me.MaximaleHoehe_m >= 10 Then
                Return True
            End If
            Return False
        End Get
    End Property
#End Region

    Private Function getPvModul(ByVal p_IdPvModul As Integer) As Zenlalio.Dachzeichnung.Controls.PVModulTRICF
        ' First throws if no module has this Id. If several share it, the first match is returned.
        Return PvModuleTRICF.Where(Function(x) x.Id = p_IdPvModul).First
    End Function

#End Region
#End Region
End Class
End Namespace
