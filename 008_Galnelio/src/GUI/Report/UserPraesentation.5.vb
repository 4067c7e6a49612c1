' Transfers a saved print selection onto the report page's controls and lets the user check or
' uncheck its options in bulk. The write-back routine first applies the chosen date type to the
' date combo. It then hands each option group its stored selection, keyed by a
' DruckAuswahl.enumWasIstZuDrucken value, and finally copies group captions into matching labels.
' The bulk routine walks the group boxes placed directly on the tabUserAufGrundriss page and sets
' every enabled check box inside each one to a single state. Neither routine keeps state of its
' own; both work only on the form's controls.
Imports Galnelio.Auslegung.Auslegungmodus
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.CAD
Imports Galnelio.Typ
Imports Galnelio.Extensions
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Auslegung

Namespace GUI.Report

    Partial Public Class UserPraesentation
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable


#Region "Members"

        ''' <summary>
        ''' Pushes a stored DruckAuswahl and date type into the GUI, and either argument may be
        ''' Nothing. A missing date type leaves the combo text unchanged. A missing selection stops
        ''' after the date step, so no group or label is touched. With both present, every group
        ''' gets its selection before any label is updated.
        ''' </summary>
        Private Sub schreibeWerteAufGui(ByVal p_DruckAuswahl As DruckAuswahl, ByVal p_DruckeTypDatumFuerAusdrucke As Galnelio.Typ.ArtenVonDatum)
            ' The date is handled ahead of the selection check so it is applied even when
            ' p_DruckAuswahl is Nothing; the combo shows the ToString form of the date type.
            If p_DruckeTypDatumFuerAusdrucke IsNot Nothing Then
                Me.comboDatum.Text = p_DruckeTypDatumFuerAusdrucke.ToString()
            End If
            ' Without a selection there is nothing to map onto the groups, so the remaining
            ' controls keep whatever state they already hold.
            If p_DruckAuswahl Is Nothing Then
                Exit Sub
            End If

            ' Each call pairs one group box with the stored selection for one enum member and also
            ' passes that member, so setzeAuswahl receives both the value and the print section it
            ' belongs to. The pairing exists only through this list. A new print section needs its
            ' own line here with its group and enum member, or its stored choice never reaches the
            ' GUI.
            Me.setzeAuswahl(Me.m_grZusammenfassung, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung), DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung)
            Me.setzeAuswahl(Me.m_grObrotorAbheben, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeObrotorAbheben), DruckAuswahl.enumWasIstZuDrucken.DruckeObrotorAbheben)
            Me.setzeAuswahl(Me.m_grAbheben, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeAbheben), DruckAuswahl.enumWasIstZuDrucken.DruckeAbheben)
            Me.setzeAuswahl(Me.m_grDruckeIPadDatenUebersicht, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeIPadDatenUebersicht), DruckAuswahl.enumWasIstZuDrucken.DruckeIPadDatenUebersicht)
            Me.setzeAuswahl(Me.m_grAuslegungsdatenuebersicht, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo), DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo)
            Me.setzeAuswahl(Me.m_GrDachzeichnungStrngvrschltg, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung)
            Me.setzeAuswahl(Me.m_grSchaltPlan, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan), DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan)
            Me.setzeAuswahl(Me.m_grACAnschlussplan, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan), DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan)
            Me.setzeAuswahl(Me.m_grElektronischeInformationen, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischeInformationen), DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischeInformationen)
            Me.setzeAuswahl(Me.m_grElektronischesDiagramm, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischesDiagramm), DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischesDiagramm)
            Me.setzeAuswahl(Me.m_GrDachzeichnungPVGenerator, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator)
            Me.setzeAuswahl(Me.m_GrDachzeichnungBmsGestell, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem)
            Me.setzeAuswahl(Me.m_GrDachzeichnungVbs, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung)
            Me.setzeAuswahl(Me.m_grInfoblock, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke)
            Me.setzeAuswahl(Me.m_GrDachzeichnungBemassungInnen, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen)
            Me.setzeAuswahl(Me.m_GrDachzeichnungBemassung, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen)
            ' The pairing does not follow the group names literally:
            ' m_GrBmsstGestellMitAnschlusselementen takes the Aussenabmessungen entry and
            ' m_GrBmsstGestell takes the Kettenmass entry, and the labels below follow the same
            ' pairing.
            Me.setzeAuswahl(Me.m_GrBmsstGestellMitAnschlusselementen, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussenabmessungen), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussenabmessungen)
            Me.setzeAuswahl(Me.m_GrBmsstGestell, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungKettenmass), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungKettenmass)
            Me.setzeAuswahl(Me.m_grALUGrid, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungALUGrid), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungALUGrid)
            Me.setzeAuswahl(Me.m_GrFixZ, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungFixZ), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungFixZ)
            Me.setzeAuswahl(Me.m_grStuecklisteMaterialliste, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste), DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste)
            Me.setzeAuswahl(Me.m_grStuecklisteMitPreise, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise), DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise)
            Me.setzeAuswahl(Me.m_GrWirtschaftlichkeitEingabeprotokoll, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll)
            Me.setzeAuswahl(Me.m_GrWirtschaftlichkeitFinnzplan, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan)
            Me.setzeAuswahl(Me.m_GrWirtschaftlichkeitLiquiditaetsplan, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan)
            Me.setzeAuswahl(Me.m_GrWirtschaftlichkeitErfolgsrechnung, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan)
            Me.setzeAuswahl(Me.m_GrWirtschaftlichkeitAmortisationsdiagramm, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitDiagramme), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitDiagramme)
            Me.setzeAuswahl(Me.m_ErtragsminderungstabelleTrafo, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung), DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung)
            Me.setzeAuswahl(Me.m_grAntragBundesnetzagentur, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur), DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur)
            Me.setzeAuswahl(Me.m_grEigeneSeiten, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeEigeneSeiten), DruckAuswahl.enumWasIstZuDrucken.DruckeEigeneSeiten)
            Me.setzeAuswahl(Me.m_grAkkuDiagramme, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeAkkuDiagramme), DruckAuswahl.enumWasIstZuDrucken.DruckeAkkuDiagramme)
            Me.setzeAuswahl(Me.m_grNSRUEberpruefung, p_DruckAuswahl.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeEEGundNSRUEberpruefung), DruckAuswahl.enumWasIstZuDrucken.DruckeEEGundNSRUEberpruefung)

            ' Labels are filled only after every group has received its selection, each taking the
            ' current Text of its group box. The label list does not mirror the group list:
            ' m_grObrotorAbheben, m_grAbheben and m_grStuecklisteMitPreise get no label, while
            ' m_lblWeitereSeiten reads from m_grWeitereSeiten, which receives no selection above.
            Me.uebernehmeText(Me.m_lblZusammenfassung, Me.m_grZusammenfassung.Text)
            Me.uebernehmeText(Me.m_lblIPadDatenUebersicht, Me.m_grDruckeIPadDatenUebersicht.Text)
            Me.uebernehmeText(Me.m_lblAuslegungsdatenuebersicht, Me.m_grAuslegungsdatenuebersicht.Text)
            Me.uebernehmeText(Me.m_lblStrangverschaltung, Me.m_GrDachzeichnungStrngvrschltg.Text)
            Me.uebernehmeText(Me.m_lblSchaltPlan, Me.m_grSchaltPlan.Text)
            Me.uebernehmeText(Me.m_lblACAnschlussplan, Me.m_grACAnschlussplan.Text)
            Me.uebernehmeText(Me.m_lblElektronischeInformationen, Me.m_grElektronischeInformationen.Text)
            Me.uebernehmeText(Me.m_lblElektronischesDiagramm, Me.m_grElektronischesDiagramm.Text)
            Me.uebernehmeText(Me.m_lblPVGenerator, Me.m_GrDachzeichnungPVGenerator.Text)
            Me.uebernehmeText(Me.m_lblGestellsystem, Me.m_GrDachzeichnungBmsGestell.Text)
            Me.uebernehmeText(Me.m_lblVerschattung, Me.m_GrDachzeichnungVbs.Text)
            Me.uebernehmeText(Me.m_lblInfobloecke, Me.m_grInfoblock.Text)
            Me.uebernehmeText(Me.m_lblBemassungInnen, Me.m_GrDachzeichnungBemassungInnen.Text)
            Me.uebernehmeText(Me.m_lblBemassungAussen, Me.m_GrDachzeichnungBemassung.Text)
            Me.uebernehmeText(Me.m_lblAussenabmessungen, Me.m_GrBmsstGestellMitAnschlusselementen.Text)
            Me.uebernehmeText(Me.m_lblKettenmass, Me.m_GrBmsstGestell.Text)
            Me.uebernehmeText(Me.m_lblALUGrid, Me.m_grALUGrid.Text)
            Me.uebernehmeText(Me.m_lblFixZ, Me.m_GrFixZ.Text)
            Me.uebernehmeText(Me.m_lblWeitereSeiten, Me.m_grWeitereSeiten.Text)
            Me.uebernehmeText(Me.m_lblMaterialliste, Me.m_grStuecklisteMaterialliste.Text)
            Me.uebernehmeText(Me.m_lblEingabeprotokoll, Me.m_GrWirtschaftlichkeitEingabeprotokoll.Text)
            Me.uebernehmeText(Me.m_lblFinanzplan, Me.m_GrWirtschaftlichkeitFinnzplan.Text)
            Me.uebernehmeText(Me.m_lblLiquiditaetsplan, Me.m_GrWirtschaftlichkeitLiquiditaetsplan.Text)
            Me.uebernehmeText(Me.m_lblErfolgsrechnung, Me.m_GrWirtschaftlichkeitErfolgsrechnung.Text)
            Me.uebernehmeText(Me.m_lblAmortisationsdiagramm, Me.m_GrWirtschaftlichkeitAmortisationsdiagramm.Text)
            Me.uebernehmeText(Me.m_lblErtragsminderung, Me.m_ErtragsminderungstabelleTrafo.Text)
            Me.uebernehmeText(Me.m_lblAntragBundesnetzagentur, Me.m_grAntragBundesnetzagentur.Text)
            Me.uebernehmeText(Me.m_lblEigeneSeiten, Me.m_grEigeneSeiten.Text)
            Me.uebernehmeText(Me.m_lblAkkuDiagramme, Me.m_grAkkuDiagramme.Text)
            Me.uebernehmeText(Me.m_lblNSRUEberpruefung, Me.m_grNSRUEberpruefung.Text)
        End Sub

        ''' <summary>
        ''' Sets all reachable, enabled options on the tabUserAufGrundriss page to p_check. Only
        ''' group boxes that are direct children of that page are visited; controls of other types
        ''' at that level, and groups nested deeper, are skipped.
        ''' </summary>
        Private Sub checkOrUncheckAll(ByVal p_check As Boolean)
            Try
                For Each oControl As Control In Me.tabUserAufGrundriss.Controls
                    If TypeOf oControl Is GroupBoxLanguage Then
                        checkOrUncheckAll(p_check, CType(oControl, GroupBoxLanguage))
                    End If
                Next
            Catch ex As Exception
                ' Any exception while walking the groups is logged with an empty message and not
                ' rethrown, so a failure part-way leaves earlier groups changed and later ones
                ' untouched.
                log.ErrorException("", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Applies p_check to the check boxes that sit directly inside p_grp. Disabled check boxes
        ''' keep their current state, so a bulk action never overrides an option that is currently
        ''' disabled. Check boxes inside further containers within the group are not reached. This
        ''' overload has no handler of its own, so exceptions go to the caller's catch.
        ''' </summary>
        Private Sub checkOrUncheckAll(ByVal p_check As Boolean, ByVal p_grp As GroupBoxLanguage)
            For Each ctl As Control In p_grp.Controls
                ' The TypeOf test guards the DirectCast on the next line, so other control types
                ' in the group are passed over without a cast error.
                If TypeOf ctl Is CheckBoxLanguage AndAlso CType(ctl, CheckBoxLanguage).Enabled Then
                    DirectCast(ctl, CheckBoxLanguage).Checked = p_check
                End If
            Next
        End Sub


#End Region

    End Class

End Namespace
