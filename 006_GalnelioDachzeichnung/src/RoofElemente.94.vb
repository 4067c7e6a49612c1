' Part of a Panel-based roof drawing control that maintains its cable list, reads a layout
' direction back from the shapes of cables, and finds neighbouring module fields. Cable deletion
' and counting work on the shared listeKabel, and deletion also clears matching cable IDs in
' listeAnschlussDosenPVModul. The direction functions read the first entry of ListePVModule, so at
' least one module must exist. Cable generation for a string briefly switches m_DachModus and
' switches it back afterwards. Changes are reported through events that are raised before the
' change or with a copy of the roof data.
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "EventHandler"

#End Region


#Region "Eigenschaften"

    ''' <summary>
    ''' Removes every cable whose KabelID equals that of p_kabel, not only the passed instance, and
    ''' detaches it from all connection boxes.
    ''' </summary>
    Public Sub selectiertesKabelLoeschen(p_kabel As Controls.Kabel, p_wurdeDieKabelManuellGeloescht As Boolean)
        'das übergebe kabel soll aus der listeKabel entfernt werden 
        Dim zuLoeschendeKabel As List(Of Controls.Kabel)

        ' The event is raised before anything changes, so handlers see both lists still holding
        ' the cable; automatic deletions skip it.
        If p_wurdeDieKabelManuellGeloescht Then
            RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, p_kabel)
        End If

        ' Matches are collected first because removing items from listeKabel inside its own For
        ' Each loop would throw an InvalidOperationException.
        zuLoeschendeKabel = New List(Of Controls.Kabel)

        For Each aktKabel As Controls.Kabel In Me.listeKabel
            If aktKabel.KabelID = p_kabel.KabelID Then
                zuLoeschendeKabel.Add(aktKabel)
            End If
        Next

        For Each loeschKabel As Controls.Kabel In zuLoeschendeKabel
            For Each dose As Controls.AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                If dose.KabelIDEingang = loeschKabel.KabelID Then
                    ' -1 marks a box input or output with no cable attached.
                    dose.KabelIDEingang = -1
                End If
                If dose.KabelIDAusgang = loeschKabel.KabelID Then
                    dose.KabelIDAusgang = -1
                End If
            Next
            Me.listeKabel.Remove(loeschKabel)
        Next

        ' Forces a repaint so the removed cable disappears from the panel.
        Me.Invalidate()

    End Sub

#End Region

