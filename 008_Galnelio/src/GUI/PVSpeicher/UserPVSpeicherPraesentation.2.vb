' Runs the PV storage presentation page in the main frame. On activation it loads the target load
' profile, fills default data, draws the diagram for the project's PV storage and limits the day
' picker to the profile's first and last day. The picker drives day navigation: the forward and
' back buttons move its value by one day, and its ValueChanged event calls ValueChangedLastgangTag
' with False. Activation and the year-overview button pass True instead. Ten picture-save slots
' sit in a table layout, each named by its index; SaveMe turns the saved pictures into one print
' page, and schreibePictureSaves loads such a page back into the slots by position.
Imports Infragistics.Win.UltraWinChart
Imports Galnelio.Diagramme
Imports Galnelio.CAD
Imports System.Drawing.Imaging
Imports Galnelio.Navigation
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Druck


Namespace GUI.PVSpeicher

    Partial Public Class UserPVSpeicherPraesentation
        Inherits Galnelio.UserControl
        Implements IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "   Member"

        ''' <summary>
        ''' Declared WithEvents so its events can be bound with Handles clauses.
        ''' </summary>
        Private WithEvents ultraChart1 As Infragistics.Win.UltraWinChart.UltraChart

#End Region

#Region "   Public Methods"
        ''' <summary>
        ''' The profile is fetched first because the picker range below is read from it. The refresh
        ''' through ValueChangedLastgangTag(True), the same call the year-overview button makes,
        ''' runs only after the range is set, and the control is shown last.
        ''' </summary>
        Public Overridable Sub setAktiv() Implements IControlUserMainFrame.setAktiv

            'Daten aus Lastgang einholen
            m_Lastgang = Nothing
            ' DirectCast throws InvalidCastException if the result is not a Lastprofil_Data; a
            ' Nothing result passes through and skips both range blocks below.
            m_Lastgang = DirectCast(ModPVscout.getELZielLastgang(True), Lastprofil_Data)
            initStandardDaten()
            initDiagramm(ModPVscout.g_projekt.PVSpeicher)

            'StandardDatum setzen
            If m_Lastgang IsNot Nothing AndAlso m_Lastgang.Tageswerte(0) IsNot Nothing Then
                ' A DateTimePicker rejects a MinDate later than its MaxDate. So when the new
                ' profile starts after the current upper limit, MaxDate is first raised to the
                ' profile's first day, and only then can MinDate be moved up below. Example: the
                ' limit ends at day 100 and the profile starts at day 400, so MaxDate becomes 400
                ' and MinDate 400 is then accepted.
                If dtpLastgangTag.MaxDate < m_Lastgang.Tageswerte(0).Datum Then
                    dtpLastgangTag.MaxDate = m_Lastgang.Tageswerte(0).Datum
                    Dim datumZeitraum As Date = dtpLastgangTag.MaxDate

                    Dim datumZeitraumAdd As New TimeSpan(1, 0, 0, 0, 0)
                    datumZeitraum.Subtract(datumZeitraumAdd)
                End If
            End If

            'Zeitraum aus Lastgang holen
            If m_Lastgang IsNot Nothing AndAlso m_Lastgang.Tageswerte(0) IsNot Nothing Then
                ' The first and last array elements are taken as the profile's first and last day.
                dtpLastgangTag.MinDate = m_Lastgang.Tageswerte(0).Datum
                dtpLastgangTag.MaxDate = m_Lastgang.Tageswerte(m_Lastgang.Tageswerte.Length - 1).Datum
            End If
            ValueChangedLastgangTag(True)
            Me.Visible = True
        End Sub
        Protected Sub setDeaktiv() Implements IControlUserMainFrame.setDeaktiv
            CampSpecificUIBehaviour()
            Me.Visible = False
        End Sub
        ''' <summary>
        ''' Leaving this page is never blocked.
        ''' </summary>
        Public Function allowToNavigate() As Boolean Implements IControlUserMainFrame.allowToNavigate
            Return True
        End Function
        Public Overridable Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
            Return Galnelio.Controls.StatusMonitor.Message.DESCPVSPEICHERPREASENTATION
        End Function
        Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
            Return False
        End Function
        Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe

            ' Without a loaded project there is nothing to draw. Otherwise only the diagram is
            ' rebuilt, while the load profile and picker range stay as setAktiv left them.
            If (ModPVscout.g_projekt Is Nothing) Then
                Return
            End If
            initDiagramm(ModPVscout.g_projekt.PVSpeicher)
        End Sub

        Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
        End Sub

        Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe

            ' With no saved pictures, no page is passed to setDruckdatenAkkuDiagramm.
            If Me.getSavedPictures.Count = 0 Then
                Return
            Else

                Dim neueSeite As New DruckdatenEigeneSeiten
                neueSeite.Bildertextliste = New List(Of String)
                neueSeite.Bilderliste = New List(Of Image)

                ' Each key and bitmap go into two parallel lists at the same index;
                ' schreibePictureSaves reads them back pairwise by that index.
                For Each kvp As KeyValuePair(Of String, Bitmap) In getSavedPictures()
                    neueSeite.Bildertextliste.Add(kvp.Key)
                    neueSeite.Bilderliste.Add(kvp.Value)
                Next

                ModPVscout.setDruckdatenAkkuDiagramm(neueSeite)
            End If

        End Sub

#End Region

#Region "   Event Handlers"

        Private Sub btnJahresuebersicht_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnJahresuebersicht.Click
            ValueChangedLastgangTag(True)
        End Sub
        ''' <summary>
        ''' Trivial: Event Handler für button btnVorwaerts anweisen, einen Tag weiter zu springen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub btnVorwaerts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVorwaerts.Click
            Try
                ' Stepping past MaxDate makes the picker throw ArgumentOutOfRangeException. The
                ' catch swallows it, so on the last allowed day the button does nothing.
                dtpLastgangTag.Value = dtpLastgangTag.Value.AddDays(1)
            Catch ex As Exception
                ' Fehlerbehandlung hier noch nicht nötig
            End Try
        End Sub
        ''' <summary>
        ''' Trivial: Event Handler für button btnZurueck anweisen, einen Tag zurück zu gehen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub btnZurueck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZurueck.Click
            Try
                ' Stepping below MinDate throws ArgumentOutOfRangeException, which is swallowed,
                ' so on the first allowed day the button does nothing.
                dtpLastgangTag.Value = dtpLastgangTag.Value.AddDays(-1)
            Catch ex As Exception
                ' Fehlerbehandlung hier noch nicht nötig
            End Try
        End Sub

        ''' <summary>
        ''' Event Handler dem Wert des DateTimePickers eine Bedeutung einzuhauchen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub dtpLastgangTag_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpLastgangTag.ValueChanged
            ' Setting Value from the day buttons also raises this event, so every day step ends
            ' here with False.
            ValueChangedLastgangTag(False)

        End Sub

#Region "Savepicture"
        Private Sub initPictureSave()
            ' Creates exactly ten slots, indexes 0 to 9; schreibePictureSaves later clears the
            ' same ten by position.
            For i = 0 To 9
                createPictureSave(i)
            Next

            initPictureSaveHandler(Me.tlpPictureSave.Controls.Count)
        End Sub
        Private Sub createPictureSave(ByVal p_Index As Integer)
            Dim pictureSave As New UserpartSavePictureMitVorschau

            ' The name is the index as text, for example "3" for index 3, and
            ' initPictureSaveHandler looks the slots up by that key.
            pictureSave.Name = "" & CStr(p_Index)
            pictureSave.Index = p_Index

            pictureSave.Visible = True
            pictureSave.AutoSize = True
            pictureSave.Text = ""
            Me.tlpPictureSave.Controls.Add(pictureSave)

        End Sub
        Private Sub initPictureSaveHandler(ByVal p_AnzahlPicSaves As Integer)
            For i = 0 To p_AnzahlPicSaves - 1
                ' Removing before adding leaves one subscription per preview box even when this
                ' runs again; removing a handler that was never added does nothing.
                RemoveHandler DirectCast(Me.tlpPictureSave.Controls.Item("" & CStr(i)), UserpartSavePictureMitVorschau).pbVorschau.Click, AddressOf Me.SavePicture
                AddHandler DirectCast(Me.tlpPictureSave.Controls.Item("" & CStr(i)), UserpartSavePictureMitVorschau).pbVorschau.Click, AddressOf Me.SavePicture
            Next
        End Sub
        Private Sub schreibePictureSaves(ByVal druckdatenEigeneSeiten As DruckdatenEigeneSeiten)
            Dim i As Integer
            For i = 0 To 9
                ' Every slot is emptied first so that slots beyond the page's image count don't
                ' keep older pictures. For example, a page with 3 images fills slots 0 to 2 and
                ' leaves slots 3 to 9 empty.
                DirectCast(Me.tlpPictureSave.Controls.Item(i), UserpartSavePictureMitVorschau).SavePicture(Nothing)
                DirectCast(Me.tlpPictureSave.Controls.Item(i), UserpartSavePictureMitVorschau).RemoveBeschreibung()
            Next

            If druckdatenEigeneSeiten IsNot Nothing Then
                If druckdatenEigeneSeiten.Bilderliste IsNot Nothing Then
                    ' Bildertextliste must hold at least as many entries as Bilderliste, since
                    ' both lists are read with the same index.
                    For i = 0 To druckdatenEigeneSeiten.Bilderliste.Count - 1
                        DirectCast(Me.tlpPictureSave.Controls.Item(i), UserpartSavePictureMitVorschau).SavePicture(CType(druckdatenEigeneSeiten.Bilderliste.Item(i), Bitmap))
                        DirectCast(Me.tlpPictureSave.Controls.Item(i), UserpartSavePictureMitVorschau).SaveBeschreibung(druckdatenEigeneSeiten.Bildertextliste.Item(i))
                    Next
                End If
            End If
        End Sub

#End Region

#End Region

#Region "   Private Methods"
        ''' <summary>
        ''' setAktiv calls this after fetching the load profile and before drawing the diagram.
        ''' </summary>
        Private Sub initStandardDaten()
            'Standarddaten einfügen
            initPVSpeicherStandardDaten(Me)
        End Sub
#End Region

    End Class

End Namespace
