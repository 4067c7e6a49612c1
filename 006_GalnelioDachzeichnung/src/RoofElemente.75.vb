' Part of the RoofElemente panel that manages the cable runs of PV module strings, where a string
' is the group of modules sharing the same reihenFolge and UNTID. One method rebuilds the cables
' of a selected string in a requested direction: it first removes the string's old cables, then
' calls the direction-specific creation methods, then repositions, redraws and recolours.
' Context-menu handlers act on the junction box or cable under the mouse
' (m_AnschlussDoseUnterMaus, m_KabelUnterMaus). Some add or remove it from the selection, and
' others connect boxes, set start or end cables, or delete a cable. Most handlers end with Refresh
' so the panel repaints the changed state.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Deklaration"

#End Region

#Region "Properties"

#End Region

#Region "Private Methoden"

    ''' <summary>
    ''' Works only when more than one PV module is selected, and raises WaitingStatusChanged True
    ''' before the work and False after it, both inside that branch.
    ''' </summary>
    Public Sub KabelEntsprechendUebergebenerRichtungSortierenUndErzeugen(ByVal p_richtung As Richtung)

        Dim pvmodul1 As PVModul
        Dim pvmodul2 As PVModul

        Dim rss As List(Of PVModul)
        Dim asdpvm As AnschlussDosePVModul
        Dim pvm As PVModul

        Dim r As Richtung

        If Me.getAnzahlSelectedPVModule > 1 Then

            RaiseEvent WaitingStatusChanged(True)

            ' Neues Kabel erzeugen
            Dim selektiertesKabel As Kabel
            selektiertesKabel = New Kabel

            ' Only the first selected cable is used, and for it only the first junction box whose
            ' start or end KabelID matches, so at most one string loses its cables here.
            For Each k As Kabel In Me.listeKabel
                If k.IstKabelSelektiert Then
                    selektiertesKabel = k
                    For Each asdpvm In Me.listeAnschlussDosenPVModul
                        If asdpvm.KabelID = k.KabelID OrElse asdpvm.KabelIDEnde = k.KabelID Then
                            pvm = Me.getModulUeberIDAnschlossDose(asdpvm.AnschlussDoseID)
                            ' Removal happens before any creation below, and it stays in effect
                            ' even if the later string check fails and nothing new is created.
                            Me.loescheKabelDesStranges(pvm.reihenFolge, pvm.PVModulIdentifikation.UNTID)
                            Exit For
                        End If
                    Next asdpvm
                    Exit For
                End If
            Next k

            rss = Me.getSelectedPVModule
            ' The first and last entries of the selection decide whether the selected modules lie
            ' in one string.
            pvmodul1 = rss(0)
            pvmodul2 = rss(rss.Count - 1)

            ' Both modules must share reihenFolge and UNTID; otherwise no cables are created.
            If pvmodul1.reihenFolge = pvmodul2.reihenFolge AndAlso pvmodul1.PVModulIdentifikation.UNTID = pvmodul2.PVModulIdentifikation.UNTID Then

                r = pvmodul1.StrangVerschaltungAuslegungsRichtung

                ' A string without a stored direction falls back to the direction derived from the
                ' currently selected cables.
                If r = Richtung.UNBEKANNT Then
                    r = Me.getaktuelleAuslegungsRichtungDerSelektiertenKabel(Me.getSelectedKabel)
                End If

                ' The requested direction is kept only if it matches r or r is UNBEKANNT. Example:
                ' LINKS requested with r = RECHTS builds to the right, and OBEN with r = UNTEN
                ' builds downward. UNTEN always builds downward, and any other value, such as
                ' RECHTS, builds to the right.
                Select Case p_richtung

                    Case Richtung.LINKS
                        If r = Richtung.LINKS OrElse r = Richtung.UNBEKANNT Then
                            Me.kabelNachLinksErzeugen(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)
                        Else
                            Me.kabelNachRechtsErzeugen(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)
                        End If

                    'oben
                    Case Richtung.OBEN
                        If r = Richtung.OBEN OrElse r = Richtung.UNBEKANNT Then
                            Me.kabelNachObenErzeugen(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)
                        Else
                            Me.kabelNachUntenErzeugen(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)
                        End If

                    Case Richtung.UNTEN
                        Me.kabelNachUntenErzeugen(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)

                    Case Else
                        Me.kabelNachRechtsErzeugen(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)

                End Select

                ' After creation the cable positions are adjusted for the string, then the panel
                ' repaints, cable components are moved and colours are set by selection and
                ' creation state.
                Me.aenderePositionDerKabelRichtung(pvmodul1.reihenFolge, pvmodul1.PVModulIdentifikation.UNTID)
                Me.Refresh()
                Me.kabelComponentVerschieben()
                Me.changeKabelColorBySelectionAndCreation()

            End If

            RaiseEvent WaitingStatusChanged(False)

        End If
    End Sub

    Public Sub setzeDachModus(ByVal p_Dachmodus As enumDachModus)
        Me.m_DachModus = p_Dachmodus
    End Sub

#End Region

