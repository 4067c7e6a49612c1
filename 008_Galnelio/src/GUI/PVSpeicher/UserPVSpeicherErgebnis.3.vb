' Shows the result of a PV storage design as a main-frame page and opens detail and chart windows
' for the entry at m_index in m_KombinationMitAkkuList. schreibeWerteAufGui stores that list and
' picks m_index. The detail and pie handlers read that list and index, so they do nothing until a
' list with an entry at m_index has been written. ReloadMe and ResetMe both lead back into
' schreibeWerteAufGui through the schreibeProjektWerteAufDieGui event. The modeless windows held
' in lu, lv and lx are created on the first click, brought to front on later clicks and torn down
' in setDeaktiv.
Namespace GUI.PVSpeicher
    Partial Public Class UserPVSpeicherErgebnis
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements Galnelio.Controls.IReloadable

#Region " Controlinternal variables  "

        ''' <summary>
        ''' Detail window opened by btnDetailsOhneAkku_Click; it is kept so that a second click
        ''' reuses it instead of opening another.
        ''' </summary>
        Protected lu As FrmBase
        ''' <summary>
        ''' Detail window opened by btnDetailsMitAkku_Click with True as its second argument; it
        ''' follows the same reuse rule as lu.
        ''' </summary>
        Protected lv As FrmBase
        ''' <summary>
        ''' Pie chart window opened by btnAkkuPie_Click; unlike the modal chart of
        ''' btnDiagramm_Click, it stays open and is reused.
        ''' </summary>
        Protected lx As Frm.Diagram.FrmErtragsDiagram

#End Region

