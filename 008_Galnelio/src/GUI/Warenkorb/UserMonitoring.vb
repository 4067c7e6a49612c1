' Lets the project pick a monitoring article from a combo box, and shows a note and the project's
' total PV power. When the page becomes active, setAktiv loads the stored choice from g_projekt
' into the combo. When the page is deactivated, SaveMe writes the current choice back. setLanguage
' rebuilds the list through initAuswahl and then restores the earlier index, so the list must keep
' its order across rebuilds. Two link labels open fixed targets through Process.Start.
Imports Galnelio.Controls
Imports Galnelio.Globals
Imports Galnelio.Navigation

Namespace GUI.Warenkorb
Public Class UserMonitoring
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

    ''' <summary>
    ''' Keeps the selection by position rather than by item, because initAuswahl first adds a fresh
    ''' KEINE entry and then re-adds the database entries in the same order. With no prior
    ''' selection, index 0, the KEINE entry, is used.
    ''' </summary>
    Public Overrides Sub setLanguage()
        Dim iSelected As Object = 0

        If comboAuswahl.SelectedItem IsNot Nothing Then
            iSelected = comboAuswahl.SelectedIndex
        End If

        initAuswahl()

        comboAuswahl.SelectedIndex = CInt(iSelected)
    End Sub

    Public Function showMenuItemMehrereDaecher() As Boolean Implements IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Overridable Sub setAktiv() Implements IControlUserMainFrame.setAktiv

        Me.Visible = True

        labNote.TextKey = "MEHRINFORMATIONENCONNECTIONSET"

        Dim inverter As String = String.Empty
        Dim auflast As Object = False

        ' Only the first combination is checked, and only when its total AC nominal power is below
        ' 30000 W. The first manufacturer seen becomes the reference, and auflast is set as soon
        ' as a connection uses an inverter from a different manufacturer.
        If g_projekt.Kombination IsNot Nothing Then
            If g_projekt.Kombination.getKombination(0) IsNot Nothing AndAlso g_projekt.Kombination.getKombination(0).getGesamtACNennLeistung_W(False) < 30000 Then
                For Each verschaltung As Galnelio.Auslegung.Verschaltung In g_projekt.Kombination.getKombination(0).getVerschaltungen(False)
                    If (String.IsNullOrEmpty(inverter)) Then
                        inverter = verschaltung.Wechselrichter.Hersteller
                    ElseIf (inverter <> verschaltung.Wechselrichter.Hersteller) Then
                        auflast = True
                    End If
                Next
                If (Not auflast) Then
                    labNote.TextKey = "MEHRINFORMATIONENCONNECTIONSET"
                End If
            End If
        End If

        ' When the project has no stored monitoring article, the combo falls back to the KEINE
        ' entry.
        If Not (g_projekt.SelectedMonitoringArtikel Is Nothing) Then
            comboAuswahl.SelectedItem = g_projekt.SelectedMonitoringArtikel
        Else
            comboAuswahl.SelectedItem = Galnelio.Typ.Auswahl.KEINE
        End If

        ' Total PV power in kW is passed as text, and the label's mask handles the number
        ' formatting.
        labNennleistung_kWp.TextKeyValue = CStr(g_projekt.getGesamtePVLeistung_kW)
        labNennleistung_kWp.ValueMaske = Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
    End Sub

    Protected Sub setDeaktiv() Implements IControlUserMainFrame.setDeaktiv
        Me.Visible = False
        ' Saving on deactivation keeps g_projekt in step with the combo before another page reads
        ' it.
        SaveMe()
    End Sub

    Public Function allowToNavigate() As Boolean Implements IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Overridable Function getDescription() As StatusMonitor.Message Implements IControlUserMainFrame.getDescription
        Return StatusMonitor.Message.DESCMONITORING
    End Function

#Region "Reload Code"

    Public Sub ReloadMe() Implements IReloadable.ReloadMe
    End Sub

    Public Sub ResetMe() Implements IReloadable.ResetMe

    End Sub

    Public Sub SaveMe() Implements IReloadable.SaveMe

        ' Cleared first, so an empty selection or the KEINE entry at index 0 leaves no article
        ' stored. Only index 1 and above is cast to a monitoring article.
        g_projekt.SelectedMonitoringArtikel = Nothing
        If comboAuswahl.SelectedItem IsNot Nothing Then
            If comboAuswahl.SelectedIndex > 0 Then
                g_projekt.SelectedMonitoringArtikel = CType(comboAuswahl.SelectedItem, PVscout.Artikel.Monitoring)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is always KEINE. Entries flagged Ist_Lizenz are skipped, so combo indices need not
    ''' match database positions.
    ''' </summary>
    Private Sub initAuswahl()
        'clear List
        comboAuswahl.clearItems()

        comboAuswahl.Items.Add(Galnelio.Typ.Auswahl.KEINE)

        If Not ModPVscout.getMonitoringDatabasePVscout Is Nothing Then
            If ModPVscout.getMonitoringDatabasePVscout.Count Then
                For Each mon In ModPVscout.getMonitoringDatabasePVscout
                    If Not (mon.Ist_Lizenz) Then
                        comboAuswahl.Items.Add(mon)
                    End If
                Next
                ' Selection is reset to KEINE only when the database has entries. Otherwise the
                ' combo holds just KEINE, with no index set here.
                comboAuswahl.SelectedIndex = 0
            End If
        End If

    End Sub

    Protected Sub schreibeWerteAufGui()

    End Sub
#End Region

    Private Sub labLinkZubehoer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labLinkZubehoer.Click
        Process.Start(Galnelio.TextStrings.IntegratedPower.PRODUKT_CONNECTIONSET)
    End Sub

    Private Sub labLinkWechselrichter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labLinkWechselrichter.Click
        Process.Start(Galnelio.TextStrings.IntegratedPower.INFORMATION_WECHSELRICHTER)
    End Sub
End Class
End Namespace
