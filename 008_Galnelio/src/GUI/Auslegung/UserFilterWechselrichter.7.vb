' Copies every setting of an inverter filter object into this control's input fields, one block
' per criterion, and uses defaults when the filter is Nothing. Several defaults depend on
' project-wide state in ModPVscout.g_projekt: the location, storage funding, the oversizing flag
' and the system power. Range fields that end up empty or not positive are refilled from the
' m_min/m_max limit fields. Once all controls hold their final values, pruefeFilterEinstellungen
' runs. The project monitor then gets a transformerless-check message added or removed, based on
' the chosen technology and the modules on the roofs. The method also resets
' g_projekt.Ueberdimensionierung to False after using it.
Namespace GUI.Auslegung
    Partial Public Class UserFilterWechselrichter
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Methods"
        ''' <summary>
        ''' schreibt den übergebenen Wechselrichter Filter mit allen Einstellungen auf das GUI.
        ''' </summary>
        ''' <param name="p_FilterWechselrichter">zu setzender Wechselrichter Filter</param>
        ''' <remarks></remarks>
        Public Sub schreibeFilterWechselrichterAufGUI(p_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter)
            ' Status message object built once near the end and passed to both InfoAdd and
            ' InfoDelete of the project monitor.
            Dim objUserControl As Galnelio.Controls.StatusMonitor.Objekt
            ' Declared as Object because m_DCOptimierer can hold items of different types, and
            ' each item is type-tested before the cast.
            Dim optimierer As Object
            ' Counts every item of m_DCOptimierer, including non-matching types, so it stays equal
            ' to the index that SelectedIndex expects.
            Dim position As Integer
            Dim anlagenleistung As Double
            Dim einspeiseregelung As Galnelio.Typ.Einspeiseregelung
            Dim einspeiseregelungFilter As Galnelio.Typ.Einspeiseregelung

            'Leistungsbereiche ohne Filter auf Standardwerte setzen
            If p_FilterWechselrichter Is Nothing Then
                ' With no filter, the range texts get the limits here first. The DC and AC blocks
                ' below then blank them, and the fallback checks fill them with the same limits
                ' again, so the result is the same.
                m_MinDCLeistung.Text = m_minValueDCNennleistung.ToString(cBase.ZV.FORMATPRICE)
                m_MaxDCLeistung.Text = m_maxValueDCNennleistung.ToString(cBase.ZV.FORMATPRICE)
                m_MinACLeistung.Text = m_minValueACNennleistung.ToString(cBase.ZV.FORMATPRICE)
                m_MaxACLeistung.Text = m_maxValueACNennleistung.ToString(cBase.ZV.FORMATPRICE)
            End If

            'Hersteller
            If p_FilterWechselrichter IsNot Nothing Then
                ' Clears all manufacturer ticks first so that items checked for an earlier filter
                ' do not stay checked; only names found in the filter's list are checked again
                ' below.
                For Each item As ListViewItem In Me.ListViewFormatTupleTechnologieWandlerEnthalten.Items
                    item.Checked = False
                Next
                m_HerstellerAktiv.Checked = p_FilterWechselrichter.HerstellerAktiv

                ' With no manufacturers listed, the criterion is switched off whatever the stored
                ' flag says.
                If Me.ListViewFormatTupleTechnologieWandlerEnthalten.Items.Count <= 0 Then
                    m_HerstellerAktiv.Checked = False
                End If

                ' Matching uses exact string equality with item.Text. Any match also turns
                ' HerstellerAktiv on, so a matching list overrides a stored False. A duplicate
                ' name just checks the same item again.
                For Each hersteller As String In p_FilterWechselrichter.WechselrichterHerstellerFilterListe
                    For Each item As ListViewItem In Me.ListViewFormatTupleTechnologieWandlerEnthalten.Items
                        If hersteller = item.Text Then
                            item.Checked = True
                            m_HerstellerAktiv.Checked = True
                        End If
                    Next
                Next
            Else
                m_HerstellerAktiv.Checked = False
                For Each item As ListViewItem In Me.ListViewFormatTupleTechnologieWandlerEnthalten.Items
                    item.Checked = False
                Next
            End If

            'Demomodus
            If istDemoversion() Then
                If istDemomodusErlaubt() Then
                    If p_FilterWechselrichter IsNot Nothing Then
                        If p_FilterWechselrichter.Demomodus = Galnelio.Typ.Entscheidung.JA Then
                            m_Demomodus.Value = getText("")
                        Else
                            m_Demomodus.Value = getText(cBase.GUI.TypenWechselrichter.UNDEFINIERT)
                        End If
                    Else
                        m_Demomodus.Value = getText(cBase.GUI.TypenWechselrichter.UNDEFINIERT)
                    End If
                Else
                    m_Demomodus.Value = getText(cBase.GUI.TypenWechselrichter.UNDEFINIERT)
                End If
            Else
                If istDemomodusErlaubt() Then
                    If p_FilterWechselrichter IsNot Nothing Then
                        ' In full versions with demo mode allowed, the stored value goes to the
                        ' control unchanged.
                        m_Demomodus.Value = p_FilterWechselrichter.Demomodus
                    Else
                        ' Without a filter, the mode becomes NEIN when getDemomodusListe(True)
                        ' returns Nothing, and GEMISCHT otherwise.
                        If getDemomodusListe(True) Is Nothing Then
                            m_Demomodus.Value = Galnelio.Typ.EntscheidungErweitert.NEIN
                        Else
                            m_Demomodus.Value = Galnelio.Typ.EntscheidungErweitert.GEMISCHT
                        End If
                    End If
                Else
                    m_Demomodus.Value = Galnelio.Typ.EntscheidungErweitert.NEIN
                End If
            End If

            'Wechselrichtertechnologie
            m_TechnologieAktiv.Checked = True
            If p_FilterWechselrichter IsNot Nothing Then
                m_TechnologieAktiv.Checked = p_FilterWechselrichter.TechnologieAktiv
                ' Relies on the item order of m_TechnologieWechselrichter: index 0 for Trafolos =
                ' True, index 1 otherwise. The count checks keep SelectedIndex in range while the
                ' list is not filled, and in that case the old selection stays.
                If p_FilterWechselrichter.Trafolos Then
                    If m_TechnologieWechselrichter.Items.Count > 0 Then
                        m_TechnologieWechselrichter.SelectedIndex = 0
                    End If
                Else
                    If m_TechnologieWechselrichter.Items.Count > 1 Then
                        m_TechnologieWechselrichter.SelectedIndex = 1
                    End If
                End If
            Else
                m_TechnologieAktiv.Checked = False
                If m_TechnologieWechselrichter.Items.Count > 0 Then
                    m_TechnologieWechselrichter.SelectedIndex = 0
                End If
            End If

            'Phasen
            If p_FilterWechselrichter IsNot Nothing Then
                m_EinphasigAktiv.Checked = p_FilterWechselrichter.EinphasigAktiv
                ' The mapping here is the other way round from the technology block: Einphasig =
                ' True selects index 1 and False selects index 0.
                If p_FilterWechselrichter.Einphasig Then
                    If m_Einphasig.Items.Count > 1 Then
                        m_Einphasig.SelectedIndex = 1
                    End If
                Else
                    If m_Einphasig.Items.Count > 0 Then
                        m_Einphasig.SelectedIndex = 0
                    End If
                End If
            Else
                m_EinphasigAktiv.Checked = False
                If m_Einphasig.Items.Count > 0 Then
                    m_Einphasig.SelectedIndex = 0
                End If
            End If

            'Kaskadierung
            If p_FilterWechselrichter IsNot Nothing Then
                m_KaskadierungAktiv.Checked = p_FilterWechselrichter.KaskadierungAktiv
                If p_FilterWechselrichter.Kaskadierung Then
                    ' Both JA and NEIN need at least two items. With fewer items the control keeps
                    ' its earlier value, and only the Aktiv flag is taken from the filter.
                    If m_Kaskadierung.Items.Count > 1 Then
                        m_Kaskadierung.Value = Galnelio.Typ.Entscheidung.JA
                    End If
                Else
                    If m_Kaskadierung.Items.Count > 1 Then
                        m_Kaskadierung.Value = Galnelio.Typ.Entscheidung.NEIN
                    End If
                End If
            Else
                m_KaskadierungAktiv.Checked = False
                If m_Kaskadierung.Items.Count > 1 Then
                    m_Kaskadierung.Value = Galnelio.Typ.Entscheidung.JA
                End If
            End If

            'Leistungsbereiche
            'DC
            If p_FilterWechselrichter IsNot Nothing Then
                m_DCLeistungAktiv.Checked = p_FilterWechselrichter.DCLeistungAktiv
                ' CStr uses the current culture. The check below reads the text with the
                ' current culture as well.
                m_MinDCLeistung.Text = CStr(p_FilterWechselrichter.MinDCLeistung)
                m_MaxDCLeistung.Text = CStr(p_FilterWechselrichter.MaxDCLeistung)
            Else
                m_DCLeistungAktiv.Checked = False
                m_MinDCLeistung.Text = String.Empty
                m_MaxDCLeistung.Text = String.Empty
            End If

            ' Text that is not a number counts as 0, so "abc", "0" or an empty
            ' field fall back to the range limit.
            If String.IsNullOrEmpty(m_MinDCLeistung.Text) OrElse ModPVscout.ToDouble(m_MinDCLeistung.Text, 0) <= 0 Then
                m_MinDCLeistung.Text = m_minValueDCNennleistung.ToString(cBase.ZV.FORMATPRICE)
            End If

            If String.IsNullOrEmpty(m_MaxDCLeistung.Text) OrElse ModPVscout.ToDouble(m_MaxDCLeistung.Text, 0) <= 0 Then
                m_MaxDCLeistung.Text = m_maxValueDCNennleistung.ToString(cBase.ZV.FORMATPRICE)
            End If

            'AC
            If p_FilterWechselrichter IsNot Nothing Then
                m_ACLeistungAktiv.Checked = p_FilterWechselrichter.ACLeistungAktiv
                m_MinACLeistung.Text = CStr(p_FilterWechselrichter.MinACLeistung)
                m_MaxACLeistung.Text = CStr(p_FilterWechselrichter.MaxACLeistung)
            Else
                m_ACLeistungAktiv.Checked = False
                m_MinACLeistung.Text = String.Empty
                m_MaxACLeistung.Text = String.Empty
            End If

            If String.IsNullOrEmpty(m_MinACLeistung.Text) OrElse ModPVscout.ToDouble(m_MinACLeistung.Text, 0) <= 0 Then
                m_MinACLeistung.Text = m_minValueACNennleistung.ToString(cBase.ZV.FORMATPRICE)
            End If

            If String.IsNullOrEmpty(m_MaxACLeistung.Text) OrElse ModPVscout.ToDouble(m_MaxACLeistung.Text, 0) <= 0 Then
                m_MaxACLeistung.Text = m_maxValueACNennleistung.ToString(cBase.ZV.FORMATPRICE)
            End If

            'Mehrere MPP-Tracker
            If p_FilterWechselrichter IsNot Nothing Then
                m_MehrereMPPAktiv.Checked = p_FilterWechselrichter.MehrereMPPAktiv
                If p_FilterWechselrichter.MehrereMPP Then
                    If m_MehrereMPP.Items.Count > 0 Then
                        m_MehrereMPP.Value = Galnelio.Typ.Entscheidung.JA
                    End If
                Else
                    If m_MehrereMPP.Items.Count > 0 Then
                        m_MehrereMPP.Value = Galnelio.Typ.Entscheidung.NEIN
                    End If
                End If
            Else
                ' Without a filter, the multiple-MPP criterion starts switched on with JA, unlike
                ' most other criteria here, which start switched off.
                m_MehrereMPPAktiv.Checked = True
                If m_MehrereMPP.Items.Count > 0 Then
                    m_MehrereMPP.Value = Galnelio.Typ.Entscheidung.JA
                End If
            End If

            'Einspeiseregelung
            If p_FilterWechselrichter IsNot Nothing Then
                m_EinspeiseregelungAktiv.Checked = p_FilterWechselrichter.EinspeiseregelungAktiv

                ' The branch depends on the item count of m_Einspeiseregelung. Only with more than
                ' two items is UEBERDIMENSIONIERUNG mapped through. With fewer items that value
                ' falls to the Else branch and becomes KEINE_EINSPEISEREGELUNG, or
                ' EINSPEISEMANAGEMENT under the location condition.
                If m_Einspeiseregelung.Items.Count > 2 Then
                    ' The stored value is cast to the enum. Any value that is not one of the
                    ' listed members ends up in the Else branch.
                    einspeiseregelung = CType(p_FilterWechselrichter.Einspeiseregelung, Galnelio.Typ.Einspeiseregelung)

                    If einspeiseregelung = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG

                    ElseIf einspeiseregelung = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT

                    ElseIf einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL

                    ElseIf einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL

                    ElseIf einspeiseregelung = Galnelio.Typ.Einspeiseregelung.UEBERDIMENSIONIERUNG Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.UEBERDIMENSIONIERUNG

                    Else
                        ' Fallback for an unknown value: KEINE_EINSPEISEREGELUNG, replaced by
                        ' EINSPEISEMANAGEMENT only when a Standort exists and its Land passes the
                        ' comparison.
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG
                        If ModPVscout.g_projekt.Standort IsNot Nothing AndAlso ModPVscout.g_projekt.Standort.Land = "" Then
                            If ModPVscout.g_projekt.Standort.Land = "" Then
                                m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT
                            End If
                        End If
                    End If
                Else
                    einspeiseregelungFilter = CType(p_FilterWechselrichter.Einspeiseregelung, Galnelio.Typ.Einspeiseregelung)

                    If einspeiseregelungFilter = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG

                    ElseIf einspeiseregelungFilter = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT

                    ElseIf einspeiseregelungFilter = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL

                    ElseIf einspeiseregelungFilter = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL

                    Else
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG
                        If ModPVscout.g_projekt.Standort IsNot Nothing AndAlso ModPVscout.g_projekt.Standort.Land = "" Then
                            m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT
                        End If
                    End If
                End If
            Else
                m_EinspeiseregelungAktiv.Checked = False

                ' Without a filter, the default depends on the project location. When a Standort
                ' exists and its Land passes the comparison, EINSPEISEMANAGEMENT is preselected.
                ' If SpeicherFoerderung is also set, the criterion is switched on with
                ' SECHSZIG_PROZENT_REGEL instead.
                If ModPVscout.g_projekt.Standort IsNot Nothing AndAlso ModPVscout.g_projekt.Standort.Land = "" Then
                    If m_Einspeiseregelung.Items.Count > 0 Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT
                    End If

                    If ModPVscout.g_projekt.SpeicherFoerderung Then
                        If m_Einspeiseregelung.Items.Count > 0 Then
                            m_EinspeiseregelungAktiv.Checked = True
                            m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL
                        End If
                    End If
                Else
                    If m_Einspeiseregelung.Items.Count > 0 Then
                        m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG
                    End If
                End If
            End If

            'Überdimensionierung aus dem Projekt übernehmen
            If ModPVscout.g_projekt.Ueberdimensionierung Then
                m_EinspeiseregelungAktiv.Checked = True
                m_Einspeiseregelung.Value = Galnelio.Typ.Einspeiseregelung.UEBERDIMENSIONIERUNG
                ModPVscout.g_projekt.Ueberdimensionierung = False
            End If

            'Norm
            If p_FilterWechselrichter IsNot Nothing Then
                m_NormAktiv.Checked = p_FilterWechselrichter.NormAktiv
                ' An empty Norm selects the first entry; any other text is assigned directly
                ' through Value.
                If p_FilterWechselrichter.Norm = String.Empty Then
                    If m_Norm.Items.Count > 0 Then
                        m_Norm.SelectedIndex = 0
                    End If
                Else
                    If m_Norm.Items.Count > 0 Then
                        m_Norm.Value = p_FilterWechselrichter.Norm
                    End If
                End If
            Else
                m_NormAktiv.Checked = False
                If m_Norm.Items.Count > 0 Then
                    m_Norm.SelectedIndex = 0
                End If
            End If

            'Anzahl MPPT
            If p_FilterWechselrichter IsNot Nothing Then
                m_AnzahlMPPTAktiv.Checked = p_FilterWechselrichter.AnzahlMPPTAktiv
                ' The filter counts MPP trackers from 1 and the control from 0. For example,
                ' AnzahlMPPT = 3 selects index 2, which is also the no-filter default below.
                m_AnzahlMPPT.SelectedIndex = p_FilterWechselrichter.AnzahlMPPT - 1
            Else
                m_AnzahlMPPTAktiv.Checked = False
                m_AnzahlMPPT.SelectedIndex = 2
            End If

            'Datenbank
            If p_FilterWechselrichter IsNot Nothing Then
                ' The loop does not stop at the first match, so with duplicate entries the last
                ' matching index is selected. With no match, the earlier selection stays.
                For index As Integer = 0 To m_Datenbank.Items.Count - 1
                    If CType(m_Datenbank.Items(index), Galnelio.Typ.Datenbank) = p_FilterWechselrichter.Datenbank Then
                        m_Datenbank.SelectedIndex = index
                    End If
                Next
            Else
                m_Datenbank.Value = Galnelio.Typ.Datenbank.ALLE
            End If

            'DC-Optimierer
            If p_FilterWechselrichter IsNot Nothing Then
                ' A Nothing optimizer selects index 0. For a SolarEdgeDCOptimizertyp, the loop
                ' selects the first item that is Equal to it and then exits. Any other optimizer
                ' type leaves the selection unchanged.
                If p_FilterWechselrichter.DCOptimierer Is Nothing Then
                    m_DCOptimierer.SelectedIndex = 0
                ElseIf TypeOf p_FilterWechselrichter.DCOptimierer Is Galnelio.Typ.SolarEdgeDCOptimizertyp Then
                    position = 0
                    For Each optimierer In m_DCOptimierer.Items
                        If TypeOf optimierer Is Galnelio.Typ.SolarEdgeDCOptimizertyp Then
                            If CType(optimierer, Galnelio.Typ.SolarEdgeDCOptimizertyp).Equals(p_FilterWechselrichter.DCOptimierer) Then
                                m_DCOptimierer.SelectedIndex = position
                                Exit For
                            End If
                        End If
                        position += 1
                    Next
                End If
            Else
                m_DCOptimierer.SelectedIndex = 0
            End If

            'Demomodus
            If istDemoversion() Then
                If p_FilterWechselrichter IsNot Nothing Then
                    If p_FilterWechselrichter.Demomodus Is Nothing Then
                        m_Demomodus.Value = getText(cBase.GUI.TypenWechselrichter.UNDEFINIERT)
                    ElseIf p_FilterWechselrichter.Demomodus = Galnelio.Typ.Entscheidung.JA Then
                        m_Demomodus.Value = getText("")
                    End If
                Else
                    m_Demomodus.Value = getText(cBase.GUI.TypenWechselrichter.UNDEFINIERT)
                End If
            Else
                If istDemomodusErlaubt() Then
                    If p_FilterWechselrichter IsNot Nothing Then
                        m_Demomodus.Value = p_FilterWechselrichter.Demomodus
                    Else
                        If getDemomodusListe(True) Is Nothing Then
                            m_Demomodus.Value = Galnelio.Typ.EntscheidungErweitert.NEIN
                        Else
                            m_Demomodus.Value = Galnelio.Typ.EntscheidungErweitert.GEMISCHT
                        End If
                    End If
                Else
                    m_Demomodus.Value = Galnelio.Typ.EntscheidungErweitert.NEIN
                End If
            End If

            'Cos Phi
            If istCosPhiFilterVerfuegbar() Then
                ' A stored CosPhi of 0 counts as unset and leads to the default based on system
                ' power.
                If p_FilterWechselrichter IsNot Nothing AndAlso p_FilterWechselrichter.CosPhi <> 0D Then
                    m_CosPhiGleichzeitigkeit.Text = CStr(p_FilterWechselrichter.CosPhi)
                    ' CStr and CDbl both use the current culture, so reading the text back gives
                    ' the value just written; m_CosPhiDefaultValue keeps it alongside the text.
                    m_CosPhiDefaultValue = CDbl(m_CosPhiGleichzeitigkeit.Text)
                    m_CosPhiAktiv.Checked = p_FilterWechselrichter.CosPhiAktiv
                Else
                    'Standardwert nach Anlagenleistung
                    anlagenleistung = ModPVscout.g_projekt.Anlagenleistung_kWp

                    ' Example: 3.5 kWp gives 1, 10 kWp gives 0.95, and 15 kWp or more gives 0.9.
                    ' The limits 4 and 15 each belong to the higher band.
                    If anlagenleistung < 4 Then
                        m_CosPhiGleichzeitigkeit.Text = CStr(1)
                    ElseIf anlagenleistung >= 4 AndAlso anlagenleistung < 15 Then
                        m_CosPhiGleichzeitigkeit.Text = CStr(0.95)
                    ElseIf anlagenleistung >= 15 Then
                        m_CosPhiGleichzeitigkeit.Text = CStr(0.9)
                    End If

                    ' The default is stored next to the text, so the field's value and
                    ' m_CosPhiDefaultValue start out equal.
                    m_CosPhiDefaultValue = CDbl(m_CosPhiGleichzeitigkeit.Text)

                    ' Without g_projekt.Standort the filter stays inactive.
                    If ModPVscout.g_projekt.Standort IsNot Nothing AndAlso ModPVscout.g_projekt.Standort.Land = "" Then
                        m_CosPhiAktiv.Checked = True
                    Else
                        m_CosPhiAktiv.Checked = False
                    End If
                End If
            End If

            ' Called only after every control holds its final value, so the check sees the filter
            ' exactly as it was written above, including the oversizing override.
            Me.pruefeFilterEinstellungen()

            'Projektmonitor: bei Dünnschichtmodulen trafolose Wechselrichter prüfen
            objUserControl = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TRAFOLOS_PRUEFEN, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

            ' A message is added as soon as a roof with a thin-film module is found while the
            ' technology is TRAFOLOS or UNBEKANNT, and the loop stops there. InfoDelete is called
            ' for each roof before that, so with no matching roof the message ends up removed.
            ' With an empty roof list, neither call happens and the monitor keeps its earlier
            ' state.
            For r As Integer = 0 To ModPVscout.getDachInfoListe().Count - 1
                If (CType(m_TechnologieWechselrichter.Value, Galnelio.Typ.WechselrichterTechnologie) = Galnelio.Typ.WechselrichterTechnologie.TRAFOLOS OrElse CType(m_TechnologieWechselrichter.Value, Galnelio.Typ.WechselrichterTechnologie) = Galnelio.Typ.WechselrichterTechnologie.UNBEKANNT) AndAlso ModPVscout.getDachInfoListe()(r).Modul.Technologie = Galnelio.Typ.Zellen.DUENNFILM Then
                    ' The same Me and message pair is used for adding and deleting, so a later
                    ' call that finds no matching roof removes the entry again.
                    getProjektmonitor().InfoAdd(Me, objUserControl)
                    Exit For
                Else
                    getProjektmonitor().InfoDelete(Me, objUserControl)
                End If
            Next

        End Sub

#End Region

    End Class
End Namespace
