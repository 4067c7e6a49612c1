' Relays requests from embedded user controls and menu items to events of the form, so the code
' that listens on the form does the actual work. Each addHandlers overload wires one control
' type's events to relay methods here, and the matching removeHandlers overload detaches the same
' methods; calling addHandlers twice without removeHandlers in between relays every request twice.
' Most relays first check that the sender is the expected control type and drop requests from
' anything else, then re-raise with the same arguments. Requested results travel through ByRef
' parameters so that a value written during the raise can return to the asking control.
Imports Galnelio
Imports Galnelio.Auslegung

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Stückliste"
    ''' <summary>
    ''' Passes an article to be added to the difference bill of materials, with its group, quantity,
    ''' packaging unit and a write-back delegate, straight on to the form's event. Unlike the price
    ''' calculation relays, it does not check the sender's type.
    ''' </summary>
    Private Sub userStueckliste1_FuegeArtiekelzuDifferenzStueckliste(ByVal p_sender As Object, _
                                                                     ByVal p_Artikelnummer As String, _
                                                                     ByVal p_ArtikelGruppe As Galnelio.Typ.ArtikelGruppe, _
                                                                     ByVal p_Anzahl As Decimal, _
                                                                     ByVal p_func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte, _
                                                                     ByVal p_verpakungseinheit As Decimal)
        RaiseEvent FuegeArtiekelzuDifferenzStueckliste(p_sender, p_Artikelnummer, p_ArtikelGruppe, p_Anzahl, p_func, p_verpakungseinheit)
    End Sub
#End Region

#Region "Preiskalkulation"

    ''' <summary>
    ''' Connects every request a price calculation control can raise to this form's relays. Call
    ''' removeHandlers with the same control before discarding or replacing it, or the control keeps
    ''' calling into this form.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Warenkorb.UserPreiskalkulation_PVscout)
        ' A request for the offer's database data is routed to the same handler as the
        ' corresponding menu item, so the control and the menu share one path.
        AddHandler p_receiver.SetzeDatenbankenenAngebotdaten, AddressOf Me.mIBearbeitenDatenbankenAngebotsdaten_Click
        '--- Übergabe von Werten
        AddHandler p_receiver.getAnlagengroesseByStueckliste, AddressOf Me.UserPreiskalkulation_getAnlagengroeseByStueckliste
        AddHandler p_receiver.setPreiskalkulationWerte, AddressOf Me.UserPreiskalkulation_setPreiskalkulationWerte
        AddHandler p_receiver.getPreiskalkulationWerte, AddressOf Me.UserPreiskalkulation_getPreiskalkulationWerte
        AddHandler p_receiver.getStuecklisteGesamtpreis, AddressOf Me.UserPreiskalkulation_getStuecklisteGesamtpreis
        AddHandler p_receiver.getStueckliste, AddressOf Me.UserPreiskalkulation_getStueckliste
    End Sub

    ''' <summary>
    ''' Detaches exactly the six handlers attached by the matching addHandlers overload.
    ''' RemoveHandler matches by method and target, so the order differs without effect, and
    ''' removing a handler that was never added does nothing.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.Warenkorb.UserPreiskalkulation_PVscout)
        RemoveHandler p_receiver.SetzeDatenbankenenAngebotdaten, AddressOf Me.mIBearbeitenDatenbankenAngebotsdaten_Click
        RemoveHandler p_receiver.getStueckliste, AddressOf Me.UserPreiskalkulation_getStueckliste
        RemoveHandler p_receiver.getAnlagengroesseByStueckliste, AddressOf Me.UserPreiskalkulation_getAnlagengroeseByStueckliste
        RemoveHandler p_receiver.setPreiskalkulationWerte, AddressOf Me.UserPreiskalkulation_setPreiskalkulationWerte
        RemoveHandler p_receiver.getPreiskalkulationWerte, AddressOf Me.UserPreiskalkulation_getPreiskalkulationWerte
        RemoveHandler p_receiver.getStuecklisteGesamtpreis, AddressOf Me.UserPreiskalkulation_getStuecklisteGesamtpreis
    End Sub

    ''' <summary>
    ''' Asks the form's listeners for the bill of materials on behalf of the price calculation
    ''' control.
    ''' </summary>
    Public Sub UserPreiskalkulation_getStueckliste(ByVal p_sender As Object,
                                                  ByRef r_Stueckliste As Galnelio.Stueckliste.BillOfMaterials)
        ' TypeOf on Nothing is False, so a null sender is dropped here as well. The caller's
        ' r_Stueckliste then stays unchanged, which is also what happens when nothing listens on
        ' GetMaterialliste.
        If TypeOf p_sender Is GUI.Warenkorb.UserPreiskalkulation_PVscout Then
            RaiseEvent GetMaterialliste(p_sender, r_Stueckliste)
        End If

    End Sub

    ''' <summary>
    ''' Übergibt die Anlagengröße welche in der pKalkuationszeile definiert ist.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="r_Anlagengroesse"></param>
    ''' <remarks></remarks>
    Public Sub UserPreiskalkulation_getAnlagengroeseByStueckliste(ByVal p_sender As Object, _
                                                   ByRef r_Anlagengroesse As Decimal)
        ' The explicit Nothing test gives the same result as TypeOf alone. A dropped request
        ' leaves r_Anlagengroesse at whatever value the caller passed in, so callers should preset
        ' a sensible default such as zero.
        If p_sender Is Nothing = False AndAlso TypeOf p_sender Is GUI.Warenkorb.UserPreiskalkulation_PVscout Then
            RaiseEvent GetAnlagengroesseByStueckliste(p_sender, r_Anlagengroesse)
        End If

    End Sub

    ''' <summary>
    ''' Übergibt die Anlagengröße welche in der pKalkuationszeile definiert ist.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="r_Anlagengroesse"></param>
    ''' <remarks></remarks>
    Public Sub UserPreiskalkulation_getAnlagengroese(ByVal p_sender As Object, _
                                                   ByRef r_Anlagengroesse As Decimal)
        ' Same guard as the stock-list variant, but raises GetAnlagengroesse instead of
        ' GetAnlagengroesseByStueckliste, so a different listener supplies the size.
        If p_sender Is Nothing = False AndAlso TypeOf p_sender Is GUI.Warenkorb.UserPreiskalkulation_PVscout Then
            RaiseEvent GetAnlagengroesse(p_sender, r_Anlagengroesse)
        End If

    End Sub

    ''' <summary>
    '''Übergibt die Werte des Preiskalkulation fenster sobald sich ein Wert verändert hat
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="r_ZeilenExtras"></param>
    ''' <param name="r_summe"></param>
    ''' <param name="r_rabatt"></param>
    ''' <remarks></remarks>
    Public Sub UserPreiskalkulation_getPreiskalkulationWerte(ByVal p_sender As Object, _
                                                             ByRef r_ZeilenExtras As Dictionary(Of Integer, List(Of String)), _
                                                             ByRef r_summe As Decimal, _
                                                             ByRef r_rabatt As Decimal)
        ' All three results are ByRef, so a listener may replace the dictionary instance itself as
        ' well as the sum and discount. On a dropped request all three keep the caller's values.
        If p_sender Is Nothing = False AndAlso TypeOf p_sender Is GUI.Warenkorb.UserPreiskalkulation_PVscout Then
            RaiseEvent GetPreiskalkulationsWerte(p_sender, r_ZeilenExtras, r_summe, r_rabatt)
        End If
    End Sub

    ''' <summary>
    ''' Setzt die Preiskalkulationswerte auf Projekt wenn sie von der usercontrol aus verändert wurden.
    ''' </summary>
    ''' <param name="p_sender">Gibt an welche Usercontrol diesen Event ausgelöst hat.</param>
    ''' <param name="p_ZeilenExtras">Gibt die extrawerte der Bearbeitungszeile an.</param>
    ''' <param name="p_summe">Gibt den Summenwert der Kalkulation an.</param>
    ''' <remarks></remarks>
    Public Sub UserPreiskalkulation_setPreiskalkulationWerte(ByVal p_sender As Object, _
                                                             ByVal p_ZeilenExtras As Dictionary(Of Integer, List(Of String)), _
                                                             ByVal p_summe As Decimal, _
                                                             ByVal p_rabatt As Decimal)
        ' The dictionary is passed ByVal, but only the reference is copied, so listeners receive
        ' the control's own dictionary object and any change they make to it is visible to the
        ' control.
        If p_sender Is Nothing = False AndAlso TypeOf p_sender Is GUI.Warenkorb.UserPreiskalkulation_PVscout Then
            RaiseEvent SetPreiskalkulationWerte(p_sender, p_ZeilenExtras, p_summe, p_rabatt)
        End If
    End Sub

    Public Sub UserPreiskalkulation_getStuecklisteGesamtpreis(ByVal p_sender As Object, _
                                                              ByRef r_StuecklisteGesamtpreis As Decimal, _
                                                              ByVal p_NeuBerechnen As Boolean)
        ' p_NeuBerechnen is passed through unchanged, so the listener alone decides whether to
        ' recompute the total or return a stored one.
        If TypeOf p_sender Is GUI.Warenkorb.UserPreiskalkulation_PVscout Then
            RaiseEvent GetStuecklisteGesamtpreis(p_sender, r_StuecklisteGesamtpreis, p_NeuBerechnen)
        End If
    End Sub

#End Region

#Region "Event Usermanuelle nachverkabelung"
    Public Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserManuelleNachverschaltung)
    End Sub
    Public Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserManuelleNachverschaltung)
    End Sub
#End Region

#Region "UserBanner"
    ''' <summary>
    ''' License activation requests from the banner go straight to a shared module method rather
    ''' than through a form event, so no listener on the form is involved.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As Galnelio.Controls.UserBanner)
        ' AddressOf on a module method needs no instance, so the matching RemoveHandler finds the
        ' same delegate without a reference to this form.
        AddHandler p_receiver.StarteAktivierung, AddressOf ModMelvaToLizenz.showFrmAktivierungsAssistent
    End Sub

    Public Sub removeHandlers(ByRef p_receiver As Galnelio.Controls.UserBanner)
        RemoveHandler p_receiver.StarteAktivierung, AddressOf ModMelvaToLizenz.showFrmAktivierungsAssistent
    End Sub

