' Shows a project's design combinations as a list of UserAuslegungItem controls and acts as one
' page of the main frame's navigation. Navigation calls setAktiv when the page is shown and
' setDeaktiv when it is left; setAktiv, ReloadMe and ResetMe raise schreibeProjektWerteAufDieGui
' with schreibeWerteAufGui as the callback, so the event's handler supplies the combination list
' and the current combination. schreibeWerteAufGui finds the selected combination, sets the status
' monitor warnings from its inverters, passes the selection back through
' schreibeKombinationInProjekt and redraws the list. m_KombinationsList, m_index and m_maxIndex
' hold the state shared by these steps, and getDescription reports an error while the list panel
' holds no item.
Imports System.Windows.Forms
Imports Galnelio.Berechnung
Imports Galnelio.Statik
Imports Galnelio.Helper
Imports Galnelio.Sprache.ModSprache
Imports Galnelio.Dachzeichnung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Auslegung

Namespace GUI.Auslegung
Partial Public Class UserAuslegung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Events"

#End Region

#Region "Interface Implementierung"

    Public Overridable Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.setEnable(False)
        Me.FinalstatusEnergieertragNebenrechnung.setEnable(False)
        Me.Auslegung_OberflaecheKombikonfiguration.setEnable(True)
        Me.Auslegung_OberflaecheKombikonfiguration.setEnable(False)
        Me.setEnable(False)
        Me.FinalstatusEnergieertragNebenrechnung.setEnable(False)
        Me.Visible = True

        ' The page does not load its data itself; it hands its own drawing method to the event's
        ' handler, which calls it with the list and the current combination.
        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)

        If Not ModPVscout.zeigeWechselrichterFilter() Then
            Me.panelFilter.setVisible(False)
            Me.panelFilterNavigation.setVisible(False)
            ' Converting the filter panel's location to a Size and back to a Point keeps its X and
            ' Y, so the content moves up into the space the hidden filter panels leave.
            Me.panelInhalt.Location = New Point(CType(Me.panelFilter.Location, Size))
        End If

        Me.Auslegung_OberflaecheKombikonfiguration.BringToFront()
        Me.panelKopf.Height = 40
    End Sub

    Public Overridable Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False

        ' Each dialog is closed, disposed and set to Nothing, so the Nothing checks here find no
        ' stale reference on the next deactivation.
        If Not m_frmDialogVerbrauchInfoMAkku Is Nothing Then

            Me.m_frmDialogVerbrauchInfoMAkku.Close()
            Me.m_frmDialogVerbrauchInfoMAkku.Dispose()
            m_frmDialogVerbrauchInfoMAkku = Nothing
        End If

        If Not m_frmDialogVerbrauchInfoOAkku Is Nothing Then

            Me.m_frmDialogVerbrauchInfoOAkku.Close()
            Me.m_frmDialogVerbrauchInfoOAkku.Dispose()
            m_frmDialogVerbrauchInfoOAkku = Nothing
        End If
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        ' Leaving this page is never blocked.
        Return True
    End Function

    Public Overridable Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        If checkItemsExist() Then
            Return Galnelio.Controls.StatusMonitor.Message.DESCAUSLEGUNG
        Else
            Return Galnelio.Controls.StatusMonitor.Message.FEHLERGEHEZUWECHSELRICHTERFILTER
        End If
    End Function

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Overridable Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)
    End Sub

    ''' <summary>
    ''' Nothing is written here; the selected combination reaches the project in schreibeWerteAufGui
    ''' through schreibeKombinationInProjekt.
    ''' </summary>
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe

    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)
    End Sub