#Region " IControlUserMainFrame Members"

        ''' <summary>
        ''' Setzt alle Elemente dieses Control auf Inaktiv/Deptiviert. 
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv

            'Alle Logs schließen
            If lv IsNot Nothing Then
                ' lv, lu and lx are closed, disposed and cleared here so the next click builds a new
                ' form.
                lv.Close()
                lv.Dispose()
                lv = Nothing
            End If
            If lx IsNot Nothing Then
                lx.Close()
                lx.Dispose()
                lx = Nothing
            End If
            If lu IsNot Nothing Then
                lu.Close()
                lu.Dispose()
                lu = Nothing
            End If
            ' Runs only after all three windows are gone and passes this control with False to the
            ' quicktip handling.
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, False)
        End Sub

        ''' <summary>
        ''' Prüft ob Navigationswechsel erlaubt ist.
        ''' </summary>
        ''' <returns>Wahr, wenn das Verlassen der Komponente erlaubt ist</returns>
        ''' <remarks></remarks>
        Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
            ' This control never blocks leaving the page.
            Return True
        End Function

        Public Overridable Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
            Return Galnelio.Controls.StatusMonitor.Message.DESCPVSPEICHERERGEBNIS
        End Function

        Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
            Return False
        End Function

        Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
            ' The event carries a delegate to schreibeWerteAufGui, so the handler can call back
            ' with the current list and combination; ResetMe raises exactly the same event.
            RaiseEvent schreibeProjektWerteAufDieGui(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
        End Sub

        Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
            RaiseEvent schreibeProjektWerteAufDieGui(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))

        End Sub

        Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
            'Nicht nötig!!!!!! DAten werden gesichert
        End Sub

#End Region

#Region " Contol Events "

        Private Sub btnDetailsMitAkku_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Exits when no list is stored or m_index points at no entry, so a click before
            ' schreibeWerteAufGui has stored a list is ignored.
            If (m_KombinationMitAkkuList Is Nothing OrElse m_KombinationMitAkkuList.getItem(m_index) Is Nothing) Then Exit Sub
            ' IsDisposed catches a window the user closed: a form shown with Show is disposed on
            ' Close, but lv still holds the reference.
            If lv Is Nothing OrElse lv.IsDisposed Then
                lv = New FrmPvSpeicherVerbrauchInfo(CType(m_KombinationMitAkkuList.getItem(m_index), Galnelio.Auslegung.Kombination.Data), True, Me.FindForm)
                lv.Show()
            Else
                lv.BringToFront()
            End If
        End Sub

        Private Sub btnDetailsOhneAkku_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Uses the same list and index as btnDetailsMitAkku_Click; only the False second
            ' argument to the form differs.
            If (m_KombinationMitAkkuList Is Nothing OrElse m_KombinationMitAkkuList.getItem(m_index) Is Nothing) Then Exit Sub
            If lu Is Nothing OrElse lu.IsDisposed Then
                lu = New FrmPvSpeicherVerbrauchInfo(CType(m_KombinationMitAkkuList.getItem(m_index), Galnelio.Auslegung.Kombination.Data), False, Me.FindForm)
                lu.Show()
            Else
                lu.BringToFront()
            End If
        End Sub

#End Region

#Region " Diagramm "

        Private Sub btnDiagramm_Click(ByVal p_Sender As System.Object, ByVal p_E As System.EventArgs)
            Dim frmDiagramm As Frm.Diagram.FrmErtragsDiagram
            frmDiagramm = New Frm.Diagram.FrmErtragsDiagram(Me.FindForm, Galnelio.Controls.StatusMonitor.Message.TITLEDIAGRAMFORM.GT)

            ' The image is sized from pbDiagram before the dialog is shown. Each click builds a
            ' new modal form; none is kept.
            frmDiagramm.pbDiagram.BackgroundImage = ModPVscout.GetDiagrammMonatsverteilungDesErtrages(frmDiagramm.pbDiagram.Width, frmDiagramm.pbDiagram.Height)
            frmDiagramm.ShowDialog()
            ' ShowDialog leaves the form undisposed, so the image built here and then the form are
            ' released explicitly once the dialog returns.
            If frmDiagramm.pbDiagram.BackgroundImage IsNot Nothing Then frmDiagramm.pbDiagram.BackgroundImage.Dispose()
            frmDiagramm.Dispose()

        End Sub

#End Region

#Region " Diagramm Akku "

        Private Sub btnAkkuPie_Click(ByVal p_Sender As System.Object, ByVal p_E As System.EventArgs)
            ' Uses the same guard as the detail buttons: no stored list, or no entry at m_index,
            ' means no window.
            If (m_KombinationMitAkkuList Is Nothing OrElse m_KombinationMitAkkuList.getItem(m_index) Is Nothing) Then Exit Sub
            If (lx Is Nothing) OrElse lx.IsDisposed Then
                lx = New Frm.Diagram.FrmErtragsDiagram(Me.FindForm, Galnelio.Controls.StatusMonitor.Message.TITLEDIAGRAMFORM.CG)
                ' The size is set before the image is built, because the image is drawn from
                ' pbDiagram's size.
                lx.Width = 400
                lx.Height = 600
                lx.pbDiagram.BackgroundImageLayout = ImageLayout.Center
                ' The image is 20 pixels narrower than the picture box and centred, which leaves a
                ' margin. It is built once for the current m_index, so an open window keeps its
                ' old chart until it is closed or setDeaktiv clears lx.
                lx.pbDiagram.BackgroundImage = ModPVscout.GetDiagrammEigenverbrauch(lx.pbDiagram.Width - 20, lx.pbDiagram.Height, m_KombinationMitAkkuList.getItem(m_index), False)
                lx.Show()
            Else
                lx.BringToFront()
            End If
        End Sub

#End Region


#Region " Help Events "

        Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs)
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, "DESCPVSPEICHENUTZUNGTITEL", False, True)
        End Sub


#End Region

#Region " Funktionen "

        ''' <summary>
        ''' Looks only at direct children in Me.Controls, not inside nested containers, and returns
        ''' True at the first UserAuslegungItem found.
        ''' </summary>
        Private Function checkItemsExist() As Boolean
            For Each ctr As Control In Me.Controls
                If TypeOf ctr Is Auslegung.UserAuslegungItem Then
                    Return True
                End If
            Next
            Return False
        End Function

#End Region

#Region " Serialisierung "

        ''' <summary>
        ''' Schreibt die Projektwerte auf das UI
        ''' </summary>
        ''' <param name="p_kombination"></param>
        ''' <param name="p_aktuelleKombination"></param>
        ''' <remarks></remarks>
        Public Overridable Sub schreibeWerteAufGui(ByRef p_kombination As Galnelio.Auslegung.Kombination.DataList, _
                                                   ByVal p_aktuelleKombination As Galnelio.Auslegung.Kombination.Data)
            Try
                '************************************************************************************************
                'Freie Kompination ist ausgewählt  
                '************************************************************************************************
                If (p_aktuelleKombination IsNot Nothing) Then
                    ' A given current combination switches the page to the free-combination view,
                    ' with the title and bar hidden.
                    Me.ShowTitel(False)
                    Me.ShowBalken(False)
                    Me.ShowAktuelleFreieKombi(True)
                End If


                ' Only the first entry is checked; Nothing or an empty list goes to the plain
                ' assignment below and leaves m_index and m_maxIndex as they were.
                If (Not p_kombination Is Nothing) AndAlso (Not p_kombination.getItem(0) Is Nothing) Then
                    ' m_maxIndex bounds the search loop and the range check on m_index below.
                    m_maxIndex = p_kombination.getKombinationen.Count

                    m_KombinationMitAkkuList = p_kombination
                    ' If no entry equals p_aktuelleKombination, m_index keeps its previous value,
                    ' unless that value lies past the end of the list.
                    If p_aktuelleKombination Is Nothing Then
                        m_index = 0
                    Else
                        For iIdx As Integer = 0 To (m_maxIndex - 1)
                            If m_KombinationMitAkkuList.getItem(iIdx).Equals(p_aktuelleKombination) Then
                                m_index = iIdx
                                Exit For
                            End If
                        Next
                        ' Example: m_index is 4 from an earlier list of five, and the new list has
                        ' three entries with no match; 4 >= 3, so it is set back to 0.
                        If m_index >= m_maxIndex Then m_index = 0
                    End If

                    'Aktualisierung Verschattungsverlust
                    Dim bMehrereWR As Boolean = True
                    Dim bLeistungGleich As Boolean = False
                    Dim bVerschattet As Boolean = False
                    ' Walks only the circuits of the selected entry; a failed cast below ends in
                    ' the Catch.
                    For Each WB As Galnelio.Auslegung.Verschaltung In CType(m_KombinationMitAkkuList.getItem(m_index), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
                        ' The first inverter with AnzahlProWR = 1 clears bMehrereWR and ends the
                        ' loop, so later circuits set neither of the other two flags.
                        If CType(WB.getWechselrichter(), PVscout.Artikel.Wechselrichter).AnzahlProWR = 1 Then
                            bMehrereWR = False
                            Exit For
                        End If
                        ' Compares AnzahlProWR as a Decimal with the entry's power divided by
                        ' 1000, e.g. 5000 gives 5, and only when the project has shading data in
                        ' the checked mode.
                        If g_projekt.Verschattung IsNot Nothing AndAlso g_projekt.Verschattung.Modus = "" AndAlso CDec(CType(WB.getWechselrichter(), PVscout.Artikel.Wechselrichter).AnzahlProWR).Equals(CDec(m_KombinationMitAkkuList.getItem(m_index).getLeistung(False) / 1000)) Then
                            bLeistungGleich = True
                        End If
                        If WB.isVerschattet() Then
                            bVerschattet = True
                        End If
                    Next

                    ' Exit Sub stops the second UpdateGui call below from running after this one.
                    Call UpdateGui()
                    Exit Sub
                End If

                ' Reached when the list is Nothing or has no first entry; it is stored anyway, so
                ' the button guards see it and exit.
                Me.m_KombinationMitAkkuList = p_kombination

                Call UpdateGui()

            Catch ex As Exception
                ' Any exception is reported with a translated title, its type name and its
                ' message, and is not rethrown, so the view may stay partly updated.
                catchSystemError(ModPVscout.lang.trans("Fehler"), ex.GetType.Name, ex.Message)
            End Try
        End Sub

#End Region


    End Class

End Namespace
