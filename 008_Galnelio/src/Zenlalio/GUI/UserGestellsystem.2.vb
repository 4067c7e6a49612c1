' Loads a stored mounting frame into this control's fields. GestellsystemAufGUISchreiben first
' picks the flat-roof or pitched-roof panel from the parent form's roof type. It then fills each
' selection list through the private helpers and selects the entry that equals the stored frame's
' value, or else the first entry. The order of steps matters because later lists depend on earlier
' choices: the frame type feeds the hook list, and the stored module rail decides which clamp and
' end-clamp systems are offered. Roof, building and site come from the shared
' DatenDachzeichnung.Instanz, and the parent form must be a FrmGestellsystem, since its roof type,
' PV module and tilt control are read and written throughout.
Option Explicit On

Imports System

Imports Galnelio.Typ

Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem.GestellsystemManager

Namespace Zenlalio.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region " Daten aus Gestellsystem auf GUI schreiben "

    ''' <summary>
    ''' Writes the frame into the controls. The caller's sun angle only reaches the new default
    ''' frame, so a passed Zenlalio frame keeps its own SonnenEinfallwinkel_grad, which then decides
    ''' the tilt at the end.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim gestellsystem As PVscout.BaseGestellsystem.Zenlalio
        Dim istFlachdach As Boolean
        Dim Datensatz As String
        Dim gewaehlteSchiene As Zenlalio.Typ.Schienentyp

        ' The drawing singleton supplies roof covering, construction, roof, building and site for
        ' the lists below; the same instance is read again for its frame tilt at the end.
        datenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.Instanz

        ' A system that is not a Zenlalio system is treated like no system at all. Only then is
        ' the passed sun angle applied, to a fresh default system.
        gestellsystem = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Zenlalio)

        ' Kein Gestellsystem übergeben: mit Standardwerten arbeiten
        If gestellsystem Is Nothing Then
            gestellsystem = New PVscout.BaseGestellsystem.Zenlalio()
            gestellsystem.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        istFlachdach = False
        ' ParentForm must be a FrmGestellsystem, because CType throws for any other form type. Any
        ' roof type other than FLACHDACH counts as a pitched roof.
        If CType(Me.ParentForm, FrmGestellsystem).Dachart.Equals(Galnelio.Typ.Dachart.FLACHDACH) Then
            istFlachdach = True
        End If

        ' Bringing one panel to the front hides the other behind it; the label cleared here is set
        ' again by DachdatenAnzeigen right after.
        If istFlachdach Then
            Me.LabelDachart.Text = ""
            Me.pAufstaenderung.BringToFront()
        Else
            Me.LabelDachart.Text = ""
            Me.pSchraegdach.BringToFront()
        End If

        ' Only the roof's text reaches the label; building and site are passed along but not
        ' shown.
        Me.DachdatenAnzeigen(datenDachzeichnung.Dach, datenDachzeichnung.Gebaeude, datenDachzeichnung.Standort)

        ' Die Auswahllisten von Typ und Haken füllen initGestellsystem (.5) und initDachhaken (.4), die sonst nur
        ' die verborgene Laufzeithilfe (.9) ruft: zuerst die Typen, nach der Typwahl die Haken.
        Me.initGestellsystem(CType(Me.ParentForm, FrmGestellsystem).Dachart, datenDachzeichnung.Dacheindeckung, datenDachzeichnung.DachKonstruktion)

        ' Gestellsystem auswählen
        If gestellsystem.IstEinlagig Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_EINLAGIG
        ElseIf gestellsystem.IstZweilagig Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
        ElseIf gestellsystem.istTRfixS Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ
        ElseIf gestellsystem.istTRfixL Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG
        ElseIf gestellsystem.istAufstaenderungOstWestDuo Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_OSTWEST
        ElseIf gestellsystem.istAufstaenderungDuo10 Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED10
        ElseIf gestellsystem.istAufstaenderungDuo18 Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED18
        ElseIf gestellsystem.istAufstaenderungOstWestBox Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_OSTWEST
        ElseIf gestellsystem.istAufstaenderungBox Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_SUED
        Else
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If
        ' Ein Typ, den die Liste des Dachs nicht führt (die einlagige Vorgabe auf dem Flachdach), wählt wie oben den ersten.
        If Me.comboGestellsystemTyp.SelectedIndex = -1 AndAlso Me.comboGestellsystemTyp.Items.Count > 0 Then Me.comboGestellsystemTyp.SelectedIndex = 0

        ' 10 is below 100, so FortschrittAnzeigen switches to the wait cursor while the lists
        ' load.
        Me.FortschrittAnzeigen(10)

        ' Hooks, rails, clamps, spacing, elevation and terrain are only filled for Zenlalio
        ' frames. Any other frame goes straight to the tilt.
        If TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then

            ' Only the site's text is shown in the note label; the loads argument is Nothing here.
            Me.LastenAnzeigen(datenDachzeichnung.Gebaeude, datenDachzeichnung.Standort, Nothing)

            ' The hook list depends on the type just selected; if the selected item is not a
            ' Gestellsystemtyp, TryCast passes Nothing.
            Me.initDachhaken(datenDachzeichnung.Dacheindeckung, datenDachzeichnung.DachKonstruktion, TryCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp))

            ' Haken suchen
            If gestellsystem.Dachhaken IsNot Nothing AndAlso Me.comboDachhaken.Items.Count > 0 Then
                For k As Integer = 0 To Me.comboDachhaken.Items.Count - 1
                    If TypeOf Me.comboDachhaken.Items(k) Is Zenlalio.Artikel.Haken AndAlso gestellsystem.Dachhaken.Equals(CType(Me.comboDachhaken.Items(k), Zenlalio.Artikel.Haken)) Then
                        ' Haken in der ComboBox gefunden
                        Me.comboDachhaken.SelectedIndex = k
                        Exit For
                    End If
                Next
            End If

            ' When there is no stored hook or none matches, the first hook is taken, so a
            ' non-empty list always leaves a hook selected; the rail, cross-rail and clamp lists
            ' below follow the same pattern.
            If Me.comboDachhaken.SelectedIndex = -1 AndAlso Me.comboDachhaken.Items.Count > 0 Then
                Me.comboDachhaken.SelectedIndex = 0
            End If

            ' Every item of the rail and cross-rail lists is cast to Schienentyp before comparing,
            ' so initSchienen must fill them only with that type.
            Me.initSchienen()

            ' Schiene suchen
            If gestellsystem.Modultraeger IsNot Nothing AndAlso Me.comboTraegerProfilArt.Items.Count > 0 Then
                For k As Integer = 0 To Me.comboTraegerProfilArt.Items.Count - 1
                    If CType(Me.comboTraegerProfilArt.Items(k), Zenlalio.Typ.Schienentyp).Equals(gestellsystem.Modultraeger) Then
                        ' Schiene in der ComboBox gefunden
                        Me.comboTraegerProfilArt.SelectedIndex = k
                        Exit For
                    End If
                Next
            End If

            If Me.comboTraegerProfilArt.SelectedIndex = -1 AndAlso Me.comboTraegerProfilArt.Items.Count > 0 Then
                Me.comboTraegerProfilArt.SelectedIndex = 0
            End If

            ' Querschiene suchen
            If gestellsystem.Grundtraeger IsNot Nothing AndAlso Me.comboGrundProfilArt.Items.Count > 0 Then
                For k As Integer = 0 To Me.comboGrundProfilArt.Items.Count - 1
                    If CType(Me.comboGrundProfilArt.Items(k), Zenlalio.Typ.Schienentyp).Equals(gestellsystem.Grundtraeger) Then
                        ' Querschiene in der ComboBox gefunden
                        Me.comboGrundProfilArt.SelectedIndex = k
                        Exit For
                    End If
                Next
            End If

            If Me.comboGrundProfilArt.SelectedIndex = -1 AndAlso Me.comboGrundProfilArt.Items.Count > 0 Then
                Me.comboGrundProfilArt.SelectedIndex = 0
            End If

            ' Clamps are filtered by the stored module rail, not by the rail selected above; when
            ' the frame has no stored rail, the list gets whatever initKlemmen offers for Nothing.
            Me.initKlemmen(CType(Me.ParentForm, FrmGestellsystem).PVModul, gestellsystem.Modultraeger)

            ' Klemmsystem suchen
            If gestellsystem.Modulklemmen IsNot Nothing AndAlso Me.comboKlemmsystem.Items.Count > 0 Then
                For k As Integer = 0 To Me.comboKlemmsystem.Items.Count - 1
                    If CType(Me.comboKlemmsystem.Items(k), Zenlalio.Typ.Klemmsystem).Equals(gestellsystem.Modulklemmen) Then
                        ' Klemmsystem in der ComboBox gefunden
                        Me.comboKlemmsystem.SelectedIndex = k
                        Exit For
                    End If
                Next
            End If

            If Me.comboKlemmsystem.SelectedIndex = -1 AndAlso Me.comboKlemmsystem.Items.Count > 0 Then
                Me.comboKlemmsystem.SelectedIndex = 0
            End If

            ' With no stored rail, EndklemmenFuellen lists every clamp system; otherwise it lists
            ' only those for that rail.
            Me.EndklemmenFuellen(CType(Me.ParentForm, FrmGestellsystem).PVModul, gestellsystem.Modultraeger)

            ' The end-clamp list is searched for the same stored Modulklemmen value as the clamp
            ' list, and then falls back to its first entry.
            If gestellsystem.Modulklemmen IsNot Nothing AndAlso Me.ComboBoxEndklemme.Items.Count > 0 Then
                For k As Integer = 0 To Me.ComboBoxEndklemme.Items.Count - 1
                    If CType(Me.ComboBoxEndklemme.Items(k), Zenlalio.Typ.Klemmsystem).Equals(gestellsystem.Modulklemmen) Then
                        ' Klemmsystem in der ComboBox gefunden
                        Me.ComboBoxEndklemme.SelectedIndex = k
                        Exit For
                    End If
                Next
            End If

            If Me.ComboBoxEndklemme.SelectedIndex = -1 AndAlso Me.ComboBoxEndklemme.Items.Count > 0 Then
                Me.ComboBoxEndklemme.SelectedIndex = 0
            End If

            ' A stored rail is reselected directly. Without one, the rail already selected (a
            ' match or the first entry) is handed over, and SchieneUebernehmen ignores Nothing and
            ' any rail the list lacks.
            If gestellsystem.Modultraeger IsNot Nothing Then
                Me.SchieneUebernehmen(gestellsystem.Modultraeger)
            Else
                gewaehlteSchiene = Nothing
                If Me.comboTraegerProfilArt.SelectedIndex <> -1 Then
                    gewaehlteSchiene = CType(Me.comboTraegerProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
                End If
                Me.SchieneUebernehmen(gewaehlteSchiene)
            End If

            ' Abstand suchen
            If gestellsystem.Abstand > 0 AndAlso Me.ComboBoxAbstand.Items.Count > 0 Then
                For k As Integer = 0 To Me.ComboBoxAbstand.Items.Count - 1
                    If Me.ComboBoxAbstand.Items(k) = "" & (gestellsystem.Abstand / 1000).ToString("") Then
                        Me.ComboBoxAbstand.SelectedIndex = k
                        Exit For
                    End If
                Next
            End If

            ' The height box gets the two-decimal mask before any height text is written below.
            Me.TextBoxHoehe.Formatierung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2

            Me.AufstaenderungFuellen()

            ' Datensatz keeps this initial value unless one of the four raised-frame types
            ' matches; only then is the raising angle searched.
            Datensatz = ""

            ' Aufständerung je nach Gestell ermitteln
            If TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung Then
                Datensatz = Format(CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung).Aufstaenderung.ToString(), "")
                Me.TextBoxHoehe.Text = CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung).Hoehe.ToString()
            ElseIf TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung Then
                Datensatz = Format(CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Aufstaenderung.ToString(), "")
                Me.TextBoxHoehe.Text = CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Hoehe.ToString()
            ElseIf TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung Then
                Datensatz = Format(CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung).Aufstaenderung.ToString(), "")
                Me.TextBoxHoehe.Text = CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung).Hoehe.ToString()
            ElseIf TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then
                Datensatz = Format(CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung).Aufstaenderung.ToString(), "")
                Me.TextBoxHoehe.Text = CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung).Hoehe.ToString()
            End If

            If Datensatz <> "" Then

                ' Aufständerung suchen
                If Me.ComboBoxAufstaenderung.Items.Count > 0 Then
                    For k As Integer = 0 To Me.ComboBoxAufstaenderung.Items.Count - 1
                        ' Entries are compared as text with the formatted raising value; no match
                        ' falls back to the first entry below.
                        If Me.ComboBoxAufstaenderung.Items(k) = Datensatz Then
                            ' Aufständerung in der ComboBox gefunden
                            Me.ComboBoxAufstaenderung.SelectedIndex = k
                            Exit For
                        End If
                    Next
                End If

                If Me.ComboBoxAufstaenderung.SelectedIndex = -1 AndAlso Me.ComboBoxAufstaenderung.Items.Count > 0 Then
                    Me.ComboBoxAufstaenderung.SelectedIndex = 0
                End If

            End If

            ' AnordnungFuellen resets the choice to index 0, without rear wall. Index 1, with rear
            ' wall, is chosen only for a raised frame whose MitRueckwand is set, and only when
            ' both entries exist.
            Me.AnordnungFuellen()

            If TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung Then
                If CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung).MitRueckwand AndAlso Me.ComboBoxAnordnung.Items.Count > 1 Then
                    Me.ComboBoxAnordnung.SelectedIndex = 1
                End If
            ElseIf TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung Then
                If CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).MitRueckwand AndAlso Me.ComboBoxAnordnung.Items.Count > 1 Then
                    Me.ComboBoxAnordnung.SelectedIndex = 1
                End If
            ElseIf TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung Then
                If CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung).MitRueckwand AndAlso Me.ComboBoxAnordnung.Items.Count > 1 Then
                    Me.ComboBoxAnordnung.SelectedIndex = 1
                End If
            ElseIf TypeOf gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then
                If CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung).MitRueckwand AndAlso Me.ComboBoxAnordnung.Items.Count > 1 Then
                    Me.ComboBoxAnordnung.SelectedIndex = 1
                End If
            End If

            Me.GelaendekategorienFuellen()

            ' Geländekategorie auswählen
            If Me.ComboBoxGelaendekategorie.Items.Count > 0 AndAlso TypeOf Me.ComboBoxGelaendekategorie.Items(0) Is Galnelio.Standort.Typ.GelaendekategorieVerfeinerung AndAlso CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).Gelaendekategorie IsNot Nothing Then
                Me.ComboBoxGelaendekategorie.SelectedItem = CType(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).Gelaendekategorie
            ElseIf Me.ComboBoxGelaendekategorie.Items.Count > 0 Then
                Me.ComboBoxGelaendekategorie.SelectedIndex = 0
            End If

        End If

        ' Neigung übernehmen
        If gestellsystem.SonnenEinfallwinkel_grad < 1 Or gestellsystem.SonnenEinfallwinkel_grad > 90 Then
            Try
                ' Exit Sub ends the method once the drawing's tilt is written; a tilt of exactly 1
                ' or less falls through to the program-wide angle.
                If PVscout.Dachzeichnung.DatenDachzeichnung.Instanz IsNot Nothing AndAlso PVscout.Dachzeichnung.DatenDachzeichnung.Instanz.Gestellsystem IsNot Nothing Then
                    If PVscout.Dachzeichnung.DatenDachzeichnung.Instanz.Gestellsystem.NeigungWinkel_Grad > 1 Then
                        CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(PVscout.Dachzeichnung.DatenDachzeichnung.Instanz.Gestellsystem.NeigungWinkel_Grad)
                        Exit Sub
                    End If
                End If
                CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(ModPVscout.getSonnenEinfallsWinkel_grad())
            Catch ex As Exception
                ' Any exception in the Try, including a refused value, lands here, and the
                ' program-wide angle is then clamped into the control's Minimum to Maximum, so 95
                ' with a maximum of 90 gives 90. A failure while writing the drawing's tilt also
                ' ends here, so that tilt is replaced by the clamped program-wide angle.
                CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Minimum), CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Maximum)
            End Try
        Else
            ' An angle inside the range is shown unchanged, so 30 gives 30.
            CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(gestellsystem.SonnenEinfallwinkel_grad)
        End If

    End Sub

