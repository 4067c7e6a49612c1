' Fills the utilization columns of three list views from one fastening distance in metres.
' AuslastungOhneStatikModulfeldBerechnen gathers snow and wind load, module size, roof pitch,
' layer count and roof construction. It rates each hook-tagged row by module-field utilization,
' then calls BerechneAuslastungSchienen with the same distance. That method rates each
' profile-tagged row of the rail and hook lists against the maximum fastening distance of its
' rail. Each result lands in the row's first sub-item, as a percentage or, above 100, a translated
' rejection text.
Imports Galnelio.Statik.Schienen.AuflastKlemmenAbstand

Namespace Galnelio
Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl

    Friend WithEvents pbBfmSchnellwahl As Galnelio.Controls.PictureBox
    Friend WithEvents comboHakenVarianteSchnellwahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents pbSchieneSchnellwahl As Galnelio.Controls.PictureBox
    ''' <summary>
    ''' The hook selected here decides, through IstHakenQuer, whether module length or module width
    ''' serves as the span in both loops of BerechneAuslastungSchienen.
    ''' </summary>
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    ''' <summary>
    ''' Its checked state becomes the nurStangenware flag passed to each hook's getSchiene, so
    ''' toggling it can leave a hook without any usable rail.
    ''' </summary>
    Friend WithEvents cbNurStangenWare As Galnelio.Controls.CheckBoxLanguage

    ''' <summary>
    ''' Rates every rail profile twice, once in the rail list and once in the hook list, by passing
    ''' the given distance and each rail's maximum fastening distance to AuslastungInProzent.
    ''' </summary>
    Private Sub BerechneAuslastungSchienen(abstandBFM_m As Decimal)
        Dim aktuellesProjekt As Projekt = CType(Me.FormGestellsystem, FrmGestellsystem).Projekt
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(Me.FormGestellsystem.Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)

        ' Schneelast am Boden und Windlast ermitteln
        Dim sbWind As Tuple(Of Decimal, Decimal) = Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(aktuellesProjekt, dach)
        ' Item1 carries the ground snow load and Item2 the wind load, both in kN per m² as the
        ' converter's name states.
        Dim windlast As Decimal = sbWind.Item2
        Dim schneelast As Decimal = sbWind.Item1

        ' Modul
        Dim modul As Galnelio.Artikel.PVModul = CType(Me.FormGestellsystem, FrmGestellsystem).PVModul

        ' Dachneigung
        Dim neigung As Decimal = CDec(dach.Dachneigung)

        ' Anzahl der Lagen
        Dim anzahl_lagen As Integer = 1
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
            anzahl_lagen = 2
        End If

        ' Auslastung der Schienen
        For Each lvi As ListViewItem In Me.lvAuslastungSchienen.Items
            ' Only rows tagged with a TraegerProfilArt are rated; any other row keeps whatever it
            ' showed before.
            If TypeOf lvi.Tag Is Calnovia.Typ.TraegerProfilArt Then
                Dim profilTyp As Calnovia.Typ.TraegerProfilArt = CType(lvi.Tag, Calnovia.Typ.TraegerProfilArt)
                Dim auslastung As Double = 0
                Dim abstand As Double = CDbl(abstandBFM_m)
                ' The profile kind is mapped to a rail type so that getSchiene can supply the rail
                ' whose limits feed getMaxBefestigungsabstand_m.
                Dim schienenart As Calnovia.Typ.Schienentyp = CType(ToSchienentyp(profilTyp), Calnovia.Typ.Schienentyp)

                ' With a crosswise hook the rail list uses the module length as span, converted
                ' from mm to m. A 1700 x 1000 mm module gives 1.7 here but 1.0 in the hook loop
                ' below, which swaps the two sides.
                If Me.IstHakenQuer(CType(Me.comboDachhaken.SelectedItem, Calnovia.Artikel.Haken)) Then
                    Dim maxAbstand As Decimal = getMaxBefestigungsabstand_m(getSchiene(schienenart), neigung, modul.Laenge_mm / 1000, windlast, schneelast)
                    auslastung = AuslastungInProzent(abstand, CDbl(maxAbstand))
                Else
                    Dim maxAbstand As Decimal = getMaxBefestigungsabstand_m(getSchiene(schienenart), neigung, modul.Breite_mm / 1000, windlast, schneelast)
                    auslastung = AuslastungInProzent(abstand, CDbl(maxAbstand))
                End If

                ' Stays empty when utilization is zero or below, so an existing value column is
                ' then overwritten with blank text, while a row without that column gets none.
                Dim lvsi As New ListViewItem.ListViewSubItem

                ' Wert in der ListView eintragen
                If auslastung > 0 Then
                    If auslastung > 100 Then
                        lvsi.Text = Uebersetze("nicht zulässig")
                    Else
                        lvsi.Text = auslastung.ToString() & " %"
                    End If

                    ' A count of 1 means the row has only its main text, so the value becomes
                    ' sub-item 1; otherwise sub-item 1 is replaced, and repeated recalculation
                    ' never adds extra columns.
                    If lvi.SubItems.Count = 1 Then
                        lvi.SubItems.Add(lvsi)
                    Else
                        lvi.SubItems(1) = lvsi
                    End If
                ElseIf lvi.SubItems.Count > 1 Then
                    lvi.SubItems(1) = lvsi
                End If
            End If
        Next

        For Each lvi As ListViewItem In Me.lviAuslastungHaken.Items
            If TypeOf lvi.Tag Is Calnovia.Typ.TraegerProfilArt Then
                Dim profilTyp As Calnovia.Typ.TraegerProfilArt = CType(lvi.Tag, Calnovia.Typ.TraegerProfilArt)
                Dim auslastung As Double = 0
                Dim abstand As Double = CDbl(abstandBFM_m)
                Dim schienenart As Calnovia.Typ.Schienentyp = CType(ToSchienentyp(profilTyp), Calnovia.Typ.Schienentyp)

                If Me.IstHakenQuer(CType(Me.comboDachhaken.SelectedItem, Calnovia.Artikel.Haken)) Then
                    ' The spans are swapped relative to the rail loop: a crosswise hook uses the
                    ' module width here and a non-crosswise hook the module length.
                    Dim maxAbstand As Decimal = getMaxBefestigungsabstand_m(getSchiene(schienenart), neigung, modul.Breite_mm / 1000, windlast, schneelast)
                    auslastung = AuslastungInProzent(abstand, CDbl(maxAbstand))
                Else
                    Dim maxAbstand As Decimal = getMaxBefestigungsabstand_m(getSchiene(schienenart), neigung, modul.Laenge_mm / 1000, windlast, schneelast)
                    auslastung = AuslastungInProzent(abstand, CDbl(maxAbstand))
                End If

                Dim lvsi As New ListViewItem.ListViewSubItem

                ' Wert in der ListView eintragen
                If auslastung > 0 Then
                    If auslastung > 100 Then
                        lvsi.Text = Uebersetze("nicht zulässig")
                    Else
                        lvsi.Text = auslastung.ToString() & " %"
                    End If

                    If lvi.SubItems.Count = 1 Then
                        lvi.SubItems.Add(lvsi)
                    Else
                        lvi.SubItems(1) = lvsi
                    End If
                ElseIf lvi.SubItems.Count > 1 Then
                    lvi.SubItems(1) = lvsi
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rates each hook in the module-field list, marks hooks without a rail as not permitted, and
    ''' finally refreshes the rail and hook lists through BerechneAuslastungSchienen.
    ''' </summary>
    Private Sub AuslastungOhneStatikModulfeldBerechnen(abstandBFM_m As Decimal)
        Dim aktuellesProjekt As Projekt = CType(Me.FormGestellsystem, FrmGestellsystem).Projekt
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(Me.FormGestellsystem.Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)

        ' Schneelast am Boden und Windlast ermitteln
        Dim sbWind As Tuple(Of Decimal, Decimal) = Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(aktuellesProjekt, dach)
        Dim windlast As Decimal = sbWind.Item2
        Dim schneelast As Decimal = sbWind.Item1

        ' Modul
        Dim modul As Galnelio.Artikel.PVModul = CType(Me.FormGestellsystem, FrmGestellsystem).PVModul

        ' Dachneigung
        Dim neigung As Decimal = CDec(dach.Dachneigung)

        Dim nurStangenware As Boolean = Me.cbNurStangenWare.Checked

        ' Anzahl der Lagen
        Dim anzahl_lagen As Integer = 1
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
            anzahl_lagen = 2
        End If

        ' Trace: one layer on a Pfettendach gives False, two layers on a Sparrendach give False,
        ' and every other combination keeps True. The flag goes into getAuslastungModulfeld.
        Dim mitAufliegen As Boolean = True
        If anzahl_lagen = 1 Then
            If dach.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                mitAufliegen = False
            End If
        ElseIf dach.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            mitAufliegen = False
        End If

        For Each lvi As ListViewItem In Me.lvAuslastungOhneStatikModulfeld.Items
            If TypeOf lvi.Tag Is Calnovia.Artikel.Haken Then
                Dim haken As Calnovia.Artikel.Haken = CType(lvi.Tag, Calnovia.Artikel.Haken)

                ' A hook with no rail for the current stock-length choice is rejected straight
                ' away, and no load figure is computed for it.
                If haken.getSchiene(nurStangenware) Is Nothing Then
                    Dim lvsiKeineSchiene As New ListViewItem.ListViewSubItem
                    lvsiKeineSchiene.Text = Uebersetze("nicht zulässig")

                    If lvi.SubItems.Count = 1 Then
                        lvi.SubItems.Add(lvsiKeineSchiene)
                    Else
                        lvi.SubItems(1) = lvsiKeineSchiene
                    End If
                Else
                    Dim maxAbstand As Decimal = getMaxBefestigungsabstand_m(haken.getSchiene(nurStangenware), neigung, modul.Laenge_mm / 1000, windlast, schneelast)
                    ' The same distance fills both distance arguments, and the module sides are
                    ' passed in metres together with the layer count, the support flag and the
                    ' roof construction.
                    Dim auslastung As Double = getAuslastungModulfeld(maxAbstand, abstandBFM_m, abstandBFM_m, modul.Laenge_mm / 1000, modul.Breite_mm / 1000, 0.02D, anzahl_lagen, mitAufliegen, False, dach.Dachkonstruktion)
                    Dim lvsi As New ListViewItem.ListViewSubItem

                    ' Wert in der ListView eintragen
                    If abstandBFM_m >= 0D Then
                        ' A percentage appears only for a single layer and a non-negative
                        ' distance; two layers or a negative distance show the translation of an
                        ' empty text.
                        If anzahl_lagen = 1 Then
                            If auslastung > 100 Then
                                lvsi.Text = Uebersetze("nicht zulässig")
                            Else
                                lvsi.Text = auslastung.ToString() & " %"
                            End If
                        Else
                            lvsi.Text = Uebersetze("")
                        End If
                    Else
                        lvsi.Text = Uebersetze("")
                    End If

                    ' Same add-or-replace rule as in the rail lists, so sub-item 1 always holds
                    ' the latest result.
                    If lvi.SubItems.Count = 1 Then
                        lvi.SubItems.Add(lvsi)
                    Else
                        lvi.SubItems(1) = lvsi
                    End If
                End If
            End If
        Next

        ' Runs last with the same distance, so a single call updates the module-field, rail and
        ' hook lists together.
        Me.BerechneAuslastungSchienen(abstandBFM_m)
    End Sub

    ''' <summary>
    ''' A change of the support checkbox re-runs the utilization calculation through
    ''' v_auslastung_berechnen with True.
    ''' </summary>
    Private Sub cbMitAufliegen_CheckedChanged(sender As System.Object, e As System.EventArgs)
        Me.v_auslastung_berechnen(True)
    End Sub

    Private Sub comboGewuenschteSchienenLaenge_VisibleChanged(sender As System.Object, e As System.EventArgs)

    End Sub

End Class
End Namespace