#Region "PUBLIC FUNCTIONS"

    ''' <summary>
    ''' Cables with any other AnlegeArtDesKabels are counted by neither this function nor the
    ''' automatic counter below.
    ''' </summary>
    Public Function getAnzahlBenutzerDefinierteKabel() As Integer
        Dim anzahl As Integer = 0
        For Each aktKabel As Controls.Kabel In listeKabel
            If aktKabel.AnlegeArtDesKabels = enumAnlegeArtDesKabels.Benutzerdefiniert Then
                anzahl += 1
            End If
        Next
        Return anzahl
    End Function

    Public Function getAnzahlAutomatischErzeugteKabel() As Integer
        Dim anzahl As Integer = 0
        For Each aktKabel As Controls.Kabel In listeKabel
            If aktKabel.AnlegeArtDesKabels = enumAnlegeArtDesKabels.Automatisch Then
                anzahl += 1
            End If
        Next
        Return anzahl
    End Function

    ''' <summary>
    ''' The result equals getSelectedKabel().Count, but no list is built.
    ''' </summary>
    Public Function getAnzahlSelectierterKabel() As Integer
        Dim anzahl As Integer = 0
        For Each aktKabel As Controls.Kabel In listeKabel
            If aktKabel.Selected Then
                anzahl += 1
            End If
        Next
        Return anzahl
    End Function

    ''' <summary>
    ''' Guesses the current layout direction by a majority vote over the shapes of the given cables.
    ''' The set of shapes that vote depends on module orientation and on
    ''' auslegungsRichtungStrangverschaltung. Each branch assigns a value, so UNBEKANNT is never
    ''' returned. A tie, including an empty list, falls to the second option of that branch.
    ''' </summary>
    Public Function getaktuelleAuslegungsRichtungDerSelektiertenKabel(p_listeKabel As List(Of Controls.Kabel)) As Galnelio.Typ.Richtung
        Dim richtung As Galnelio.Typ.Richtung = Galnelio.Typ.Richtung.UNBEKANNT

        ' ListePVModule(0) must exist, so calling this with no modules fails.
        If istModulHochkant(ListePVModule(0)) Then
            If Galnelio.Typ.Base.Equals(auslegungsRichtungStrangverschaltung, Galnelio.Typ.Richtung.UNTEN) Then
                Dim anzahlObenNachUnten As Integer = 0
                Dim anzahlUntenNachOben As Integer = 0
                For Each aktKabel As Controls.Kabel In p_listeKabel
                    If aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenLinks OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenRechts Then
                        anzahlObenNachUnten += 1
                    End If
                    If aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenLinks OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenRechts Then
                        anzahlUntenNachOben += 1
                    End If
                Next
                ' Example: 3 bottom-to-top arcs against 2 top-to-bottom arcs gives OBEN, while 2
                ' against 2 gives UNTEN.
                If anzahlUntenNachOben > anzahlObenNachUnten Then
                    richtung = Galnelio.Typ.Richtung.OBEN
                Else
                    richtung = Galnelio.Typ.Richtung.UNTEN
                End If
            Else
                ' Upright modules with any other strand direction: straight lines are compared
                ' with plain upward or downward arcs.
                Dim anzahlBogen As Integer = 0
                Dim anzahlLinie As Integer = 0
                For Each aktKabel As Controls.Kabel In p_listeKabel
                    If aktKabel.FormDesKabels = enumFormDesKabels.Linie Then
                        anzahlLinie += 1
                    End If
                    If aktKabel.FormDesKabels = enumFormDesKabels.BogenNachOben OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenNachUnten Then
                        anzahlBogen += 1
                    End If
                Next
                If anzahlBogen > anzahlLinie Then
                    richtung = Galnelio.Typ.Richtung.RECHTS
                Else
                    richtung = Galnelio.Typ.Richtung.LINKS
                End If
            End If
        ElseIf Galnelio.Typ.Base.Equals(auslegungsRichtungStrangverschaltung, Galnelio.Typ.Richtung.UNTEN) Then
            Dim anzahlUntenNachOben As Integer = 0
            Dim anzahlLinie As Integer = 0
            For Each aktKabel As Controls.Kabel In p_listeKabel
                If aktKabel.FormDesKabels = enumFormDesKabels.Linie Then
                    anzahlLinie += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenLinks OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenRechts Then
                    anzahlUntenNachOben += 1
                End If
            Next
            ' Landscape modules with direction UNTEN: bottom-to-top arcs compete with straight
            ' lines, and a tie gives OBEN.
            If anzahlUntenNachOben > anzahlLinie Then
                richtung = Galnelio.Typ.Richtung.UNTEN
            Else
                richtung = Galnelio.Typ.Richtung.OBEN
            End If
        Else
            ' Remaining case: only the left and right variants of the top-to-bottom arc are
            ' counted, and a tie gives LINKS.
            Dim anzahlLinks As Integer = 0
            Dim anzahlRechts As Integer = 0
            For Each aktKabel As Controls.Kabel In p_listeKabel
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenLinks Then
                    anzahlLinks += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenRechts Then
                    anzahlRechts += 1
                End If
            Next
            If anzahlRechts > anzahlLinks Then
                richtung = Galnelio.Typ.Richtung.RECHTS
            Else
                richtung = Galnelio.Typ.Richtung.LINKS
            End If
        End If

        Return richtung
    End Function

    ''' <summary>
    ''' Same kind of vote as the function above but ignores auslegungsRichtungStrangverschaltung and
    ''' votes in two stages. First it picks which family of shapes is larger, then it picks the
    ''' direction inside that family. An empty list yields UNTEN for upright modules and LINKS
    ''' otherwise.
    ''' </summary>
    Public Function getaktuelleAuslegungsRichtungVerkabeltenReihe(p_listeKabel As List(Of Controls.Kabel)) As Galnelio.Typ.Richtung
        Dim richtung As Galnelio.Typ.Richtung = Galnelio.Typ.Richtung.UNBEKANNT

        If istModulHochkant(ListePVModule(0)) Then
            Dim anzahlBogen As Integer = 0
            Dim anzahlLinie As Integer = 0
            Dim anzahlObenNachUnten As Integer = 0
            Dim anzahlUntenNachOben As Integer = 0
            For Each aktKabel As Controls.Kabel In p_listeKabel
                If aktKabel.FormDesKabels = enumFormDesKabels.Linie Then
                    anzahlLinie += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenNachOben OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenNachUnten Then
                    anzahlBogen += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenLinks OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenRechts Then
                    anzahlObenNachUnten += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenLinks OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenRechts Then
                    anzahlUntenNachOben += 1
                End If
            Next
            ' Example: 2 lines plus 1 arc (3) beat 1 top-to-bottom arc (1), and then 1 arc against
            ' 2 lines gives LINKS. Any tie between the families goes to the diagonal arcs.
            If anzahlBogen + anzahlLinie > anzahlObenNachUnten + anzahlUntenNachOben Then
                If anzahlBogen > anzahlLinie Then
                    richtung = Galnelio.Typ.Richtung.RECHTS
                Else
                    richtung = Galnelio.Typ.Richtung.LINKS
                End If
            ElseIf anzahlUntenNachOben > anzahlObenNachUnten Then
                richtung = Galnelio.Typ.Richtung.OBEN
            Else
                richtung = Galnelio.Typ.Richtung.UNTEN
            End If
        Else
            Dim anzahlLinks As Integer = 0
            Dim anzahlRechts As Integer = 0
            Dim anzahlUntenNachOben As Integer = 0
            Dim anzahlLinie As Integer = 0
            For Each aktKabel As Controls.Kabel In p_listeKabel
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenLinks Then
                    anzahlLinks += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenObenNachUntenRechts Then
                    anzahlRechts += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.Linie Then
                    anzahlLinie += 1
                End If
                If aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenLinks OrElse aktKabel.FormDesKabels = enumFormDesKabels.BogenUntenNachObenRechts Then
                    anzahlUntenNachOben += 1
                End If
            Next
            ' Example: 1 line against 2 right plus 1 left arc (3) goes to the arc family, and 2
            ' right against 1 left gives RECHTS.
            If anzahlUntenNachOben + anzahlLinie > anzahlRechts + anzahlLinks Then
                If anzahlUntenNachOben > anzahlLinie Then
                    richtung = Galnelio.Typ.Richtung.UNTEN
                Else
                    richtung = Galnelio.Typ.Richtung.OBEN
                End If
            ElseIf anzahlRechts > anzahlLinks Then
                richtung = Galnelio.Typ.Richtung.RECHTS
            Else
                richtung = Galnelio.Typ.Richtung.LINKS
            End If
        End If

        Return richtung
    End Function

    ''' <summary>
    ''' Returns a new list, empty when listeKabel is Nothing, so callers can add to or remove from
    ''' it without touching listeKabel. The cable objects themselves are shared.
    ''' </summary>
    Public Function getSelectedKabel() As List(Of Controls.Kabel)
        Dim ergebnis As New List(Of Controls.Kabel)
        If listeKabel Is Nothing Then
            Return ergebnis
        End If
        For Each aktKabel As Controls.Kabel In listeKabel
            If aktKabel.Selected Then
                ergebnis.Add(aktKabel)
            End If
        Next
        Return ergebnis
    End Function

    ''' <summary>
    ''' The cabling layer is prepared and the cables are generated for the given inverter and string
    ''' number while the mode is StrangverschaltungVekabelungsEbene.
    ''' </summary>
    Public Sub KabelInDerStrangVerschaltungErzeugen(p_wrNr As Integer, p_strangNr As Integer)
        Dim modusGewechselt As Boolean = False

        ' The mode is switched only from Strangverschaltung, and modusGewechselt ensures only that
        ' switch is undone. Any other current mode is left as it was.
        If m_DachModus = enumDachModus.Strangverschaltung Then
            m_DachModus = enumDachModus.StrangverschaltungVekabelungsEbene
            modusGewechselt = True
        End If

        Me.VerkabelungsEbeneVorbereiten()
        Me.KabelFuerStrangErzeugen(p_wrNr, p_strangNr)

        If modusGewechselt Then
            m_DachModus = enumDachModus.Strangverschaltung
        End If
    End Sub

    ''' <summary>
    ''' This and the next three methods pass a fixed direction and the number of modules to
    ''' AddModul.
    ''' </summary>
    Public Sub AddModulLinks(p_anZahlAnzubauenderModule As Integer)
        Me.AddModul(Galnelio.Typ.Richtung.LINKS, p_anZahlAnzubauenderModule)
    End Sub

    Public Sub AddModulOben(p_anZahlAnzubauenderModule As Integer)
        Me.AddModul(Galnelio.Typ.Richtung.OBEN, p_anZahlAnzubauenderModule)
    End Sub

    Public Sub AddModulRechts(p_anZahlAnzubauenderModule As Integer)
        Me.AddModul(Galnelio.Typ.Richtung.RECHTS, p_anZahlAnzubauenderModule)
    End Sub

    Public Sub AddModulUnten(p_anZahlAnzubauenderModule As Integer)
        Me.AddModul(Galnelio.Typ.Richtung.UNTEN, p_anZahlAnzubauenderModule)
    End Sub

    ''' <summary>
    ''' Fills a fresh Dachzeichnung through toDatenDachzeichnung and reports it with the step
    ''' DACHPARAMETER_ANEDERN.
    ''' </summary>
    Public Sub SpeichereDachDaten()
        Dim dachDaten As Data.Dachzeichnung = New Data.Dachzeichnung()
        dachDaten = CType(Me.toDatenDachzeichnung(dachDaten, True, False), Data.Dachzeichnung)
        ' When the conversion yields Nothing, no event is raised.
        If dachDaten IsNot Nothing Then
            ' Handlers receive the result of Kopie() rather than dachDaten itself.
            RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.DACHPARAMETER_ANEDERN, dachDaten.Kopie())
        End If
    End Sub

    <Obsolete("muss noch überarbeitet werden")>
    Public Function IsRegionModulfeldInRegionBelastungszoneFlachdach(p_modulfeldID As Integer) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reduces the roof orientation, measured from 180, into the range above -90 up to 0 in steps
    ''' of 90.
    ''' </summary>
    Public Function getAlphaAusrichtung_Grad() As Integer
        Dim alpha As Integer = parentRoof.Ausrichtung_Grad - 180

        ' Examples: orientation 270 gives 90 and then 0; 200 gives 20 and then -70; 180 gives 0
        ' unchanged; 45 gives -135 and then -45.
        If alpha > 0 Then
            While alpha > 0
                alpha -= 90
            End While
        Else
            While alpha <= -90
                alpha += 90
            End While
        End If

        Return alpha
    End Function

    ''' <summary>
    ''' Returns the indices of the module fields nearest to field feldid in the Top/Bottom
    ''' direction. A candidate must have a Top_mm below feldid's Bottom_mm and a different Top_mm,
    ''' and it must overlap feldid horizontally. feldid must be a valid index into
    ''' m_ListeModulFelder. When no field qualifies, the list is empty.
    ''' </summary>
    Public Function getModulfeldFeldIDOberhalbAnliegend(feldid As Integer) As List(Of Integer)
        Dim naechstesFeld As Integer = -1
        Dim ergebnis As List(Of Integer)
        Dim i, k As Integer

        ' First pass: finds the smallest distance between feldid's Bottom_mm and a candidate's
        ' Top_mm. On a tie the later index wins because of the <= comparison.
        For i = 0 To m_ListeModulFelder.Count - 1
            If i <> feldid AndAlso m_ListeModulFelder(feldid).Bottom_mm > m_ListeModulFelder(i).Top_mm AndAlso m_ListeModulFelder(feldid).Top_mm <> m_ListeModulFelder(i).Top_mm Then
                ' Horizontal overlap means feldid's left edge lies inside the candidate, its right
                ' edge lies inside it, or feldid spans the candidate completely.
                If (m_ListeModulFelder(feldid).Left_mm >= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(i).Right_mm) OrElse
                   (m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm <= m_ListeModulFelder(i).Right_mm) OrElse
                   (m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(i).Right_mm) Then
                    If naechstesFeld <> -1 Then
                        If Math.Abs(m_ListeModulFelder(feldid).Bottom_mm - m_ListeModulFelder(i).Top_mm) <= Math.Abs(m_ListeModulFelder(feldid).Bottom_mm - m_ListeModulFelder(naechstesFeld).Top_mm) Then
                            naechstesFeld = i
                        End If
                    Else
                        naechstesFeld = i
                    End If
                End If
            End If
        Next

        ergebnis = New List(Of Integer)

        ' Second pass applies the same filter and collects every candidate at exactly the nearest
        ' distance, so several fields that share one edge line are all returned.
        For k = 0 To m_ListeModulFelder.Count - 1
            If k <> feldid AndAlso m_ListeModulFelder(feldid).Bottom_mm > m_ListeModulFelder(k).Top_mm AndAlso m_ListeModulFelder(feldid).Top_mm <> m_ListeModulFelder(k).Top_mm Then
                If (m_ListeModulFelder(feldid).Left_mm >= m_ListeModulFelder(k).Left_mm AndAlso m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(k).Right_mm) OrElse
                   (m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(k).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm <= m_ListeModulFelder(k).Right_mm) OrElse
                   (m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(k).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(k).Right_mm) Then
                    If naechstesFeld <> -1 Then
                        ' Example: feldid Bottom_mm 2000 with candidates at Top_mm 1000, 1500 and
                        ' 1500 gives a nearest distance of 500, so both fields at 1500 are
                        ' returned.
                        If Math.Abs(m_ListeModulFelder(feldid).Bottom_mm - m_ListeModulFelder(k).Top_mm) = Math.Abs(m_ListeModulFelder(feldid).Bottom_mm - m_ListeModulFelder(naechstesFeld).Top_mm) Then
                            If feldid = k Then
                                ergebnis.Add(-1)
                            Else
                                ergebnis.Add(k)
                            End If
                        End If
                    ElseIf feldid = k Then
                        ergebnis.Add(-1)
                    Else
                        ergebnis.Add(k)
                    End If
                End If
            End If
        Next

        Return ergebnis
    End Function

#End Region

End Class
