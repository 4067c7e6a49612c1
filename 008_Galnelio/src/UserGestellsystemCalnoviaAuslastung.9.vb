' Adjusts the Calnovia mounting-system input control when the user picks a hook fastener. A
' selection in the fastener utilisation list is copied into the fastener selector and passed to
' ZusaetzlicheAufgabeBfmChanged. That method takes the hook over together with the current roof's
' module. It then refills and restricts the carrier profile and profile type lists and switches
' the extra-option and reinforcement checkboxes. Finally it loads the hook's article picture into
' two picture boxes. All steps read the same roof data from getAktuellesDach() and the same form
' controls.
Option Explicit On
Option Strict On

Imports System.Runtime.CompilerServices
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem
Imports Calnovia.Artikel
Imports Calnovia.Artikel.Auswahl
Imports Calnovia.Artikel.[Module]
Imports Calnovia.Typ
Imports Calnovia.Typ.Modul
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Controls
Imports Galnelio.Typ


Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl


#Region "Eigenschaften"
#End Region


#Region "Implementierung des IUserGestellsystemTyp-Interface"

#Region "Events"


#End Region


#Region "Änderungen des selektierten Haken"

    ''' <summary>
    ''' Applies a newly chosen hook to every dependent control, in a fixed order: first the module
    ''' and hook are taken over, then the profile lists, the extra option, the hint label,
    ''' reinforcement and the pictures.
    ''' </summary>
    Private Sub ZusaetzlicheAufgabeBfmChanged(ByVal p_gewaehltesBfm As Calnovia.Artikel.Haken)

        Dim dachzeichnungsDaten As DatenDachzeichnung
        Dim gewaehltesBfm As Calnovia.Artikel.Haken

        dachzeichnungsDaten = CType(getAktuellesDach(), DatenDachzeichnung)

        Me.uebernehmeModulUndBfm(CType(dachzeichnungsDaten.Modul, PVModul), p_gewaehltesBfm)

        Me.panModul.Visible = True
        Me.panTraegerprofil.Visible = True

        If CType(Me.cbGestellsystem.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.CALNOVIA_SINGLEFIX) Then
            Me.lvTraegerprofile.Enabled = True
            Me.lbProfilArt.Enabled = True
            ' initSchienen refills the carrier list for this hook before anything is selected, so
            ' the selections below only see entries valid for the hook.
            Me.initSchienen(Me.lvTraegerprofile, p_gewaehltesBfm)

            If SystemIstCalnoviaSingleFixVertikal(p_gewaehltesBfm) Then
                ' For the vertical Solo hook there are three cases. If the list holds a SOLO_05
                ' entry, that entry is selected and the code jumps to SoloAuswaehlen. If the list
                ' is empty, control falls straight through to SoloAuswaehlen. If the list is
                ' non-empty but has no SOLO_05 entry, control jumps into the reset block below.
                If p_gewaehltesBfm.Artikelnummer = Artikelnummern.SingleFixVSolo Then
                    If Me.lvTraegerprofile.Items.Count > 0 Then
                        For index As Integer = 0 To Me.lvTraegerprofile.Items.Count - 1
                            If CType(Me.lvTraegerprofile.Items(index).Tag, TraegerProfilArt).Equals(TraegerProfilArt.SOLO_05) Then
                                Me.lvTraegerprofile.Items(index).Selected = True
                                GoTo SoloAuswaehlen
                            End If
                        Next
                        GoTo ProfilAuswahlZuruecksetzen
                    End If
SoloAuswaehlen:
                    Me.lbProfilArt.SelectedItem = TraegerProfilArt.SOLO_05
                ElseIf p_gewaehltesBfm.Artikelnummer = Artikelnummern.SingleFixVProfi Then
                    ' Unlike the Solo branch, PROFI_05 is chosen in the profile type list even
                    ' when no matching carrier entry exists.
                    If Me.lvTraegerprofile.Items.Count > 0 Then
                        For index As Integer = 0 To Me.lvTraegerprofile.Items.Count - 1
                            If CType(Me.lvTraegerprofile.Items(index).Tag, TraegerProfilArt).Equals(TraegerProfilArt.PROFI_05) Then
                                Me.lvTraegerprofile.Items(index).Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    Me.lbProfilArt.SelectedItem = TraegerProfilArt.PROFI_05
                End If
            ElseIf SystemBrauchtKeinTraegerprofil(p_gewaehltesBfm) Then
                Me.lvTraegerprofile.Clear()
                Me.lvTraegerprofile.Enabled = False
                Me.panTraegerprofil.Visible = False
ProfilAuswahlZuruecksetzen:
                Me.lbProfilArt.SelectedItems.Clear()
                Me.lbProfilArt.Enabled = False
                Me.panProfilArt.Visible = False
            ElseIf SystemBrauchtSoloProfil(p_gewaehltesBfm) Then
                If Me.lvTraegerprofile.Items.Count > 0 Then
                    ' The loop runs backwards because Remove shifts later items down, which would
                    ' skip entries in a forward loop. Only SOLO_05 entries survive, all selected.
                    ' Both lists are then locked so the user cannot change the choice.
                    For index As Integer = Me.lvTraegerprofile.Items.Count - 1 To 0 Step -1
                        If CType(Me.lvTraegerprofile.Items(index).Tag, TraegerProfilArt).Equals(TraegerProfilArt.SOLO_05) Then
                            Me.lvTraegerprofile.Items(index).Selected = True
                        Else
                            Me.lvTraegerprofile.Items(index).Remove()
                        End If
                    Next
                End If
                Me.lbProfilArt.SelectedItem = TraegerProfilArt.SOLO_05
                Me.lvTraegerprofile.Enabled = False
                Me.lbProfilArt.Enabled = False
            End If
        End If

        ' The checkbox is unchecked when hidden, so an option the user can no longer see never
        ' stays active.
        If SystemHatZusatzoption(p_gewaehltesBfm) Then
            Me.chkZusatzoption.Visible = True
        Else
            Me.chkZusatzoption.Visible = False
            Me.chkZusatzoption.Checked = False
        End If

        If dachzeichnungsDaten.IstAufgestaendert AndAlso Me.istBefestiungAufDachEindeckung(p_gewaehltesBfm) Then
            Me.lblBefestigungshinweis.Text = ""
        ElseIf dachzeichnungsDaten.Dachkonstruktion.Equals(Dachkonstruktion.PFETTENDACH) Then
            Me.lblBefestigungshinweis.Text = ""
        Else
            Me.lblBefestigungshinweis.Text = ""
        End If

        ' Reinforcement is read from the hook held by BefestigungsmittelAufgabe, not from the
        ' parameter. If that selector holds nothing or no Haken, the checkbox keeps its current
        ' state.
        If CType(Me.cbGestellsystem.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.CALNOVIA_SINGLEFIX) Then
            Me.chkVerstaerkung.Checked = False
            Me.chkVerstaerkung.Enabled = False
        ElseIf Me.BefestigungsmittelAufgabe.Enabled Then
            If Me.BefestigungsmittelAufgabe.SelectedItem IsNot Nothing AndAlso TypeOf Me.BefestigungsmittelAufgabe.SelectedItem Is Calnovia.Artikel.Haken Then
                gewaehltesBfm = CType(Me.BefestigungsmittelAufgabe.SelectedItem, Calnovia.Artikel.Haken)
                If Not gewaehltesBfm.IstVerstaerkbar Then
                    Me.chkVerstaerkung.Checked = False
                    Me.chkVerstaerkung.Enabled = False
                Else
                    Me.chkVerstaerkung.Enabled = True
                End If
            End If
        End If

        ' The same article picture goes to both the small and the large picture box.
        Me.setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderCalnovia(), p_gewaehltesBfm.Artikelnummer, Me.pbBefestigungsmittel)
        Me.setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderCalnovia(), p_gewaehltesBfm.Artikelnummer, Me.pbBefestigungsmittelGross)

    End Sub

    ''' <param name="p_gewaehltesBfm">Gewählter Haken</param>
    ''' <returns>True wenn wir in die schräge Ausrichtung kommen!</returns>
    Public Function DachKonstruktionenAusrichtungVertikal(ByVal p_gewaehltesBfm As Calnovia.Artikel.Haken) As Boolean

        ' Returns True when the roof is elevated and the hook mounts on the roof covering, or when
        ' the roof is a rafter roof. For example, an unelevated purlin roof returns False.
        Dim dachzeichnungsDaten As DatenDachzeichnung
        Dim index As Integer
        dachzeichnungsDaten = CType(getAktuellesDach(), DatenDachzeichnung)

        index = 0

        If dachzeichnungsDaten.IstAufgestaendert AndAlso Me.istBefestiungAufDachEindeckung(p_gewaehltesBfm) Then
            Return True
        End If

        If dachzeichnungsDaten.Dachkonstruktion.Equals(Dachkonstruktion.SPARRENDACH) Then
            Return True
        End If

        Return False

    End Function

#End Region

    Private Sub HandlerSteuern(ByVal p_AuslastungWirdAngezeigt As Boolean)
    End Sub

    ''' <summary>
    ''' Entscheidet aufgrund der Kts ob der gewählte Hacken auf dem Dach oder an der Fest/Auf montiert wird
    ''' </summary>
    ''' <param name="p_gewaehltesBfm">Gewählter Hacken</param>
    ''' <returns>True wenn die befestigung auf dem Dach statt findet</returns>
    Public Function istBefestiungAufDachEindeckung(ByVal p_gewaehltesBfm As Calnovia.Artikel.Haken) As Boolean
        ' Only the hook type decides: SingleFix and DoppelKopf hooks count as mounting on the roof
        ' covering, and every other hook does not.
        If (SystemIstCalnoviaSingleFix(p_gewaehltesBfm) OrElse SystemIstCalnoviaDoppelKopf(p_gewaehltesBfm)) Then
            Return True
        End If
        Return False
    End Function

    ''' <param name="p_Pfad">Pfad der angegeben wird</param>
    ''' <param name="p_artNr">Artikelnummer des gewünschten Bildes</param>
    ''' <param name="r_pb">ByRef Picturebox </param>
    Private Sub setBildVonArtikel(ByVal p_Pfad As String, ByVal p_artNr As String, ByRef r_pb As Galnelio.Controls.PictureBox)
        ' The file path is p_Pfad joined directly to the article number, so p_Pfad must already
        ' end with a directory separator.
        Dim startUpPath As String
        ' The previous image is disposed once the new one is set.
        Dim altesBild As System.Drawing.Image = r_pb.Image
        If String.IsNullOrEmpty(p_artNr) Then 'Für die Initialisierungspictures
            ' An empty article number or a missing file yields a hidden 1x1 bitmap, so the box
            ' never keeps the previous article's picture.
            r_pb.Image = New System.Drawing.Bitmap(1, 1)
            r_pb.Visible = False
        Else
            startUpPath = p_Pfad & p_artNr & ""
            If Not (IO.File.Exists(startUpPath)) Then
                r_pb.Image = New System.Drawing.Bitmap(1, 1)
                r_pb.Visible = False
            Else
                r_pb.Image = New System.Drawing.Bitmap(startUpPath)
                r_pb.Visible = True
            End If
        End If

        ' The old image is disposed only after the replacement is assigned, and only if it is a
        ' different object, so the box never shows a disposed image.
        If altesBild IsNot Nothing AndAlso altesBild IsNot r_pb.Image Then
            altesBild.Dispose()
        End If

    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
    End Sub

    Private Sub userRegisterkarten_SelectedIndexChangedRegister(ByVal p_sender As Object, ByVal p_selectedIndex As String)

        ' Tab names are compared case-insensitively. Any name other than the two known tabs falls
        ' back to the fastener tab. defaultDiaAllesDurchgehen runs after every switch.
        If UCase(p_selectedIndex) = UCase(Me.RegisterkartenSteuerungBefestigungsmittel.Name) Then
            Me.RegisterkartenSteuerungBefestigungsmittel.Select()
            Me.setTraegerprofilAnsichtAktiv(False)

        ElseIf UCase(p_selectedIndex) = UCase(Me.RegisterkartenSteuerungTraegerProfil.Name) Then
            Me.RegisterkartenSteuerungTraegerProfil.Select()
            Me.setBefestigungsmittelAnsichtAktiv(False)
            Me.setTraegerprofilAnsichtAktiv(True)

        Else
            Me.RegisterkartenSteuerungBefestigungsmittel.Select()
            Me.setTraegerprofilAnsichtAktiv(False)
        End If

        Me.defaultDiaAllesDurchgehen()

    End Sub
#End Region

    Private Sub lvAuslastungBFM_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs)

        ' Only user-driven selections are handled. Changes made while the list has no focus are
        ' ignored, and so are the deselection events raised when this handler clears the other
        ' items.
        If Not Me.lvAuslastungBFM.Focused Then
            Exit Sub
        End If

        If Not e.Item.Selected Then
            Exit Sub
        End If

        ' The selector is updated before ZusaetzlicheAufgabeBfmChanged runs, because that method
        ' reads BefestigungsmittelAufgabe.SelectedItem for the reinforcement check. The item's Tag
        ' must be a Calnovia Haken.
        e.Item.Checked = True
        Me.BefestigungsmittelAufgabe.SelectedItem = e.Item.Tag

        ' Den Selektierten Hacken ins UserControl übertragen
        Me.ZusaetzlicheAufgabeBfmChanged(CType(e.Item.Tag, Calnovia.Artikel.Haken))

        ' Anzeige in der ListView updaten
        For Each lvi As ListViewItem In Me.lvAuslastungBFM.Items
            ' Every other item is unchecked and deselected, so the list behaves as a single choice
            ' with the clicked hook as the only checked entry.
            If lvi Is e.Item Then Continue For

            If lvi IsNot Nothing Then
                lvi.Checked = False
                lvi.Selected = False
            End If
        Next

    End Sub

End Class