#End Region

#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Routinen sind aus ihren Aufrufern in diesem Bildschirm geschrieben.

    ' Zeigt die Dachart des Dachs.
    Private Sub DachdatenAnzeigen(ByVal p_Dach As Object, ByVal p_Gebaeude As Object, ByVal p_Standort As Object)
        ' A missing roof gives an empty label instead of a NullReferenceException.
        Me.LabelDachart.Text = If(p_Dach Is Nothing, "", p_Dach.ToString())
    End Sub

    ' Zeigt den Fortschritt des Ladens (unter 100 % mit Wartecursor).
    Private Sub FortschrittAnzeigen(ByVal p_Prozent As Integer)
        ' Any value of 100 or more restores the default cursor; the only call in this file passes
        ' 10.
        Me.Cursor = If(p_Prozent < 100, System.Windows.Forms.Cursors.WaitCursor, System.Windows.Forms.Cursors.Default)
    End Sub

    ' Zeigt den Standort, nach dem sich die Lasten richten.
    Private Sub LastenAnzeigen(ByVal p_Gebaeude As Object, ByVal p_Standort As Object, ByVal p_Lasten As Object)
        ' A missing site clears the note label.
        Me.lblAnmerkungText.Text = If(p_Standort Is Nothing, "", p_Standort.ToString())
    End Sub

    ' Füllt die Endklemmen, die zur Schiene passen.
    Private Sub EndklemmenFuellen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Schienentyp As Global.Zenlalio.Typ.Schienentyp)
        ' Clearing first means each call replaces the list instead of appending to it, so repeated
        ' loads do not duplicate entries.
        Me.ComboBoxEndklemme.Items.Clear()
        Dim liste As Global.Zenlalio.Typ.Klemmsystem() = If(p_Schienentyp Is Nothing, Global.Zenlalio.Typ.Klemmsystem.getKlemmsysteme(), Global.Zenlalio.Typ.Klemmsystem.getKlemmsysteme(p_Schienentyp))
        For Each k As Global.Zenlalio.Typ.Klemmsystem In liste
            Me.ComboBoxEndklemme.Items.Add(k)
        Next
    End Sub

    ' Wählt die Schiene in der Auswahl.
    Private Sub SchieneUebernehmen(ByVal p_Schienentyp As Global.Zenlalio.Typ.Schienentyp)
        ' Contains leaves the selection unchanged for a rail the list lacks, so Nothing or an
        ' unknown rail does nothing.
        If p_Schienentyp IsNot Nothing AndAlso Me.comboTraegerProfilArt.Items.Contains(p_Schienentyp) Then Me.comboTraegerProfilArt.SelectedItem = p_Schienentyp
    End Sub

    ' Die Aufständerungswinkel stehen in der Auswahl des Designers.
    Private Sub AufstaenderungFuellen()
    End Sub

    ' Ein neuer Systemtyp ändert das Auslegungsergebnis: die Anzeige wird neu gezeichnet.
    Private Sub SetInputInAuslegungout()
        ' Only repaints this control; no value is recalculated here.
        Me.Refresh()
    End Sub

    ' Anordnung ohne und mit Rückwand (Textschlüssel tragen ihren Namen).
    Private Sub AnordnungFuellen()
        Me.ComboBoxAnordnung.Items.Clear()
        ' The entry order is fixed: index 0 is without rear wall and index 1 is with it, which the
        ' MitRueckwand selection in GestellsystemAufGUISchreiben relies on.
        Me.ComboBoxAnordnung.Items.Add(Galnelio.Sprache.Sprache.getText("OHNE_RUECKWAND"))
        Me.ComboBoxAnordnung.Items.Add(Galnelio.Sprache.Sprache.getText("MIT_RUECKWAND"))
        Me.ComboBoxAnordnung.SelectedIndex = 0
    End Sub

    ' Füllt die Verfeinerungen der Geländekategorie.
    Private Sub GelaendekategorienFuellen()
        ' Clearing first means each fill replaces the earlier categories, so the caller's type
        ' test on item 0 sees only GelaendekategorieVerfeinerung objects.
        Me.ComboBoxGelaendekategorie.Items.Clear()
        For Each gk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung In Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorienMischprofile()
            Me.ComboBoxGelaendekategorie.Items.Add(gk)
        Next
    End Sub
#End Region

End Class
End Namespace
