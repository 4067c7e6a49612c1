' Relays location input from UserStandort controls to the form's own events and keeps the form's
' language-dependent parts current. addHandlers attaches sixteen of the control's events to
' private handlers in this form, and removeHandlers detaches the same sixteen, so a control should
' go through both in pairs. Most handlers re-raise the incoming values, along with any delegate
' the control supplies, under the form's own events. Two handlers also drive the map: a supplier
' change recentres it on userStandort1, and a land-and-place request updates its region text. A
' language change retranslates the form, then stores the chosen culture.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only by initBindingDelegations, with the form itself as sender and empty event args,
    ''' so only handlers subscribed at that moment take part.
    ''' </summary>
    Public Event eventBindingDelegations As eventBindingDelegationsEventHandler
    Private Sub initBindingDelegations()
        RaiseEvent eventBindingDelegations(Me, New System.EventArgs)

    End Sub

#Region "sprache"

    ''' <summary>
    ''' Translates shared resources first and then this form's texts, and only afterwards sets the
    ''' NationalHNN visibility.
    ''' </summary>
    Friend Sub setzeSprache(p_translateOwedForms As Boolean)
        Try
            clsLanguageHelper.translate()
            clsLanguageHelper.translateForm(Me)

            ' NationalHNN is shown only when the language equals LIZENZ_ENGLISCH and the licence
            ' reports national HNN; every other language hides it.
            If REN.Language = clsSprache.RB_ALL_Namen.LIZENZ_ENGLISCH Then
                Me.NationalHNN.Visible = clsLizenz.hatNationaleHNN()
            Else
                Me.NationalHNN.Visible = False
            End If

        Catch ex As Exception
            ' The exception is not rethrown: its message and stack trace go to ExceptionHandling
            ' and the method returns, keeping whatever translation had already run.
            ExceptionHandling.handleException(ex.Message & "FrmMain: Erstellen der HNN für LieferantenListe" & ex.StackTrace)
        End Try
    End Sub
    Private Sub LanguageChanged(sender As Object)
        Me.setzeSprache(True)
        ' The chosen language is stored in the settings, which the start reads (as FrmMain.16 does).
        ModPVscout.g_SettingsApplication.Kultur = Galnelio.Sprache.Sprache.CurrentCultureInfo
        ' Save comes after the assignment, so the stored value is the culture that is active once
        ' setzeSprache has run.
        ModPVscout.g_SettingsApplication.Save()

    End Sub

#End Region '/sprache

