' Sets up the main window's look and menu visibility, and passes three location-panel callbacks on
' as form events. prepareGrafics runs the setup in a fixed order: banner, tabs, menu, tree view,
' production-only icons, feature-dependent menu visibility, project tree, frame settings, status
' bar, background, z-order, layout, tab stops and tooltips. It ends by hooking the wizard click.
' initBanner and setVersion both read the tenant flags in Mandant.MandantInfo. In setVersion,
' later assignments override earlier ones, so the final visibility of an item comes from the last
' block that touches it.
Imports Galnelio.Forms.CustomControls
Imports Galnelio.MySettings
Imports Galnelio.FormenDialoge
Imports Galnelio.Forms
Imports Galnelio.Logging
Imports Galnelio.Sprache.SprachManager
Imports Galnelio.Statik
Imports Galnelio.Umwelt
Imports Galnelio.Verschattung
Imports Galnelio.Wetterdaten
Imports Galnelio.Wirtschaftlichkeit.Finanzierung
Imports Galnelio
Imports Galnelio.Forms.Druck
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Helper
Imports Galnelio.Serialisation
Imports Galnelio.Lizenz
Imports Galnelio.Lizenz.Enumerations
Imports Galnelio.Berechnung
Imports Galnelio.Web
Imports Galnelio.Forms.Popups
Imports Velterex.Module_Database
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Lastberechnung
Imports System.Drawing.Drawing2D
Imports Galnelio.DokumentListe
Imports Galnelio.Artikel
Imports Galnelio.Statik.utilities
Imports Obrotor.Ballastberechnung
Imports Galnelio.[Interface]
Imports Galnelio.Auslegung.Umwelt
Imports Infragistics.Win.UltraWinScheduleShared
Imports Galnelio.custom
Imports Infragistics.Win.UltraWinChart
Imports Galnelio.Auslegung.CAD
Imports Galnelio.Typ.Auslegung.CAD

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Events and Handlers"


        ''' <summary>
        ''' Passes the location panel's reset request through unchanged as the form's own event of
        ''' the same name.
        ''' </summary>
        Private Sub userStandort1_StandortSetzeZurueckBenutzerHNNAusProjekt(sender As Object)
            RaiseEvent StandortSetzeZurueckBenutzerHNNAusProjekt(sender)
        End Sub

        ''' <summary>
        ''' This overload carries the height value and raises StandortSchreibeBenutzerHNNInProjekt,
        ''' not the reset event, passing p_HNN through as is.
        ''' </summary>
        Private Sub userStandort1_StandortSetzeZurueckBenutzerHNNAusProjekt(ByVal sender As Object, ByVal p_HNN As Decimal)
            RaiseEvent StandortSchreibeBenutzerHNNInProjekt(sender, p_HNN)
        End Sub


        ''' <summary>
        ''' Hands the ByRef loading flag on to isOnLoading subscribers.
        ''' </summary>
        Private Sub userStandort1_isOnLoading(ByRef p_value As Boolean)
            RaiseEvent isOnLoading(p_value)
        End Sub

#End Region


        ''' <summary>
        ''' initBanner runs first because it can shrink the form height and change Controls. The
        ''' BringToFront calls further down then put the menu, toolbar and wizard bar above the
        ''' banner that initBanner added.
        ''' </summary>
        Public Sub prepareGrafics()

            ' Init

            Me.initBanner()
            Me.initTabs()
            Me.InitMenu()
            Me.initTreeView()
            Me.prepareEDVgrafics()

            ' Icons are set up only when the production flag is on.
            If GeneralSetting_1.FBO_Prod Then
                Me.initIcons()
            End If

            Me.setVersion()

            ' reset is called before init so the project tree is rebuilt from an empty state.
            Me.userProjektBaum1.reset()
            Me.userProjektBaum1.init()

            ' The setting comes back as Object and is cast with CType; any object of another type
            ' throws InvalidCastException here.
            Dim einstellung As Object = m_FirmenEinstellungen.getUserFrameEinstellung()
            Me.userFrame1.Einstellung = CType(einstellung, FirmenEinstellungen.UserFrameEinstellung)
            ' Einstellung must be assigned before init and refreshLayout, which build the frame
            ' from it.
            Me.userFrame1.init()
            Me.userFrame1.refreshLayout()

            Me.setStatusBarText("", False)

            Me.panelContent.BackgroundImage = Res.getThemeBackground()

            Me.menuStrip1.BringToFront()
            Me.toolStripMain.BringToFront()
            Me.subNavUserWizard.BringToFront()

            Me.initLayout()
            Me.setTabStop()
            Me.initToolTips()

            ' AddHandler adds a new subscription on every call, so running prepareGrafics twice
            ' makes WizardNext_Click fire twice per click.
            AddHandler Me.subNavUserWizard.WizardClicked, AddressOf Me.WizardNext_Click

        End Sub

        Private Sub initBanner()

            ' The banner is taken out of Controls first. When the banner flag is off it stays out,
            ' and when it is on it is added back below and brought to the front.
            If Me.Controls.Contains(Me.userBanner) Then
                Me.Controls.Remove(Me.userBanner)
            End If

            ' With the banner disabled the method leaves here, so the height adjustment, the
            ' wizard bar z-order and addHandlers are all skipped.
            If CBool(Mandant.MandantInfo.Banner) = False Then
                Me.userBanner.Dock = DockStyle.None
                Me.userBanner.Visible = False
                Exit Sub
            End If

            If Not Me.Controls.Contains(Me.userBanner) Then
                Me.Controls.Add(Me.userBanner)
            End If

            Me.userBanner.BringToFront()


            If CBool(Mandant.MandantInfo.Banner) = True Then
                Me.userBanner.Dock = DockStyle.Top
                Me.userBanner.Image = Res.getThemeBanner()

                ' In production mode the banner is docked and in Controls but not visible.
                Me.userBanner.Visible = Not (GeneralSetting_1.FBO_Prod = True)
                If Not Me.userBanner.Visible Then
                    Me.userBanner.BringToFront()
                End If

            End If