#End Region

#Region "Ausdrucken"


#Region "Menuitem: starteAusdruckVomMenuItemAusEvent"
    ''' <summary>
    ''' Übertragt den Requester der Anzeigen und Ausgabe Klick auf,
    ''' hier aus der Mainform.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event starteAusdruckVomMenuItemAus As starteAusdruckVomMenuItemAusEventHandler

    ''' <summary>
    ''' Both print menu items raise one event. The Boolean is True for the preview item and False
    ''' for direct project printing, and menu sender and arguments are passed along unchanged.
    ''' </summary>
    Private Sub mIDateiDruckenVorschau_Click(sender As Object, e As EventArgs)
        RaiseEvent starteAusdruckVomMenuItemAus(sender, e, True)
    End Sub
    Private Sub mIDateiProjektDrucken_Click(sender As Object, e As EventArgs)
        RaiseEvent starteAusdruckVomMenuItemAus(sender, e, False)
    End Sub
#End Region

#End Region


#Region "Modulgruppe"
#Region "dokumentationseinstellungen gui komponente einbinden"

    ''' <summary>
    ''' Attaches the four cabling requests: valid cables, cable run recalculation, writing project
    ''' values to the GUI, and resetting to the default cabling.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserVerkabelung)
        AddHandler p_receiver.userVerkabelung_holeGueltigeKabelAusDatenbank, AddressOf Me.userVerkabelung_holeGueltigeKabelAusDatenbank_click
        AddHandler p_receiver.userVerkabelung_SetzeKabelStreckeUndBerechneWerte, AddressOf Me.userVerkabelung_SetzekabelstreckeundBerechneWerte_change
        AddHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf Me.VorschlaguserVerkabelung1_schreibeProjektWerteAufDieGui
        AddHandler p_receiver.setzeDefaultVerkabelung, AddressOf Me.userverkabelung_setzeDefaultVerkabelung
    End Sub

    ''' <summary>
    ''' Detaches the same four handlers attached above, so attach and detach stay symmetric per
    ''' control.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserVerkabelung)
        RemoveHandler p_receiver.userVerkabelung_SetzeKabelStreckeUndBerechneWerte, AddressOf Me.userVerkabelung_SetzekabelstreckeundBerechneWerte_change
        RemoveHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf Me.VorschlaguserVerkabelung1_schreibeProjektWerteAufDieGui
        RemoveHandler p_receiver.userVerkabelung_holeGueltigeKabelAusDatenbank, AddressOf Me.userVerkabelung_holeGueltigeKabelAusDatenbank_click
        RemoveHandler p_receiver.setzeDefaultVerkabelung, AddressOf Me.userverkabelung_setzeDefaultVerkabelung

    End Sub
#End Region

#Region "Dokumentationsseinstellungen gui komponete füllen und anzeigen"
    ''' <summary>
    ''' Schreibt die Projektwerte auf die GUI
    ''' </summary>
    ''' <param name="sender">object</param>
    ''' <param name="func"></param>
    ''' <remarks></remarks>
    Sub VorschlaguserVerkabelung1_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As GUI.Auslegung.UserVerkabelung.schreibeWerte)
        ' Only a cabling control may request the write-back. The delegate func is handed on so the
        ' listener can fill the control's fields without knowing its type.
        If TypeOf sender Is GUI.Auslegung.UserVerkabelung Then
            RaiseEvent frmMain_VerkabelungVonProjektAufDieGui(sender, func)
        End If
    End Sub

#End Region

#Region "holt gültige kabelüberschriften usw runter zwecks abfüllen"
    ''' <summary>
    ''' Verlangt die gültigen Kabel aus der Datenbank.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="func">Delegatefunktion welche die Kabel einträgt.</param>
    ''' <param name="p_VerschaltungsIndex"></param>
    ''' <param name="p_startId">Startindex/Bezug auf die Kabelquelle/ StringgruppenIndex</param>
    ''' <remarks></remarks>
    Sub userVerkabelung_holeGueltigeKabelAusDatenbank_click(ByVal sender As Object, ByVal func As GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel, ByVal p_VerschaltungsIndex As Integer, ByVal p_startId As Galnelio.Typ.PerepherieIndex, ByVal p_endId As Galnelio.Typ.PerepherieIndex)
        ' Passes the interconnection index together with the start and end peripheral indexes, so
        ' the listener can restrict the cables to the segment between them. func receives the
        ' result. No sender type check is made here.
        RaiseEvent frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank(sender, func, p_VerschaltungsIndex, p_startId, p_endId)
    End Sub