#Region "Standort"

    ''' <summary>
    ''' Übergibt den Handle UserStandort
    ''' </summary>
    ''' <param name="p_receiver"></param>
    ''' <remarks></remarks>
    Public Sub addHandlers(ByRef p_receiver As UserStandort)
        ' Every AddHandler here has a matching RemoveHandler in removeHandlers. Calling this twice
        ' for the same control attaches each handler twice, so every event would then be forwarded
        ' twice.
        AddHandler p_receiver.StadtabstandChanged, AddressOf userStandort1_StadtabstandChanged
        AddHandler p_receiver.SchneelastzoneChanged, AddressOf userStandort1_SchneelastzoneChanged
        AddHandler p_receiver.windlastzoneChanged, AddressOf userStandort1_WindlastzoneChanged
        AddHandler p_receiver.StandortHoleBenutzerHNN, AddressOf userStandort1_StandortHoleBenutzerHNNAusProjekt
        AddHandler p_receiver.StandortSetzeZurueckBenutzerHNN, AddressOf userStandort1_StandortSetzeZurueckBenutzerHNNAusProjekt
        AddHandler p_receiver.gelaendeKategorieChanged, AddressOf userStandort1_GelaendeKategorieChanged
        AddHandler p_receiver.LieferantChanged, AddressOf userStandort1_LieferantChanged
        AddHandler p_receiver.TieflandChanged, AddressOf userStandort1_TieflandChanged
        AddHandler p_receiver.OrtChanged, AddressOf userStandort1_OrtChanged
        AddHandler p_receiver.HoleLieferantVonStandort, AddressOf userStandort1_HoleLieferantVonStandort
        AddHandler p_receiver.isOnLoading, AddressOf userStandort1_isOnLoading
        AddHandler p_receiver.KuestenabstandChanged, AddressOf userStandort1_KuestenabstandChanged
        ' StandortSchreibeBenutzerHNN shares its handler with StandortSetzeZurueckBenutzerHNN, so
        ' both events run the same code in this form.
        AddHandler p_receiver.StandortSchreibeBenutzerHNN, AddressOf userStandort1_StandortSetzeZurueckBenutzerHNNAusProjekt
        AddHandler p_receiver.lasteingabeChanged, AddressOf userStandort1_LasteingabeChanged
        AddHandler p_receiver.standortdatenHolen, AddressOf userStandort1_StandortdatenHolen
        AddHandler p_receiver.standortSetzeLandUndOrt, AddressOf userStandort1_StandortSetzeLandUndOrt

    End Sub
    ''' <summary>
    ''' Detaches the same sixteen handlers as addHandlers; the order differs, which has no effect.
    ''' In Visual Basic, removing a handler that was never attached raises no error.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As UserStandort)
        RemoveHandler p_receiver.StadtabstandChanged, AddressOf userStandort1_StadtabstandChanged
        RemoveHandler p_receiver.isOnLoading, AddressOf userStandort1_isOnLoading
        RemoveHandler p_receiver.windlastzoneChanged, AddressOf userStandort1_WindlastzoneChanged
        RemoveHandler p_receiver.StandortSchreibeBenutzerHNN, AddressOf userStandort1_StandortSetzeZurueckBenutzerHNNAusProjekt
        RemoveHandler p_receiver.standortdatenHolen, AddressOf userStandort1_StandortdatenHolen
        RemoveHandler p_receiver.KuestenabstandChanged, AddressOf userStandort1_KuestenabstandChanged
        RemoveHandler p_receiver.lasteingabeChanged, AddressOf userStandort1_LasteingabeChanged
        RemoveHandler p_receiver.TieflandChanged, AddressOf userStandort1_TieflandChanged
        RemoveHandler p_receiver.StandortSetzeZurueckBenutzerHNN, AddressOf userStandort1_StandortSetzeZurueckBenutzerHNNAusProjekt
        RemoveHandler p_receiver.SchneelastzoneChanged, AddressOf userStandort1_SchneelastzoneChanged
        RemoveHandler p_receiver.LieferantChanged, AddressOf userStandort1_LieferantChanged
        RemoveHandler p_receiver.HoleLieferantVonStandort, AddressOf userStandort1_HoleLieferantVonStandort
        RemoveHandler p_receiver.gelaendeKategorieChanged, AddressOf userStandort1_GelaendeKategorieChanged
        RemoveHandler p_receiver.StandortHoleBenutzerHNN, AddressOf userStandort1_StandortHoleBenutzerHNNAusProjekt
        RemoveHandler p_receiver.OrtChanged, AddressOf userStandort1_OrtChanged
        RemoveHandler p_receiver.standortSetzeLandUndOrt, AddressOf userStandort1_StandortSetzeLandUndOrt

    End Sub
    Private Sub userStandort1_KuestenabstandChanged(ByVal p_Value As Double)
        ' The distance is passed on unchanged; with no subscriber, RaiseEvent does nothing and the
        ' value is dropped.
        RaiseEvent KuestenabstandWechseln(p_Value)
    End Sub
    ''' <summary>
    ''' Event wenn StadtabstandChanged ausgelöst wird
    ''' </summary>
    ''' <param name="p_Value">der aktualisierte Stadtabstand</param>
    ''' <remarks></remarks>
    Private Sub userStandort1_StadtabstandChanged(ByVal p_Value As Double)
        RaiseEvent StadtabstandWechseln(p_Value)

    End Sub
    Private Sub userStandort1_LasteingabeChanged(ByVal sender As Object, ByVal p_Activeated As Boolean, ByVal p_Wind As Double, ByVal p_Schnee As Double)
        RaiseEvent LasteingabeWechseln(sender, p_Activeated, p_Wind, p_Schnee)
    End Sub
    Private Sub userStandort1_TieflandChanged(ByVal sender As Object, ByVal p_Activeated As Boolean)
        RaiseEvent TieflandWechseln(sender, p_Activeated)
    End Sub

    ''' <summary>
    ''' gibt einen Aufruf an die Kartenanzeige weiter
    ''' </summary>
    ''' <param name="sender">das Objekt, welches in Userstandort das Event aufgelöst hat</param>
    Private Sub userStandort1_StandortSetzeLandUndOrt(sender As Object, e As EventArgs, p_land As String, p_ort As String, p_lieferant As String)

        ' With a null or empty supplier the map region is the place name alone. Otherwise the
        ' supplier is wrapped in the VOR_NR and NACH_NR resource texts and appended, so place "A"
        ' with supplier "7" gives "A", then the VOR_NR text, "7", then the NACH_NR text.
        If String.IsNullOrEmpty(p_lieferant) Then
            Me.standortupdateGoogleMap.updateRegion(p_ort)
        Else
            Me.standortupdateGoogleMap.updateRegion(p_ort & RB_Sprache.get(RB_Sprache.Moegliche.VOR_NR) & p_lieferant & RB_Sprache.get(RB_Sprache.Moegliche.NACH_NR))
        End If
    End Sub
    Private Sub userStandort1_GelaendeKategorieChanged(ByVal sender As Object, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_func As UserStandort.delegateSchreibeWerte)
        ' The control's delegate is passed through untouched; this form never calls it, only the
        ' event's subscribers can.
        RaiseEvent GelaendeKategorieChanged(sender, p_Gelaendekategorie, p_func)
    End Sub
    Private Sub userStandort1_HoleLieferantVonStandort(ByVal sender As Object, ByVal p_kompletteID As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
        RaiseEvent HoleLieferantVonStandort(sender, p_kompletteID, p_func)

    End Sub
    Private Sub userStandort1_LieferantChanged(ByVal sender As Object, ByVal kompletteID As String, ByVal land As String, ByVal p_lieferant As Galnelio.Standort.Typ.Lieferant, ByVal func As UserStandort.delegateSchreibeWerte, ByVal pManuelleLasteingabe As Boolean)
        ' All six arguments are forwarded before the map is moved, so subscribers run first.
        RaiseEvent LieferantChanged(sender, kompletteID, land, p_lieferant, func, pManuelleLasteingabe)
        ' Uses the form's own userStandort1 rather than sender, so the map follows that control
        ' even when another UserStandort raised the event.
        Me.cbListeLieferant_GoogleMapStellerLatLnLng(Me.userStandort1)
    End Sub


    Private Sub userStandort1_OrtChanged(ByVal sender As Object, ByVal kompletteID As String, ByVal func As UserStandort.delegateSchreibeWerte, ByVal land As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
        ' Re-raised as StandortChanged with the arguments in the same order and both delegates
        ' unchanged.
        RaiseEvent StandortChanged(sender, kompletteID, func, land, p_func)

    End Sub
    Private Sub userStandort1_SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_func As UserStandort.delegateSchreibeWerte)
        RaiseEvent SchneelastzoneChanged(sender, p_Schneelastzone, p_func)

    End Sub
    Private Sub userStandort1_StandortdatenHolen(ByVal sender As Object, ByVal func As UserStandort.delegateSchreibeWerte)
        ' Only a UserStandort sender is forwarded to schreibeStandortAufGui; any other sender is
        ' ignored without an error.
        If TypeOf sender Is UserStandort Then
            RaiseEvent schreibeStandortAufGui(sender, func)
        End If

    End Sub
    Private Sub userStandort1_WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_func As UserStandort.delegateSchreibeWerte)
        RaiseEvent WindlastzoneChanged(sender, p_Windlastzone, p_func)

    End Sub
    Private Sub userStandort1_StandortHoleBenutzerHNNAusProjekt(ByVal sender As Object, ByVal func As UserStandort.setzeBenutzerHNNUserStandorteDiagramm)
        ' Forwards sender and the diagram delegate unchanged under the form's
        ' standortHoleBenutzerHNNAusProjekt event.
        RaiseEvent standortHoleBenutzerHNNAusProjekt(sender, func)
    End Sub

#End Region 'sub standort

End Class