#Region "Kontextmenueevents für Anschlussdose"

    ''' <summary>
    ''' Matches by AnschlussDoseID, so every box in the list with the ID of the box under the mouse
    ''' is marked selected and added to the selection list.
    ''' </summary>
    Private Sub StrangverschaltungAnschlussDosenSelectierenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        For Each asdose As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
            If asdose.AnschlussDoseID = m_AnschlussDoseUnterMaus.AnschlussDoseID Then
                asdose.SetzeStatusSelected(True)
                Me.fuegeAnschlussDoseZurSelektionHinzu(asdose)
                asdose.SetzeStatusSelected(True)
            End If
        Next asdose
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Counterpart of the select handler: clears the selected state and removes each matching box
    ''' from the selection list.
    ''' </summary>
    Private Sub StrangverschaltungAnschlussDosenDeselectierenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        For Each asdose As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul

            If asdose.AnschlussDoseID = m_AnschlussDoseUnterMaus.AnschlussDoseID Then
                asdose.SetzeStatusSelected(False)
                Me.entferneAnschlussDoseAusSelektion(asdose)
            End If
        Next asdose

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Two junction boxes belong to the same string when their modules share both reihenFolge and
    ''' UNTID.
    ''' </summary>
    Public Function sindAnschlussdoseVomGleichenStrang(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul) As Boolean

        Dim pvm1 As PVModul = Me.getPVModulAusListe(p_AnschlussDoseModul1.PVModulID)
        Dim pvm2 As PVModul = Me.getPVModulAusListe(p_AnschlussDoseModul2.PVModulID)

        If pvm2.reihenFolge = pvm1.reihenFolge Then
            If pvm2.PVModulIdentifikation.UNTID = pvm1.PVModulIdentifikation.UNTID Then
                Return True
            End If
        End If

        Return False
    End Function

    Private Sub StrangverschaltungAnschlussDosenVerbindenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Only the first two entries of the selection list are joined by a cable; any further
        ' selected boxes are ignored.
        If Me.listeSelectiereAnschlussDosen.Count >= 2 Then
            addKabelBetweenTwoAnschlussDose(Me.listeSelectiereAnschlussDosen.Item(0), Me.listeSelectiereAnschlussDosen.Item(1))
        End If

    End Sub

    Private Sub StrangverschaltungAnschlussDosenKabelAnfangSetzenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Both branches create a user-defined start cable; the Boolean passes whether the box
        ' under the mouse is already an activated start point.
        If istAnschlussDoseSchonAktivierterAnfangsPunkt(Me, getAnschlussDoseUeberID(m_AnschlussDoseUnterMaus.AnschlussDoseID)) Then
            AnfangsKabelErzeugen(m_AnschlussDoseUnterMaus, True, enumAnlegeArtDesKabels.Benutzerdefiniert)
        Else
            AnfangsKabelErzeugen(m_AnschlussDoseUnterMaus, False, enumAnlegeArtDesKabels.Benutzerdefiniert)

        End If
        Me.Refresh()
    End Sub

    Private Sub StrangverschaltungAnschlussDosenKabelEndeSetzenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Uses the same start-point check as the start handler, and passes its result to
        ' EndKabelErzeugen.
        If istAnschlussDoseSchonAktivierterAnfangsPunkt(Me, getAnschlussDoseUeberID(m_AnschlussDoseUnterMaus.AnschlussDoseID)) Then
            EndKabelErzeugen(m_AnschlussDoseUnterMaus, True, enumAnlegeArtDesKabels.Benutzerdefiniert)
        Else

            EndKabelErzeugen(m_AnschlussDoseUnterMaus, False, enumAnlegeArtDesKabels.Benutzerdefiniert)

        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Selects only the cable whose KabelID equals that of the cable under the mouse.
    ''' </summary>
    Private Sub StrangverschaltungKabelSelectierenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        For Each kabelItem As Kabel In Me.listeKabel

            If kabelItem.KabelID <> Me.m_KabelUnterMaus.KabelID Then Continue For

            kabelItem.SetzeStatusSelected(True)

        Next kabelItem
        Me.Refresh()
    End Sub

    Private Sub StrangverschaltungKabelDeselectierenItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        For Each kabelItem As Kabel In Me.listeKabel

            If kabelItem.KabelID <> Me.m_KabelUnterMaus.KabelID Then Continue For

            kabelItem.SetzeStatusSelected(False)

        Next kabelItem
        Me.Refresh()
    End Sub

    Private Sub StrangverschaltungKabelLoeschenItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Deletes the cable under the mouse with the flag True; unlike the other handlers, this
        ' one calls no Refresh.
        Me.deleteKabel(Me.m_KabelUnterMaus, True)
    End Sub

    Private Sub StrangverschaltungKabelBogenDrehenItem_Click(ByVal sender As Object, ByVal e As EventArgs)


    End Sub

#End Region

#Region "Öffentliche Methoden"
    ''' <summary>
    ''' Returns True as soon as one selected module is found, and False for an empty list or when no
    ''' module is selected.
    ''' </summary>
    <Obsolete("SindModuleMarkiert() -> Bitte getAnzahlSelectedPVModule() verwenden")> _
    Public Function sindModuleMarkiert() As Boolean

        For Each c As PVModul In Me.ListePVModule

            If Not c.istSelektiert Then Continue For

            Return True
        Next c
        Return False

    End Function

#End Region


End Class