#End Region

    ''' <summary>
    ''' Wenn die Auswahlliste leer ist -> Fehlermeldung denn es wurde kein Wechselrichter/Filter ggf. TB gefunden -> Fehler in den vorhergehenden Schritten.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function checkItemsExist() As Boolean
        ' Returns True at the first UserAuslegungItem found; an empty panel or one holding only
        ' other controls gives False.
        For Each co As Control In Me.panelAuslegungKombiliste.Controls
            If TypeOf co Is UserAuslegungItem Then Return True
        Next
        Return False
    End Function

    Public Overridable Sub schreibeWerteAufGui(ByRef p_kombination As Kombination.DataList, _
       ByVal p_aktuelleKombination As Kombination.Data)

        Try
            ' The controls are switched only when a current combination is given.
            If Not p_aktuelleKombination Is Nothing Then
                Me.setEnable(False)
                Me.FinalstatusEnergieertragNebenrechnung.setEnable(False)
                Me.Auslegung_OberflaecheKombikonfiguration.setEnable(True)
            End If

            ' A design result needs both a list and a non-Nothing first entry; otherwise the else
            ' branch clears the page.
            If Not p_kombination Is Nothing AndAlso Not p_kombination(0) Is Nothing Then

                Me.m_maxIndex = p_kombination.getKombinationen().Count
                Me.m_KombinationsList = p_kombination

                ' If no entry equals the current combination, m_index keeps its earlier value.
                ' Example: with three entries and the current one equal to the second, m_index
                ' becomes 1.
                If p_aktuelleKombination Is Nothing Then
                    Me.m_index = 0
                Else
                    For i As Integer = 0 To Me.m_maxIndex - 1
                        If p_kombination(i).Equals(p_aktuelleKombination) Then
                            Me.m_index = i
                            Exit For
                        End If
                    Next
                End If

                ' This flag starts True and is cleared only by an inverter with Kva = 1. Exit For
                ' then also skips the remaining inverters, so their cos phi and power factor
                ' checks do not run. Example: for Kva values 2, 1, 3, only the first inverter is
                ' fully checked.
                Dim flag_kvaZuGrossUndNichtblindleistungsfaehigeWR As Boolean = True
                Dim flag_LeistungsfaktorNichtGueltig As Boolean = False
                Dim flag_WRCosPhiAngepasst As Boolean = False

                For Each aktuellerWechselrichter As Galnelio.Auslegung.Verschaltung In Me.m_KombinationsList(Me.m_index).getVerschaltungen(False)
                    If aktuellerWechselrichter.getWRTyp().Kva = 1 Then
                        flag_kvaZuGrossUndNichtblindleistungsfaehigeWR = False
                        Exit For
                    End If

                    If Not ModPVscout.g_projekt.getKunde() Is Nothing Then
                        If ModPVscout.g_projekt.getKunde().getTyp = "" Then
                            ' The inverter's Kva is compared with the combination's power divided
                            ' by 1000. Example: Kva 10 against a power of 8000 gives 10 > 8, so
                            ' the flag is set.
                            If CDec(aktuellerWechselrichter.getWRTyp().Kva) > CDec(Me.m_KombinationsList(Me.m_index).getLeistung(False) / 1000) Then
                                flag_LeistungsfaktorNichtGueltig = True
                            End If
                        End If
                    End If

                    If aktuellerWechselrichter.CosPhiAngepasst Then
                        flag_WRCosPhiAngepasst = True
                    End If
                Next

                ' Each flag either shows or hides its message, so a warning left over from a
                ' previously shown combination disappears.
                If flag_kvaZuGrossUndNichtblindleistungsfaehigeWR Then
                    Me.showStatusMonitorObjekt(Me.msg_objKVAzuGrossUndNichtblindleistungsfaehigeWR)
                Else
                    Me.hideStatusMonitorObjekt(Me.msg_objKVAzuGrossUndNichtblindleistungsfaehigeWR)
                End If

                If flag_LeistungsfaktorNichtGueltig Then
                    Me.showStatusMonitorObjekt(Me.msg_objLeistungsfaktorNichtGueltig)
                Else
                    Me.hideStatusMonitorObjekt(Me.msg_objLeistungsfaktorNichtGueltig)
                End If

                If flag_WRCosPhiAngepasst Then
                    Me.showStatusMonitorObjekt(Me.msg_objWRCosPhiBenutzt)
                Else
                    Me.hideStatusMonitorObjekt(Me.msg_objWRCosPhiBenutzt)
                End If

                ' The warning is hidden first and shown again only if a SolarMax inverter falls
                ' below its minimum MPP voltage with either argument (True or False), so the
                ' warning reflects the current combination alone.
                Me.hideStatusMonitorObjekt(Me.msg_SolarMaxUmppMin)
                For Each wr As Galnelio.Auslegung.Verschaltung In Me.m_KombinationsList(Me.m_index).getVerschaltungen(False)

                    If wr.getWRTyp().isSolarMax() OrElse wr.getWRTyp().isSolarMaxMT() Then
                        If wr.isUmppMinUnterschritten(True, -1) Then
                            Me.showStatusMonitorObjekt(Me.msg_SolarMaxUmppMin)
                        End If
                        If wr.isUmppMinUnterschritten(False, -1) Then
                            Me.showStatusMonitorObjekt(Me.msg_SolarMaxUmppMin)
                        End If
                    End If

                Next

                ' The chosen combination goes to the project before the list is rebuilt.
                RaiseEvent schreibeKombinationInProjekt(Me, Me.m_KombinationsList(Me.m_index))
                ' Die Liste wird neu aufgebaut: die Zeilen des vorigen Zeichnens gehen zuerst.
                Me.RemoveItems()
                Me.zeichneDieGeschriebenenWerte()

            Else
                ' Without a design result (a new project) the last project's items go, as the
                ' alternatives page removes them for an empty entry.
                Me.RemoveItems()
                ' The argument is stored as given, which may be Nothing or a list whose first
                ' entry is Nothing.
                Me.m_KombinationsList = p_kombination
                Me.zeichneDieGeschriebenenWerte()
            End If

            ' Wenn Fronius dominiert: Strommeter-Warnung

            ' Without a design result (the project has no combination) there is no list to look at.
            If Me.m_KombinationsList IsNot Nothing AndAlso FroniusWRDominiert(Me.m_KombinationsList(Me.m_index)) Then
                ' The current combination is checked only when a list is present; m_index is read
                ' from the earlier selection.
                Me.showStatusMonitorObjekt(Me.msg_FroniusStrom)
            Else
                Me.hideStatusMonitorObjekt(Me.msg_FroniusStrom)
            End If

            ' Ertrag-StatusMonitor
            RaiseEvent setStatusMonitorErtragProjekt_kWh(Me)


        Catch ex As Exception
            ' Any exception stops the remaining steps and appears in a message box with its
            ' message and stack trace; it is not rethrown.
            MessageBox.Show("Fehler beim Verarbeiten von: " & ex.Message & "." & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Komponenten aus Panel entfernen.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub RemoveItems()
        ' ToList copies the controls first, so removing items from
        ' panelAuslegungKombiliste.Controls does not change the collection being enumerated.
        For Each co As Control In Me.panelAuslegungKombiliste.Controls.Cast(Of Control)().ToList()
            If TypeOf co Is UserAuslegungItem Then
                panelAuslegungKombiliste.Controls.Remove(co)
                ' A removed item is also disposed, and the page is redrawn after each removal.
                co.Dispose()
                Me.Refresh()
            End If
        Next
    End Sub


End Class
End Namespace
