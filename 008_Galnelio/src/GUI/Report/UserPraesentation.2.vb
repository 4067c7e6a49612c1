' Part of a user control for choosing which sections go into a project printout, covering how the
' main frame activates, leaves and reloads it. setAktiv loads the saved print selection and raises
' events so subscribers can report extensions and receive a callback that writes values onto the
' form. It then shows or hides each option by licence checks and by which project results exist,
' unchecking any option it hides. setDeaktiv hides the control and detaches its handlers, while
' ReloadMe only raises the value-loading event again.
Imports Galnelio.Lizenz
Imports Galnelio.Druck
Imports Galnelio.Tools
Imports Galnelio.Auslegung
Imports Galnelio.Druck.Forms
Imports Galnelio.Serialisation.SerialisationTools
Imports GUI
Namespace GUI.Report
Partial Public Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "METHODS"


#Region "navigation"

    ''' <summary>
    ''' Constant False for this view, whatever the project holds.
    ''' </summary>
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Dim erweiterungenVorhanden As Boolean
        Dim preiseVorhanden As Boolean
        Dim verschattungVorhanden As Boolean
        Dim wirtschaftlichkeitVorhanden As Boolean

        ' Runs before the checks below, so any option they hide is unchecked even if the loaded
        ' selection had it ticked.
        ladeDruckAuswahl()

        ' Prüfen, ob Erweiterungen vorhanden sind
        erweiterungenVorhanden = False
        ' The flag starts as False, and its value after the event decides both whether the
        ' extensions button is active and whether it is visible.
        RaiseEvent testErweiterungenVorhanden(Me, New EventArgs(), erweiterungenVorhanden)
        buErweiterungen.Aktiv = erweiterungenVorhanden
        buErweiterungen.Visible = erweiterungenVorhanden

        ' An unlicensed offer option is hidden, disabled and unchecked, so it cannot stay selected
        ' while invisible.
        If istAngebotLizenziert() Then
            cbAngebot.Visible = True
            cbAngebot.Enabled = True
        Else
            cbAngebot.Visible = False
            cbAngebot.Enabled = False
            cbAngebot.Checked = False
        End If

        ' The handler gets schreibeWerteAufGui as a callback and fills the form through it.
        ' Settings load only after that.
        RaiseEvent eventWerteLaden(Me, New delegateSchreibeWerte(AddressOf schreibeWerteAufGui))

        ladeEinstellungen()

        If istDachzeichnungErlaubt() Then
            cbDachzeichnung.Visible = True
        Else
            cbDachzeichnung.Visible = False
        End If

        cbTestausdruck.Visible = False

        ' The date type shown here comes from the date-type setting for printouts.
        setDatumsTyp(getDatumsTypFuerAusdrucke())

        preiseVorhanden = ModPVscout.g_projekt.PreiseVorhanden
        wirtschaftlichkeitVorhanden = ModPVscout.g_projekt.WirtschaftlichkeitBerechnet

        ' Each option below follows one rule: if the project has no matching data, the box is
        ' hidden and unchecked.
        If preiseVorhanden Then
            cbPreisliste.Visible = True
        Else
            cbPreisliste.Visible = False
            cbPreisliste.Checked = False
        End If

        ' The price list is enabled when it is hidden or the parts list is ticked. With prices
        ' present and the parts list unticked, it is disabled and cleared.
        If Not cbPreisliste.Visible OrElse cbStueckliste.Checked Then
            cbPreisliste.Enabled = True
        Else
            cbPreisliste.Enabled = False
            cbPreisliste.Checked = False
        End If

        If wirtschaftlichkeitVorhanden Then
            cbWirtschaftlichkeit.Visible = True
        Else
            cbWirtschaftlichkeit.Visible = False
            cbWirtschaftlichkeit.Checked = False
        End If

        If ModPVscout.g_projekt.StatikBerechnet Then
            cbStatik.Visible = True
        Else
            cbStatik.Visible = False
            cbStatik.Checked = False
        End If

        verschattungVorhanden = ModPVscout.g_projekt.VerschattungBerechnet
        If verschattungVorhanden Then
            cbVerschattung.Visible = True
        Else
            cbVerschattung.Visible = False
            cbVerschattung.Checked = False
        End If

        Me.Visible = True

        If ModPVscout.g_projekt.LastberechnungVorhanden Then
            cbLastberechnung.Visible = True
        Else
            cbLastberechnung.Visible = False
            cbLastberechnung.Checked = False
        End If

        If ModPVscout.g_projekt.BallastberechnungVorhanden Then
            cbBallastberechnung.Visible = True
        Else
            cbBallastberechnung.Visible = False
            cbBallastberechnung.Checked = False
        End If

        ' Calls the parts-list handler directly with Nothing as event data, so dependent controls
        ' match the current check state.
        cbStueckliste_CheckedChanged(Me, Nothing)

        pnlDatumstyp.Visible = zeigeDatumBeiProjektdatenUndAusdruck()
        lblDatumstyp.Visible = zeigeDatumBeiProjektdatenUndAusdruck()

        ' Only the deactivated case is handled. Otherwise the weather option keeps its loaded
        ' state.
        If istWetterdatenDeaktiviert() Then
            cbWetterdaten.Visible = False
            cbWetterdaten.Enabled = False
            cbWetterdaten.Checked = False
        End If

        If istErweiterteVersion() Then
            cbEigeneSeiten.Visible = True
        Else
            cbEigeneSeiten.Visible = False
        End If

        aktualisiereSeitenanzahl()

        If Not istErweiterteVersion() Then
            cbDachNotizen.Visible = False
            cbAngebotstext.Visible = False
        End If

        ' The final-invoice option is always hidden and cleared on activation.
        cbEndrechnung.Visible = False
        cbEndrechnung.Checked = False
    End Sub

    ''' <summary>
    ''' Always True, so leaving this view is never blocked.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
        ' The cast throws if the main frame is not an FrmMain.
        CType(g_MainFrame, FrmMain).removeHandlers(Me)
        RemoveMainFrameHandlers(Me)
    End Sub

#End Region



    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCPRESENTATION
    End Function

    ''' <summary>
    ''' Writes the values again without repeating setAktiv's visibility checks, then clears the
    ''' status text.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        RaiseEvent eventWerteLaden(Me, New delegateSchreibeWerte(AddressOf schreibeWerteAufGui))
        lblStatus.Text = ""
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub


#End Region

#Region "child-management"

#End Region

End Class
End Namespace
