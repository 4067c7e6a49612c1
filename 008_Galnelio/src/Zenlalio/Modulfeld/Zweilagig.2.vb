' Works out, for a two-layer module field, which roof construction lines apply, the hook spacing
' and element width in centimetres, and the clamp, fastening, crossing and module-holder counts
' needed for the field. It also collects modules flagged with errors and builds mounting rails
' from the module rows or columns. Rail building first gathers segments in a dictionary keyed by
' the rail's cross coordinate, then hands each group to SchieneNachDehungsfugeBauen. The counts
' read the field's rails, rows, columns and modules, so they only make sense after those have been
' filled.
Imports System.Windows.Forms
Imports PVscout
Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
    Partial Public Class Zweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' sofot nach dem Eindecken neu aufrufen, da sich die Dachkontur gerade bei Blech während der Eindeckung laufend ändert
        ''' </summary>        
        Public ReadOnly Property DachKonstruktionen As List(Of Dachkonstruktion)
            Get
                ' The sheet-metal case is checked first: when HochsickenAnzeigen and fastening on
                ' the covering are both set, vertical BLECHDACH lines are returned whatever
                ' DachKonstruktion says. The lines are rebuilt on every read, so each read
                ' reflects the current roof contour.
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                End If

                ' Reached only when the sheet-metal case does not apply; SPARRENDACH gives
                ' vertical lines, and every other construction falls through to horizontal lines.
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                End If

                Return getHorizontaleDk()
            End Get
        End Property

        ''' <summary>
        ''' Every branch converts Abstand_Dachhaken_mm to centimetres by dividing by 10, so 800 mm
        ''' gives 80.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                If DachKonstruktionenAusrichtungVertikal Then
                    If Gestellsystem.Querrichtung Then
                        Return CDbl(Gestellsystem.Abstand_Dachhaken_mm) / 10
                    Else
                        Return CDbl(Gestellsystem.Abstand_Dachhaken_mm) / 10
                    End If
                Else
                    Return CDbl(Gestellsystem.Abstand_Dachhaken_mm) / 10
                End If
            End Get
        End Property

        ''' <summary>
        ''' Breite_cm is used only when the lines are vertical and the frame runs in Querrichtung;
        ''' every other combination uses Laenge_cm.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                If DachKonstruktionenAusrichtungVertikal Then
                    If Gestellsystem.Querrichtung Then
                        Return CDbl(Gestellsystem.Breite_cm)
                    Else
                        Return CDbl(Gestellsystem.Laenge_cm)
                    End If
                Else
                    Return CDbl(Gestellsystem.Laenge_cm)
                End If
            End Get

        End Property

        ''' <summary>
        ''' True for Querrichtung with vertical fastening, or for a SPARRENDACH taken from
        ''' Gestellsystem, not from DatenZeichnung as the line selection above uses.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
            Get
                If Gestellsystem.Querrichtung AndAlso Gestellsystem.Befestigung.istVertikal Then
                    Return True
                End If

                If Gestellsystem.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If

                Return False
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Endklemmen die in Summe benötigt werden
        ''' </summary>        
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per carrier rail, so 6 rails give 12.
                Return ModultraegerSchienen.Count * 2 'Endklemmen *2
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Mittelklemmen die in Summe benötigt werden
        ''' </summary>        
        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                ' Anzahl starts at 0 and sums over every row or column group. A row of n modules
                ' has n-1 joints, each clamped twice, so a row of 5 modules adds 8.
                Dim Anzahl As Integer
                Dim ModulReihe As ModulReihe
                Dim ModulSpalte As ModulSpalte

                ' In Querrichtung the count walks the modules of each row; otherwise it walks the
                ' modules of each column.
                If Gestellsystem.Querrichtung Then
                    For Each Reihe As List(Of ModulReihe) In ModulReihenVonOben.Values
                        For Each ModulReihe In Reihe
                            Anzahl += (ModulReihe.ModuleDerReihe.Count - 1) * 2 'Mittelklemmen *2
                        Next
                    Next
                Else
                    For Each Spalte As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                        For Each ModulSpalte In Spalte
                            Anzahl += (ModulSpalte.PVModule.Count - 1) * 2 'Mittelklemmen *2
                        Next
                    Next
                End If

                Return Anzahl
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Befestigungsmittel
        ''' </summary>        
        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                ' Only points whose BefestigungspunktGueltig is true are counted; invalid points
                ' are left out.
                Return BefestigungsPunkte.FindAll(Function(RafterPoint As RafterPoint) _
                                                          (RafterPoint.BefestigungspunktGueltig)).Count
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Kreuzungspunkte zwischen Modulträgerprofil und GrundSchiene
        ''' </summary>        
        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get
                Dim Anzahl As Integer
                Dim Schienen As List(Of Rail)

                ' Each carrier rail is tested against every ground rail with KreuztAndereSchiene,
                ' so each carrier/ground pair adds at most one. Three carriers that each cross
                ' four ground rails give 12.
                For Each Schiene As Rail In ModultraegerSchienen
                    'finde alle GrundSchienen, mit der sich Schiene kreut
                    Schienen = GrundSchienen.FindAll(Function(s As Rail) s.KreuztAndereSchiene(Schiene))
                    'Addiere die Anzahl der Kreuzungspunkte
                    Anzahl += Schienen.Count
                Next

                Return Anzahl
            End Get
        End Property


        ''' <summary>
        ''' Anzahl der Modulhalter (fix verbaute Endklemmen) an dem Modulfeld
        ''' </summary>        
        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                Dim Anzahl As Integer
                Dim istAngeschraubt As Boolean

                Anzahl = 0
                ' With no carrier rails the clamp type defaults to screwed; otherwise the first
                ' rail decides for the whole field.
                istAngeschraubt = True

                If ModultraegerSchienen.Count > 0 Then
                    'Entscheidung über verwendete Mittelklemme treffen
                    istAngeschraubt = ModultraegerSchienen(0).istAufgeschraubteMittelklemme
                End If

                'Für geschraubte Mittelklemme
                If Gestellsystem.Querrichtung AndAlso istAngeschraubt Then
                    ' Querrichtung with screwed middle clamps counts every module not flagged
                    ' istEndmodulFuerAnzahlModulHalter; the mixed combinations of direction and
                    ' clamp type leave the count at 0.
                    For Each Modul As PVModul In PvModule
                        If Modul.istEndmodulFuerAnzahlModulHalter Then Continue For
                        Anzahl += 1
                    Next
                ElseIf Not Gestellsystem.Querrichtung AndAlso Not istAngeschraubt Then
                    ' The non-Querrichtung, unscrewed case counts modules the same way as the
                    ' Querrichtung case.
                    For Each Modul As PVModul In PvModule
                        If Modul.istEndmodulFuerAnzahlModulHalter Then Continue For
                        Anzahl += 1
                    Next
                End If
                Return Anzahl
            End Get
        End Property

        ''' <summary>
        ''' Allgemein (Layer unabhängig) erkannte, fehlerhafte Module
        ''' </summary>        
        Public ReadOnly Property FehlerhafteModule() As List(Of PVModul)
            Get
                ' A new list is built on each read, in PvModule order, and is empty when no module
                ' has HasError set.
                Dim Fehlerhaft As New List(Of PVModul)
                For Each Modul As PVModul In PvModule
                    If Modul.HasError Then
                        Fehlerhaft.Add(Modul)
                    End If
                Next
                Return Fehlerhaft
            End Get
        End Property


