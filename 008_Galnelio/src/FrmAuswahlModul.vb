' Lets the user pick a PV module by manufacturer and type, and shows that module's data in
' read-only fields. setAktiv hands two callbacks to the owning window's duplicateSelektor:
' schreibeWerteHerstellerAufGui stores the module list in PVModulList, and
' selektiereWerteHerstellerAufGui rebuilds the manufacturer and type combos from that list and
' preselects a module. The list has to be stored before a selection is applied, because the combo
' filling and schreibeModuldetails both read it. schreibeModuldetails fills the detail fields from
' the item selected in comboModultyp, and getPVModul returns that same item to callers.
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Globals
Imports Galnelio.PVGenerator

Partial Public Class FrmAuswahlModul : Inherits FrmBase
    ''' <summary>
    ''' State shared by the callbacks. It stays Nothing until schreibeWerteHerstellerAufGui receives
    ''' a non-Nothing list, and selektiereWerteHerstellerAufGui and schreibeModuldetails treat
    ''' Nothing or an empty list as having no modules.
    ''' </summary>
    Private PVModulList As List(Of PVModul)

    ''' <summary>
    ''' Registers this form's callbacks with the owning window so that its filter control drives the
    ''' combos. The window is cast to FrmMain first, and to FrmProgrammSetting if that cast throws.
    ''' </summary>
    Public Sub setAktiv(ByVal p_alsEigenschaftenAnzeigen As Boolean)

        Try
            ' The first registration passes the list writer and the second passes the selection
            ' callback. This FrmMain path passes Nothing where the fallback passes a new
            ' FilterPVModule.
            CType(Me.getMainWindow(), FrmMain).duplicateSelektor(Me.UserFilterPVModule1, Nothing, New UserAuswahlModul.schreibeWerte(AddressOf schreibeWerteHerstellerAufGui))
            CType(Me.getMainWindow(), FrmMain).duplicateSelektor(Me.UserFilterPVModule1, New UserAuswahlModul.selektierePVModul(AddressOf selektiereWerteHerstellerAufGui))
        Catch ex As Exception
            ' Reached when the owning window is not a FrmMain; in this context the OK button is
            ' hidden as well.
            DirectCast(Me.getMainWindow(), FrmProgrammSetting).duplicateSelektor(Me.UserFilterPVModule1, New FilterPVModule(), New UserAuswahlModul.schreibeWerte(AddressOf schreibeWerteHerstellerAufGui))
            DirectCast(Me.getMainWindow(), FrmProgrammSetting).duplicateSelektor(Me.UserFilterPVModule1, New UserAuswahlModul.selektierePVModul(AddressOf selektiereWerteHerstellerAufGui))
            Me.buFrmBaseOk.Visible = False
        End Try

        ' In both contexts the filter control and the Apply button are hidden, and the form is
        ' placed at a fixed location.
        Me.UserFilterPVModule1.Visible = False
        Me.buFrmBaseApply.Visible = False

        Me.Location = New Drawing.Point(439, 450)
    End Sub

    ''' <summary>
    ''' Only hides the form; the callbacks registered in setAktiv and the contents of PVModulList
    ''' remain unchanged.
    ''' </summary>
    Public Sub setDeaktiv()
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' Rebuilds both combos from PVModulList. When a module is given, its manufacturer and the
    ''' module itself are preselected; otherwise the first manufacturer is selected.
    ''' </summary>
    Public Sub selektiereWerteHerstellerAufGui(ByVal p_PVModul As PVModul)
        Try
            ' The change handlers are detached while the combos are cleared and refilled, so the
            ' intermediate selections do not trigger them; they are reattached at the end, and
            ' after a failure.
            RemoveHandler Me.comboModultyp.SelectedIndexChanged, New System.EventHandler(AddressOf Me.comboModultyp_SelectedIndexChanged)
            RemoveHandler Me.comboModulhersteller.SelectedIndexChanged, New System.EventHandler(AddressOf Me.comboModulhersteller_SelectedIndexChanged)
            Me.comboModultyp.Items.Clear()
            Me.comboModulhersteller.Items.Clear()

            ' The first branch needs both a module and a non-empty list. With no list, or an empty
            ' one, neither branch runs and both combos stay empty.
            If p_PVModul IsNot Nothing AndAlso (Not PVModulList Is Nothing) AndAlso PVModulList.Count > 0 Then
                fuelleComboHersteller(Me.comboModulhersteller, PVModulList.ToArray)
                ' The manufacturer is selected only if the combo contains it; otherwise the type
                ' combo is filled for whatever manufacturer the combo holds after filling.
                If Me.comboModulhersteller.Items.Contains(p_PVModul.Hersteller) Then
                    Me.comboModulhersteller.SelectedItem = p_PVModul.Hersteller
                End If
                fuelleComboModultyp(Me.comboModultyp, CStr(Me.comboModulhersteller.SelectedItem), PVModulList.ToArray)
                ' Falls back to the first type when the module is not in the filled type combo, so
                ' an IndexOf result of -1 becomes index 0.
                Me.comboModultyp.SelectedIndex = CInt(IIf(Not Me.comboModultyp.Items.IndexOf(p_PVModul) = -1, Me.comboModultyp.Items.IndexOf(p_PVModul), 0))
                Me.schreibeModuldetails()

            ElseIf (Not PVModulList Is Nothing) AndAlso PVModulList.Count > 0 Then
                fuelleComboHersteller(Me.comboModulhersteller, PVModulList.ToArray)
                ' Here the type combo is filled before the manufacturer index is set to 0. Because
                ' the change handler is detached, that later selection does not refill the types.
                fuelleComboModultyp(Me.comboModultyp, CStr(Me.comboModulhersteller.SelectedItem), PVModulList.ToArray)
                If Me.comboModulhersteller.Items.Count > 0 Then
                    Me.comboModulhersteller.SelectedIndex = 0
                End If
                ' The details are written explicitly because the detached SelectedIndexChanged
                ' handlers do not run during the refill.
                Me.schreibeModuldetails()
            End If

            ' The filter control's count label shows the total number of stored modules, not the
            ' number of entries in the type combo.
            Me.UserFilterPVModule1.lblAnzahlModule.Text = CStr(PVModulList.Count)

        Catch ex As Exception
            ' Any failure during the refill shows a localized warning and leaves the combos in
            ' whatever state they had reached.
            ModMsgBox.MsgBox(My.Resources.SharedString.fehlerVersionsArt.lokalisierterText, MsgBoxStyle.Exclamation)
        Finally
            AddHandler Me.comboModulhersteller.SelectedIndexChanged, New System.EventHandler(AddressOf Me.comboModulhersteller_SelectedIndexChanged)
            AddHandler Me.comboModultyp.SelectedIndexChanged, New System.EventHandler(AddressOf Me.comboModultyp_SelectedIndexChanged)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps a reference to the caller's list rather than a copy, so later changes to that list are
    ''' seen here. A Nothing argument keeps the previous list.
    ''' </summary>
    Public Sub schreibeWerteHerstellerAufGui(ByVal p_PVModuleArr As List(Of PVModul))
        If p_PVModuleArr Is Nothing Then
            Return
        Else
            Me.PVModulList = p_PVModuleArr
        End If
    End Sub
    ''' <summary>
    ''' Fills every detail field from the selected type. Without a list or a selection, the text
    ''' fields get the localized placeholder text instead.
    ''' </summary>
    Public Sub schreibeModuldetails()
        Dim pvm As PVModul
        Dim moduldetails As ModDatenbankGarleRen.GarleRenModul
        Dim groesse As List(Of Drawing.Size)
        Dim txt As String

        ' In the placeholder branch, the link fields, the pictures and the maximum size fields
        ' keep their previous contents.
        If PVModulList Is Nothing OrElse PVModulList.Count < 1 OrElse Me.comboModultyp.SelectedItem Is Nothing Then
            Me.textKurzbeschreibung.Text = String.Empty

            Me.textHerstellermodellBezeichnung.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textModulhersteller.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textModultyp.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textSteckertyp.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textNennleistung.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textIPbewertung.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textGewicht.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textMoeglicheLeistung.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textModulflaeche.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textModulBreite.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText


            Me.textLeistungProQMEinbruch.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textModulhoehe.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText


            Me.textFertigungsart.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

            Me.textEinspeiseverguetung.Text = _
                My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText

        Else
            pvm = CType(Me.comboModultyp.SelectedItem, PVModul)
            '
            ' Text
            '

            'Kurzbeschreibung
            Me.textKurzbeschreibung.Text = pvm.GetModulBezeichnung()

            'Hersteller-Modell-Bezeichnung
            Me.textHerstellermodellBezeichnung.Text = pvm.Typ.ToString

            'Name des Modulherstellers
            Me.textModulhersteller.Text = pvm.Hersteller.ToString

            'Modultyp

            Me.textModultyp.Text = pvm.Zellenmaterial.ToString

            'Steckertyp
            Me.textSteckertyp.Text = pvm.Anschluss.ToString

            'Nennleistung
            Me.textNennleistung.Text = pvm.Nennleistung.ToWpString _
            (Enums.Praefix.k, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            'IP-Bewertung
            Me.textIPbewertung.Text = pvm.IPBewertung

            'Gewicht
            Me.textGewicht.Text = pvm.Gewicht_Kg.ToKgString _
            (Enums.Praefix.null, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            'Möglichste Leistung
            Me.textMoeglicheLeistung.Text = pvm.Nennleistung.ToWpString _
            (Enums.Praefix.null, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            'Modulfläche
            Me.textModulflaeche.Text = pvm.Flaeche_m2.ToM2String _
            (Enums.Praefix.null, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            'Modulbreite
            Me.textModulBreite.Text = (pvm.Breite_mm / 1000D).ToMString _
            (Enums.Praefix.null, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            'Leistung pro qm bei Einbruch
            If pvm.Flaeche_m2 > 0 Then
                ' Power per area is the rated power divided by the area. For example, 250 over 1.6
                ' gives 156.25 before formatting with the k prefix. The guard above keeps a zero
                ' or negative area from being used as the divisor.
                Me.textLeistungProQMEinbruch.Text = (pvm.Nennleistung / pvm.Flaeche_m2).
                ToWpM_Quadrat_String(Enums.Praefix.k, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)
            Else
                Me.textLeistungProQMEinbruch.Text = _
                        My.Resources.SharedString.ZurZeitKeinModulausgewaehlt.lokalisierterText
            End If

            'Modulhöhe
            Me.textModulhoehe.Text = (pvm.Laenge_mm / 1000D).ToMString _
            (Enums.Praefix.null, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            'Fertigungsart
            Me.textFertigungsart.Text = pvm.Technologie.ToString


            'Einspeisevergütung
            Me.textEinspeiseverguetung.Text = pvm.EEG.ToEuroString _
            (Enums.Praefix.null, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

            '
            ' Bilder
            '

            'Modulebene 3d
            Me.PictureGalnelioModul.Width = 100

            'Draufsicht (GarleRen Modul)
            Me.PictureDraufsicht.Width = 100

            ' The link is cleared first so modules that are not GarleRen show no manufacturer link.
            Me.textLinkHersteller.Text = String.Empty

            ' Only GarleRen modules carry links, a top-view image and computed maximum sizes; for
            ' any other module these fields are cleared or masked below.
            If TypeOf CObj(pvm) Is ModDatenbankGarleRen.GarleRenModul Then

                moduldetails = CType(CObj(pvm), ModDatenbankGarleRen.GarleRenModul)

                'Link Hersteller
                txt = moduldetails.link_Hersteller
                If txt Is Nothing OrElse txt.StartsWith _
                ("http://", True, System.Globalization.CultureInfo.InvariantCulture) = False _
                AndAlso txt.StartsWith("www.", True, System.Globalization.CultureInfo.InvariantCulture) = False Then

                    txt = String.Format(My.Resources.Url.www_Address, txt)
                End If
                Me.textLinkHersteller.Text = txt


                ' The source database decides how the links are handled, and the databases are
                ' checked in order, so the first match wins. For the user database, the datasheet
                ' link is normalized and reused as the 3D link. For PVscout and PVForum, the raw
                ' datasheet link is shown with no 3D link. Any other source shows both raw links.
                If ModPVscout.getBenuterPVModulDatabase.Contains _
                (CType(Me.comboModultyp.SelectedItem, PVModul)) Then

                    'Link Internetdatenblatt
                    txt = moduldetails.link_Internetdatenblatt
                    If txt Is Nothing OrElse txt.StartsWith _
                      ("http://", True, System.Globalization.CultureInfo.InvariantCulture) = False _
                      AndAlso txt.StartsWith("www.", True, System.Globalization.CultureInfo.InvariantCulture) = False Then

                        txt = String.Format(My.Resources.Url.www_Address, txt)
                    End If
                    Me.textLinkInternetdatenblatt.Text = txt


                    'Link Modulbild 3D
                    Me.LinkModulbild3d.Text = txt

                ElseIf ModPVscout.getPVModul_PVscoutDatabase.Contains _
                (CType(Me.comboModultyp.SelectedItem, PVModul)) Then


                    'Link Internetdatenblatt
                    Me.textLinkInternetdatenblatt.Text = moduldetails.link_Internetdatenblatt

                    'Link Modulbild 3D
                    Me.LinkModulbild3d.Text = String.Empty


                ElseIf ModPVscout.getPVModul_PVForumDatabase.Contains _
            (CType(Me.comboModultyp.SelectedItem, PVModul)) Then

                    'Link Internetdatenblatt
                    Me.textLinkInternetdatenblatt.Text = moduldetails.link_Internetdatenblatt

                    'Link Modulbild 3D
                    Me.LinkModulbild3d.Text = String.Empty

                Else

                    'Link Internetdatenblatt
                    Me.textLinkInternetdatenblatt.Text = moduldetails.link_Internetdatenblatt

                    'Link Modulbild 3D
                    Me.LinkModulbild3d.Text = moduldetails.link_Modulbild3D

                End If

                Me.PictureModulbildDraufsicht.Image = moduldetails.Modulbild

                ' Only the first computed size is shown, as width and height; an empty result
                ' takes the else branch.
                groesse = ModDatenbankGarleRen.berechneGarlerenModulmasse(CType(Me.comboModultyp.SelectedItem, PVModul))

                If groesse.Count > 0 Then
                    Me.textMaxModulbreite.Text = CStr(groesse(0).Width)

                    Me.textMaxModulhoehe.Text = CStr(groesse(0).Height)
                Else
                    ' With no computed size, the mask is switched to text and the fields are
                    ' cleared.
                    Me.textMaxModulbreite.Maske = Enums.Maske.Text
                    Me.textMaxModulbreite.Text = String.Empty

                    Me.textMaxModulhoehe.Maske = Enums.Maske.Text
                    Me.textMaxModulhoehe.Text = String.Empty
                End If


            Else


                'Link Internetdatenblatt
                Me.textLinkInternetdatenblatt.Text = String.Empty

                'Link Modulbild 3D
                Me.LinkModulbild3d.Text = String.Empty

                ' For modules that are not GarleRen, the image is removed and the maximum size
                ' fields are switched to a text mask, as in the empty-size case above.
                Me.PictureModulbildDraufsicht.Image = Nothing

                Me.textMaxModulbreite.Maske = Enums.Maske.Text

                Me.textMaxModulhoehe.Maske = Enums.Maske.Text

            End If


        End If
    End Sub

    ''' <summary>
    ''' Returns the module currently selected in the type combo, or Nothing when none is selected,
    ''' so callers can read the user's choice.
    ''' </summary>
    Public Function getPVModul() As PVModul
        If Me.comboModultyp.SelectedIndex = -1 Then
            Return Nothing
        Else
            Return CType(Me.comboModultyp.SelectedItem, PVModul)
        End If

    End Function

End Class