#End Region

#Region "Übergibt die Kabelstreckenliste an diefFunktion"
    ''' <summary>
    ''' Übergibt die Kabelstreckenliste an die rückgebefunktion.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="func">r. Referenzrückbefunktion welche zurückgegeben werden soll.</param>
    ''' <param name="p_kabelstreckenliste">Verkabelung String für String jeden Pv-generator eigen.</param>
    ''' <param name="p_VerschaltungsIndex"></param>
    ''' <param name="p_startId"></param>
    ''' <remarks></remarks>
    Sub userVerkabelung_SetzekabelstreckeundBerechneWerte_change(ByVal sender As Object, ByVal func As GUI.Auslegung.UserVerkabelungitem.schreibeberechneteWerte, ByVal p_kabelstreckenliste As Galnelio.Auslegung.Verkabelung.StreckeList, ByVal p_VerschaltungsIndex As Integer, ByVal p_startId As Galnelio.Typ.PerepherieIndex, ByVal p_endId As Galnelio.Typ.PerepherieIndex)
        ' The cable run list is forwarded as given, and the listener returns computed values
        ' through func rather than through a return value.
        RaiseEvent frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte(sender, func, p_kabelstreckenliste, p_VerschaltungsIndex, p_startId, p_endId)
    End Sub