#Region " Schiene - MontageSchiene"

        ''' <summary>
        ''' Rails are appended to Schienen and existing entries are kept. EndklemmAbstand_m and
        ''' p_toleranz_m are metres and are scaled by 1000 to match the millimetre positions of rows
        ''' and columns.
        ''' </summary>
        Public Sub setzeSchienenMontageSchiene(ByRef Schienen As List(Of Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)),
                                               ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)),
                                               ByVal EndklemmAbstand_m As Decimal, ByVal Schienenbreite_m As Decimal, ByVal skalierungsFaktor As Single,
                                               ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente, ByVal schienenrichtung_quer As Boolean,
                                               ByVal p_toleranz_m As Decimal, ByVal p_SchienenEinrueckungProzent As Double)
            Dim keys As List(Of Double)
            Dim Schienenposition As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
            Dim i As Integer
            Dim modulReihenStaerke_mm, rail1_y, rail2_y, schienenlaenge_mm As Double
            Dim modulreihe As ModulReihe

            Dim ueberstandX_mm As Double
            Dim rail1_x_links As Double
            Dim rail1_x_rechts As Double
            Dim schienenstrecke As Galnelio.Dachzeichnung.Strecke

            Dim modulspalte As ModulSpalte
            Dim modulspaltenStaerke_mm, schienenlaenge_quer_mm, rail1_q, rail2_q As Double

            Dim ueberstandY_mm As Double

            ' In this branch the rails run along the rows, two per module row, placed
            ' symmetrically inside the row's height.
            If schienenrichtung_quer Then
                '================================================ Schienen in Querrichtung================================================
                keys = New List(Of Double)
                keys.AddRange(ModulReihenVonOben.Keys)

                For i = 0 To (keys.Count - 1)
                    For Each modulreihe In ModulReihenVonOben(keys(i))
                        ' The length is the row length plus two end-clamp distances plus the
                        ' tolerance; a 5000 mm row with 0.02 m and 0.01 m gives 5000 + 50 = 5050
                        ' mm.
                        schienenlaenge_mm = (modulreihe.Laenge_mm + CDbl((EndklemmAbstand_m * 2 + p_toleranz_m) * 1000))
                        ' The key is the row's top edge; both rails are inset by
                        ' p_SchienenEinrueckungProzent of the row height. Key 1000, height 1700
                        ' and 25% give 1425 and 2275.
                        rail1_y = keys(i) + (modulreihe.Hoehe_mm * (p_SchienenEinrueckungProzent / 100))
                        rail2_y = keys(i) + modulreihe.Hoehe_mm - (modulreihe.Hoehe_mm * (p_SchienenEinrueckungProzent / 100))
                        ueberstandX_mm = 0
                        ' The segment is centred on the row's horizontal midpoint, and the zero
                        ' overhang adds no shift. A row from 0 to 5000 with length 5050 runs from
                        ' -25 to 5025.
                        rail1_x_links = ((modulreihe.X_Links_mm + modulreihe.X_Rechts_mm) / 2) - (schienenlaenge_mm / 2) - ueberstandX_mm
                        rail1_x_rechts = rail1_x_links + schienenlaenge_mm

                        ' Keys are exact Double values, so rows whose rail y matches exactly share
                        ' one rail line, while a tiny difference starts a separate line.
                        If Not Schienenposition.ContainsKey(rail1_y) Then
                            Schienenposition.Add(rail1_y, New List(Of Galnelio.Dachzeichnung.Strecke))
                        End If

                        schienenstrecke = New Galnelio.Dachzeichnung.Strecke(rail1_x_links, rail1_x_rechts)
                        Schienenposition(rail1_y).Add(schienenstrecke)

                        If Not Schienenposition.ContainsKey(rail2_y) Then
                            Schienenposition.Add(rail2_y, New List(Of Galnelio.Dachzeichnung.Strecke))
                        End If
                        schienenstrecke = New Galnelio.Dachzeichnung.Strecke(rail1_x_links, rail1_x_rechts)
                        Schienenposition(rail2_y).Add(schienenstrecke)
                    Next
                Next
                '!!!!!!!!!!!!!!!!!! Elementreihen zusammenfügen
                For Each STRECKE As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In Schienenposition
                    ' Each rail line's collected segments go to SchieneNachDehungsfugeBauen
                    ' together with the frame's Dehnungsfuge, tagged as Montageschiene.
                    Schienen.AddRange(SchieneNachDehungsfugeBauen(STRECKE.Key, STRECKE.Value, Gestellsystem.Dehnungsfuge, Schienenbreite_m, skalierungsFaktor, RoofElemente, schienenrichtung_quer, Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene))
                Next
            Else
                '================================================ Schiene in Hochrichtung================================================
                keys = New List(Of Double)
                keys.AddRange(ModulSpaltenVonLinks.Keys)

                For i = 0 To (keys.Count - 1)
                    For Each modulspalte In ModulSpaltenVonLinks(keys(i))
                        ' No tolerance is added in this branch, and the inset is a fixed 20% of
                        ' ElementBreite_mm rather than p_SchienenEinrueckungProzent.
                        schienenlaenge_mm = (modulspalte.Laenge_mm + CDbl((EndklemmAbstand_m * 2) * 1000))
                        ' The key is the column's left edge. Key 0 and width 1000 place the two
                        ' rails at 200 and 800.
                        rail1_q = keys(i) + (modulspalte.ElementBreite_mm * 0.2)
                        rail2_q = keys(i) + modulspalte.ElementBreite_mm - (modulspalte.ElementBreite_mm * 0.2)
                        ueberstandY_mm = 0
                        ' The segment is centred between Y_Oben_mm and Y_Unten_mm, and the zero
                        ' overhang adds no shift.
                        rail1_y = ((modulspalte.Y_Oben_mm + modulspalte.Y_Unten_mm) / 2) - (schienenlaenge_mm / 2) - ueberstandY_mm
                        rail2_y = rail1_y + schienenlaenge_mm

                        If Not Schienenposition.ContainsKey(rail1_q) Then
                            Schienenposition.Add(rail1_q, New List(Of Galnelio.Dachzeichnung.Strecke))
                        End If

                        ' Here the segment holds a y range, while the dictionary key is the x
                        ' position of the rail.
                        schienenstrecke = New Galnelio.Dachzeichnung.Strecke(rail1_y, rail2_y)
                        Schienenposition(rail1_q).Add(schienenstrecke)

                        If Not Schienenposition.ContainsKey(rail2_q) Then
                            Schienenposition.Add(rail2_q, New List(Of Galnelio.Dachzeichnung.Strecke))
                        End If

                        schienenstrecke = New Galnelio.Dachzeichnung.Strecke(rail1_y, rail2_y)
                        Schienenposition(rail2_q).Add(schienenstrecke)
                    Next
                Next
                '!!!!!!!!!!!!!!!!!! Elementreihen zusammenfügen
                For Each STRECKE As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In Schienenposition
                    ' Same builder as the row branch, with schienenrichtung_quer false so the
                    ' segments are treated as running up the roof.
                    Schienen.AddRange(SchieneNachDehungsfugeBauen(STRECKE.Key, STRECKE.Value, Gestellsystem.Dehnungsfuge, Schienenbreite_m, skalierungsFaktor, RoofElemente, schienenrichtung_quer, Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene))
                Next
            End If
        End Sub

#End Region


    End Class
End Namespace