#If Not BELLEREX And Not TELNEMEX Then
            ' Except in BELLEREX or TELNEMEX builds, the form loses the banner's height. This also
            ' happens when the banner is hidden in production mode, since only the early exit
            ' skips it.
            Me.Height -= Me.userBanner.Size.Height
#End If

            Me.subNavUserWizard.BringToFront()

            addHandlers(Me.userBanner)

        End Sub

        ''' <summary>
        ''' Visibility is set in passes, and later passes win. For example, mnuCheck_Befehle is set
        ''' True in both branches but forced False below, and comes back only in developer mode.
        ''' RSSystem_Info_Statik ends up False whatever the tenant flags are.
        ''' </summary>
        Private Sub setVersion()

            If Mandant.MandantInfo.Statik OrElse Mandant.MandantInfo.Dachzeichnung OrElse Mandant.MandantInfo.Montagesystem Then
                Me.rsInfo.Visible = True
                Me.RSSystem_Statik.Visible = True
                Me.mnuCheck_Befehle.Visible = True
                Me.AnzeigeZusammenstellungsanleitungToolStripMenuItem.Visible = True
                Me.RSSystem_Info_Statik.Visible = True
                Me.Statik_Info_AP_Berechnung.Visible = True
                Me.preparation_Info_DachZeichnung.Visible = True
                Me.Preparation_Input_LoadDachZeichnungFromProject.Visible = True
                Me.Preparation_Input_ComposeDachZeichnung.Visible = True
                Me.preparation_Input_CheckDachZeichnung.Visible = True
                Me.preparation_Input_ComposeDachAussparung.Visible = True
                Me.Preparation_Input_Statik_Lastberechnung.Visible = True
                Me.Preparation_Input_Statik_Windgutachten.Visible = True
                Me.Preparation_Input_Statik_Schneegutachten.Visible = True
                Me.Preparation_Input_Statik_Haftzugsversuch.Visible = True
            Else
                Me.rsInfo.Visible = True
                Me.RSSystem_Statik.Visible = False
                Me.mnuCheck_Befehle.Visible = True
                Me.AnzeigeZusammenstellungsanleitungToolStripMenuItem.Visible = True
                Me.RSSystem_Info_Statik.Visible = False
                Me.Statik_Info_AP_Berechnung.Visible = False
                Me.preparation_Info_DachZeichnung.Visible = False
                Me.Preparation_Input_LoadDachZeichnungFromProject.Visible = False
                Me.Preparation_Input_ComposeDachZeichnung.Visible = False
                Me.preparation_Input_CheckDachZeichnung.Visible = False
                Me.preparation_Input_ComposeDachAussparung.Visible = False
                Me.Preparation_Input_Statik_Haftzugsversuch.Visible = False
                Me.Preparation_Input_Statik_Lastberechnung.Visible = False
                Me.Preparation_Input_Statik_Windgutachten.Visible = False
                Me.Preparation_Input_Statik_Schneegutachten.Visible = False
                Me.Preparation_Input_Statik_Haftzugsversuch.Visible = False
            End If

            ' Basisversion hides these two entries even when the Statik, Dachzeichnung or
            ' Montagesystem branch showed them.
            If Mandant.MandantInfo.Basisversion Then
                Me.preparation_Input_ComposeDachAussparung.Visible = False
                Me.Preparation_Input_Statik_Haftzugsversuch.Visible = False
            End If

            Me.pvSystem.Visible = Mandant.MandantInfo.Solarangebot_Auto
            ' These items are hidden without any condition here. batch_import and kontaktprofile
            ' are switched back on in the final block.
            Me.invSystem.Visible = False
            Me.auftragVerfolgung.Visible = False
            Me.bestellungToolStripMenuItem.Visible = False
            Me.kontaktprofile.Visible = False
            Me.RSSystem_PV.Visible = False
            Me.InputAutoVerfuegbarkeit.Visible = False
            Me.batch_import.Visible = False

            If GeneralSetting_1.FBO_Prod Then
                Me.inputTempModul.Visible = False
                Me.berechnungToolStripMenuItem.Visible = False
            End If

            ' With Montagesystem the Modulbelegungsplan entry is hidden.
            If Mandant.MandantInfo.Montagesystem Then
                Me.preparation_Input_Modulbelegungsplan.Visible = False
            End If

            If Mandant.MandantInfo.IsMaster Then
                Me.InputBenutzeranlegen.Visible = True
            End If

            If Not Mandant.MandantInfo.UpdateCheck Then
                Me.CheckForUpdatesToolStripMenuItem.Visible = False
            End If

            If Not Mandant.MandantInfo.Hilfe_FAQ Then
                Me.helpExternFAQ.Visible = False
            End If

            If Not Mandant.MandantInfo.Hilfe_Online Then
                Me.helpExternONLINEHELP.Visible = False
            End If

            If Not Mandant.MandantInfo.Info_Firma Then
                Me.RSSystem_InfoFirma.Visible = False
            End If

            ' The info menu is hidden only if all three flags (company info, online help and FAQ)
            ' are off. This overrides the True set in both branches above.
            If Not (Mandant.MandantInfo.Info_Firma OrElse Mandant.MandantInfo.Hilfe_Online OrElse Mandant.MandantInfo.Hilfe_FAQ) Then
                Me.rsInfo.Visible = False
            End If

            ' This block fixes visibility for the listed items regardless of the tenant flags
            ' checked before it.
            Me.preparation_Input_Modulbelegungsplan.Visible = False
            Me.QuellAuftragsNummerToolStripMenuItem.Visible = False
            Me.mnuCheck_Befehle.Visible = False
            Me.Input_NichtDeaktivierenInWizarStatus_CheckBox.Visible = True
            Me.batch_import.Visible = True
            Me.kontaktprofile.Visible = True
            Me.testKompPortierung.Visible = False
            Me.AnzeigeZusammenstellungsanleitungToolStripMenuItem.Visible = False
            Me.RSSystem_Info_Statik.Visible = False
            Me.KVASetToolStripMenuItem.Visible = False
            Me.InputAutoVerfuegbarkeit.Visible = False
            Me.AnzeigeSternformelToolStripMenuItem.Visible = False

            ' Developer mode re-enables the contact profiles and check commands after the block
            ' above has set them.
            If GeneralSetting_1.Entwicklermodus Then
                Me.kontaktprofile.Visible = True
                Me.mnuCheck_Befehle.Visible = True
            End If

        End Sub

        ''' <summary>
        ''' Only the form's direct child controls are visited; controls nested inside panels or
        ''' containers keep their TabStop.
        ''' </summary>
        Private Sub setTabStop()

            For Each c As Control In Me.Controls

                ' Any exception from setting TabStop on one control is swallowed, so the loop goes
                ' on with the remaining controls.
                Try
                    c.TabStop = False

                Catch ex As Exception

                End Try

            Next

        End Sub

    End Class