#End Region

#Region "SetzeDefaultverkabelung"
    ''' <summary>
    ''' Setzt die Defaultverkabelung bei einer Verschaltung.
    ''' Es muß kein verkabelungsblock übergeben werden.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="p_VerschaltungsIndex">Index der Verschaltung welche neu gesetzt werden soll.</param>
    ''' <remarks></remarks>
    Sub userverkabelung_setzeDefaultVerkabelung(ByVal sender As Object, ByVal p_VerschaltungsIndex As Integer)
        ' Only the interconnection index is needed, so no cabling block is passed.
        RaiseEvent frmMain_SetzeDefaultVerkabelung(sender, p_VerschaltungsIndex)
    End Sub

#End Region
#End Region


#Region "Menu EinstellungenAnwenderdaten_Click"
    ''' <summary>
    ''' The menu's sender and arguments are discarded; listeners receive the form itself, presumably
    ''' to use as owner for any dialog they open.
    ''' </summary>
    Private Sub mIEinstellungenAnwenderdaten_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeAnwenderdaten(Me)
    End Sub

    ''' <summary>
    ''' Same pattern as the user data item: the form is passed as the only argument.
    ''' </summary>
    Private Sub mIEinstellungenBenutzer_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeEinstellungenBenutzer(Me)
    End Sub

    ''' <summary>
    ''' Project settings follow the same pattern, with the form as the only argument.
    ''' </summary>
    Private Sub mIEinstellungenProjekt_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeEinstellungenProjekt(Me)
    End Sub
#End Region

End Class
