' Provides the inverter filter page of the design section, which the navigation frame drives
' through setAktiv and setDeaktiv. On activation the page raises eventWerteLaden to get any stored
' filter and chosen article numbers. It then loads the inverter list, which may be narrowed by a
' size-dependent factor. After that it restores the filter, the list view, the notices and the
' fixed layout. On deactivation it writes the control values back into the filter. ReloadMe reads
' the limit fields and the checked items again.
Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Meldungen"
#End Region

#Region "Navigation Implementierung"

#Region "Steuerung"
    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        ' Stays 0 if Anlagengroesse fits none of the ranges below, for example NaN, because every
        ' comparison is then false.
        Dim faktor As Double
        If Me.DesignMode Then
            Return
        End If

        ' Writes the current control values into the filter before the event handlers read the
        ' stored state.
        initFilterParametersInFilter()

        Dim filterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter = Nothing
        Dim lstGewaehlteWechselrichterArtikelnummern As List(Of String) = Nothing
        ' Both filterWechselrichter and lstGewaehlteWechselrichterArtikelnummern start as Nothing
        ' and stay so unless a handler supplies them; every later branch depends on that.
        RaiseEvent eventWerteLaden(Me, m_GespeicherteFilter, filterWechselrichter, lstGewaehlteWechselrichterArtikelnummern, m_minValueACNennleistung, m_maxValueACNennleistung, m_minValueDCNennleistung, m_maxValueDCNennleistung, m_minValueACNennleistung_Total, m_maxValueACNennleistung_Total)

        faktor = 0
        ' Examples: 3.5 gives 1, 10 gives 0.95 and 20 gives 0.9.
        Dim anlagengroesse As Double = ModPVscout.g_projekt.Anlagengroesse
        If anlagengroesse < 4 Then
            faktor = 1
        ElseIf anlagengroesse >= 4 AndAlso anlagengroesse < 15 Then
            faktor = 0.95
        ElseIf anlagengroesse >= 15 Then
            faktor = 0.9
        End If

        ' The inverter list is replaced only when no filter came back. A restored filter keeps the
        ' current list; the page's first activation has none yet and loads it (the count written
        ' below reads it).
        If filterWechselrichter Is Nothing OrElse m_ListeWR Is Nothing Then
            ' The full database is loaded unless the country is "XX" and the dimensioning filter
            ' is active. Only then is each inverter tested with passtZumFaktor against the factor.
            ' The factor panel and labels are hidden only when that filter is inactive.
            If ModPVscout.g_projekt.Standort.Land <> "XX" OrElse Not ModPVscout.istDimensionierungsfilterAktiv() Then
                If Not ModPVscout.istDimensionierungsfilterAktiv() Then
                    pnlDimensionierungsfaktor.Visible = False
                    lblDimensionierungsfaktor.Visible = False
                    lblDimensionierungsfaktorHinweis.Visible = False
                End If
                setWechselrichterListe(ModPVscout.getWechselrichterDatabase().ToArray())
            Else
                Dim lstWechselrichter As List(Of PVscout.Artikel.Wechselrichter) = ModPVscout.getWechselrichterDatabase()
                setWechselrichterListe(lstWechselrichter.Where(Function(wr) passtZumFaktor(wr, faktor)).ToArray())
            End If
        End If

        ' The filter selection is set by name only when a stored collection and a returned filter
        ' both exist and the collection knows a non-empty name for it. Otherwise it is cleared.
        If m_GespeicherteFilter Is Nothing OrElse filterWechselrichter Is Nothing Then
            setFilterAuswahl(String.Empty, False)
        Else
            Dim selectedFilterModel As String = m_GespeicherteFilter.getName(filterWechselrichter)
            If String.IsNullOrEmpty(selectedFilterModel) Then
                setFilterAuswahl(String.Empty, False)
            Else
                setFilterAuswahl(selectedFilterModel, True)
            End If
        End If

        initFilterParametersInControl(filterWechselrichter)

        ' NSRBeachten comes first from the returned filter, then from the project's filter. If
        ' neither exists and the country is "XX", it is forced on in both the page and the
        ' project; otherwise m_NSRBeachten keeps its earlier value.
        If filterWechselrichter IsNot Nothing Then
            m_NSRBeachten = filterWechselrichter.NSRBeachten
        ElseIf ModPVscout.g_projekt.FilterWechselrichter IsNot Nothing Then
            m_NSRBeachten = ModPVscout.g_projekt.FilterWechselrichter.NSRBeachten
        ElseIf ModPVscout.g_projekt.Standort IsNot Nothing AndAlso ModPVscout.g_projekt.Standort.Land = "XX" Then
            m_NSRBeachten = True
            ModPVscout.g_projekt.NSRBeachten = True
        End If

        updateNSRAnzeige()
        ' The list view is filled before the chosen article numbers are applied, so those numbers
        ' can find their items.
        fillListView(getGefilterteWechselrichter())
        setGewaehlteWechselrichterArtikelnummern(lstGewaehlteWechselrichterArtikelnummern)
        aktualisiereAnzeige()
        pnlFilterParameter.Visible = True
        pnlWechselrichterAuswahl.Visible = True

        Dim gesamtleistung As Double = getAnlagenleistung()
        ' Both notices are hidden first, so at most one of the checks below shows again.
        Navigator.hideMessage(Me, msg_objZubehoerVonWRHerstellerBenoetigtVereinfacht)
        Navigator.hideMessage(Me, msg_objZubehoerVonWRHerstellerBenoetigt)

        If ModPVscout.istNetzschutzpruefungAktiv() Then
            ' With the check active and country "XX": 20 shows the simplified notice unless
            ' Nulleinspeisung is set, 50 always shows it, and 120 shows the full notice. Other
            ' countries get no notice.
            If gesamtleistung < 30 AndAlso ModPVscout.g_projekt.Standort.Land = "XX" AndAlso Not ModPVscout.g_projekt.Nulleinspeisung Then
                Navigator.showMessageWithThread(Me, msg_objZubehoerVonWRHerstellerBenoetigtVereinfacht)
            ElseIf gesamtleistung >= 30 AndAlso gesamtleistung < 100 AndAlso ModPVscout.g_projekt.Standort.Land = "XX" Then
                Navigator.showMessageWithThread(Me, msg_objZubehoerVonWRHerstellerBenoetigtVereinfacht)
            ElseIf gesamtleistung >= 100 AndAlso ModPVscout.g_projekt.Standort.Land = "XX" Then
                Navigator.showMessageWithThread(Me, msg_objZubehoerVonWRHerstellerBenoetigt)
            End If
        End If

        ' A returned filter without a dimensioning factor takes the one computed above, for
        ' example 0.95D for a size of 10.
        If filterWechselrichter IsNot Nothing AndAlso filterWechselrichter.Dimensionierungsfaktor = 0D Then
            filterWechselrichter.Dimensionierungsfaktor = CDec(faktor)
        End If

        ' Without a returned filter, both branches load the standard filter. A returned filter is
        ' loaded and its checked article numbers are re-applied to the list view.
        If filterWechselrichter Is Nothing Then
            If m_GespeicherteFilter Is Nothing OrElse m_GespeicherteFilter.getNamen.Count = 0 Then
                'Falls kein Filter gespeichert ist, mach ich auf alle Fälle einen lokalen
                'filter
                ladeFilter(getStandardFilter(), getWechselrichterListe())
            Else
                ladeFilter(getStandardFilter(), getWechselrichterListe())
            End If
        Else
            ladeFilter(filterWechselrichter, getWechselrichterListe())
            checkeCheckboxenListView(filterWechselrichter.CheckedArtikelnummerListe)
        End If

        ' Or evaluates both tests. The storage checkbox is shown and enabled only for a non-empty
        ' value other than "YY".
        If String.IsNullOrEmpty(ModPVscout.g_projekt.Stromspeicher) Or ModPVscout.g_projekt.Stromspeicher = "YY" Then
            ckbxStromspeicherTauglich.Visible = False
            ckbxStromspeicherTauglich.Enabled = False
        Else
            ckbxStromspeicherTauglich.Visible = True
            ckbxStromspeicherTauglich.Enabled = True
        End If

        setAktiv4ct(True)

        ' Panel positions and colours are reapplied on every activation, so they do not depend on
        ' the designer layout.
        pnlLeistung.Top = 345
        pnlLeistung.Left = 200
        pnlSpeziell.Left = 82
        pnlSpeziell.Top = 0
        pnlSonstige.Left = 230
        pnlKonzept.Left = 261
        pnlAuswahl.Height = 70
        pnlHersteller.Top = 85
        pnlFilterListe.Top = 152
        pnlFilterListe.Height = 160
        ckbxmitTransformator.BackColor = SystemColors.Control
        ckbxmitTransformator.ForeColor = SystemColors.ControlText
        ckbxStromspeicherTauglich.BackColor = SystemColors.Control
        ckbxStromspeicherTauglich.ForeColor = SystemColors.ControlText
        ckbxohneTransformator.BackColor = SystemColors.Control
        ckbxohneTransformator.ForeColor = SystemColors.ControlText
        lblHinweisSpeicher.BackColor = SystemColors.Control
        lblHinweisSpeicher.ForeColor = SystemColors.GrayText
        lvWechselrichter.Cursor = Cursors.Default

        ' Any exception from resetting the scroll positions or from the resize call is discarded.
        ' The resize handler is forced once only, the first time the page is wider than 700, and
        ' m_init marks that this has happened.
        Try
            splitFilter.Panel2.VerticalScroll.Value = 0
            splitFilter.Panel2.HorizontalScroll.Value = 0
            If Me.Width > 700 AndAlso Not m_init Then
                m_init = True
                UserFilterWechselrichter_Resize(Me, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Updates are switched off before the control values are copied into the filter, and the 4ct
    ''' state is cleared last.
    ''' </summary>
    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        setUpdateAktiv(False)
        initFilterParametersInFilter()
        setAktiv4ct(False)
    End Sub
#End Region

    ''' <summary>
    ''' Leaving the page is never blocked.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function
    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCAUSLEGUNGWECHSELRICHTERFILTER
    End Function
#End Region

#Region "IReloadable Implementierung"
    ''' <summary>
    ''' Each empty limit field becomes 0. Non-numeric text makes CDec or CInt throw, because the
    ''' values are not validated first.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        Dim mindcNennleistung As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(tbxDCMin.Text) Then
            mindcNennleistung = 0
        Else
            mindcNennleistung = CDec(tbxDCMin.Text)
        End If

        Dim maxdcNennleistung As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(tbxDCMax.Text) Then
            maxdcNennleistung = 0
        Else
            maxdcNennleistung = CDec(tbxDCMax.Text)
        End If

        Dim minacNennleistung As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(tbxACMin.Text) Then
            minacNennleistung = 0
        Else
            minacNennleistung = CDec(tbxACMin.Text)
        End If

        Dim maxacNennleistung As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(tbxACMax.Text) Then
            maxacNennleistung = 0
        Else
            maxacNennleistung = CDec(tbxACMax.Text)
        End If

        Dim anzahlMPPTracker As Integer = Integer.MinValue
        If String.IsNullOrEmpty(cbxMPPTracker.Text) Then
            anzahlMPPTracker = 0
        Else
            anzahlMPPTracker = CInt(cbxMPPTracker.Text)
        End If

        Dim List As New List(Of String)

        ' Item names are collected only when "only selected" is checked; otherwise the list stays
        ' empty.
        If ckbxNurAusgewaehlte.Checked Then
            For Each item As ListViewItem In lvWechselrichter.Items
                If item.Checked Then
                    List.Add(item.Name)
                End If
            Next
        End If
    End Sub
#End Region

End Class
End Namespace
