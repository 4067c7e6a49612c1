Imports Galnelio.Lizenz
Imports Galnelio.Helper

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase


#Region "Members"

#End Region

#Region "private Event Handler"

    Private Sub buUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Saving is left to the subscribers of schreibeWRInBenutzerDatenbank. Ok raises the same
        ' event.
        RaiseEvent schreibeWRInBenutzerDatenbank(Me, neuWechselrichter)
    End Sub

    Private Sub buOk_Click(sender As System.Object, e As System.EventArgs)
        RaiseEvent schreibeWRInBenutzerDatenbank(Me, neuWechselrichter)
    End Sub


    ''' <summary>
    ''' Button "Zurücksetzen" wurde geklickt.
    ''' </summary>
    ''' <param name="sender">Das Objekt, das das Event auslöste.</param>
    ''' <param name="e">Die ausgelösten Eventsargumente.</param>
    Private Sub buReset_Click(sender As Object, e As EventArgs)
        ' Passing Nothing resets the input fields.
        setzeWechselrichter(Nothing)
    End Sub


#Region "Import / Export"

    ''' <summary>
    ''' Import / Export Bereich wird ein- bzw. ausgeblendet.
    ''' </summary>
    ''' <param name="sender">Das Objekt, das das Event auslöste.</param>
    ''' <param name="e">Die ausgelösten Eventsargumente.</param>
    Private Sub p_ImportExport(ByVal sender As Object, ByVal e As System.EventArgs)
        If pImportExport Is Nothing OrElse panImport Is Nothing OrElse panExport Is Nothing Then Return
        If pImportExport.Visible Then
            'Import / Export anzeigen
            panImport.Enabled = True
            ' Export is shown but stays disabled. Only import can be used when the area opens.
            panImport.Visible = True
            panExport.Visible = True
            panExport.Enabled = False
        Else
            'Import / Export ausblenden
            panImport.Visible = False
            panExport.Visible = False
            panImport.Enabled = False
            panExport.Enabled = False
        End If
        'Alle Menüs zurück setzen.
        resetStatus()
    End Sub

#End Region

#Region "Copy to Presentation"

    ''' <summary>
    ''' Kopierbereich wird ein- bzw. ausgeblendet.
    ''' </summary>
    ''' <param name="sender">Das Objekt, das das Event auslöste.</param>
    ''' <param name="e">Die ausgelösten Eventsargumente.</param>
    Private Sub p_Copy(ByVal sender As Object, ByVal e As System.EventArgs)
        If panKopieren Is Nothing OrElse pCopy Is Nothing Then Return
        If pCopy.Visible Then
            'Anzeigen
            panKopieren.Visible = True
        Else
            panKopieren.Visible = False
        End If
        'Alle Menüs zurück setzen.
        resetStatus()
    End Sub

#End Region

#Region "Übersicht"

    ''' <summary>
    ''' Übersicht wird ein- bzw. ausgeblendet.
    ''' </summary>
    ''' <param name="sender">Das Objekt, das das Event auslöste.</param>
    ''' <param name="e">Die ausgelösten Eventsargumente.</param>
    Private Sub p_Overview(ByVal sender As Object, ByVal e As System.EventArgs)
        If buNeu Is Nothing OrElse buBearbeiten Is Nothing OrElse pOverview Is Nothing Then Return
        If pOverview.Visible Then
            'Übersicht anzeigen, Bearbeitung ausblenden
            buNeu.Visible = True
            buBearbeiten.Visible = True
            buLoeschen.Visible = True
            panBearbeiten.Visible = False
            panBearbeiten.Enabled = False
        Else
            'Bearbeitung anzeigen
            buNeu.Visible = False
            buBearbeiten.Visible = False
            buLoeschen.Visible = False
            ' Editing mode is switched off before the edit panel becomes visible and enabled.
            setzeBearbeitungsmodus(False)
            panBearbeiten.Visible = True
            ' The control brought to front last ends up on top, so the tabs lie above panDummyTop,
            ' which lies above the edit panel.
            panBearbeiten.BringToFront()
            panDummyTop.BringToFront()
            userRegisterkarten.BringToFront()
            panBearbeiten.Enabled = True
        End If
        resetStatus()
    End Sub

#End Region


#End Region

#Region "Helper"

    ''' <summary>
    ''' Gibt die Anzahl der Anschlussklemmen zurück welche im Inverter definiert sind.
    ''' </summary>
    ''' <returns>Anzahl Klemmen als Integer</returns>
    Private Function getAnzahlAnschlussklemmen() As Integer
        Dim erg As Integer = 0
        ' Empty fields are skipped. Any exception is reported and 0 is returned, discarding the
        ' partial sum.
        Try
            'summieren der Klemmen
            If Not (Me.tbxANSZ1.Value = Nothing) Then
                erg += DirectCast(Me.tbxANSZ1, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsInteger(0)
            End If
            If Not (Me.tbxANSZ2.Value = Nothing) Then
                erg += DirectCast(Me.tbxANSZ2, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsInteger(0)
            End If
            If Not (Me.tbxANSZ3.Value = Nothing) Then
                erg += DirectCast(Me.tbxANSZ3, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsInteger(0)
            End If
        Catch ex As Exception
            handleException(ex, Localisation.get_I18NString(1120), Localisation.get_I18NString(521))
            Return 0
        End Try
        Return erg
    End Function

    ''' <summary>
    ''' Util zur Berechnung des Gesamtwirkungsgrades über alle umwandlungsschritte
    ''' </summary>
    Private Function calcEuroEta() As Decimal
        Dim erg As Decimal = 0
        ' Returns 0 unless all six efficiencies are greater than 0, so a single empty field gives
        ' no partial result.
        If DirectCast(Me.tbxEta0_5, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) > 0 AndAlso
           DirectCast(Me.tbxEta1, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) > 0 AndAlso
           DirectCast(Me.tbxEta2, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) > 0 AndAlso
           DirectCast(Me.tbxEta3, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) > 0 AndAlso
           DirectCast(Me.tbxEta5, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) > 0 AndAlso
           DirectCast(Me.tbxEta10, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) > 0 Then
            ' The weights 0.03, 0.06, 0.13, 0.1, 0.48 and 0.2 add up to 1, so equal inputs come
            ' back unchanged: all six at 96 give 96. The literals are Double, so the sum is
            ' computed in Double and converted back with CDec.
            erg = CDec(0.0 +
                       0.03 * DirectCast(Me.tbxEta0_5, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) +
                       0.06 * DirectCast(Me.tbxEta1, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) +
                       0.13 * DirectCast(Me.tbxEta2, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) +
                       0.1 * DirectCast(Me.tbxEta3, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) +
                       0.48 * DirectCast(Me.tbxEta5, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) +
                       0.2 * DirectCast(Me.tbxEta10, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0))
        End If
        Return erg
    End Function

    ''' <summary>
    ''' Gibt einen gültigen Querschnitt für einen spezifizierten Wert zurück.
    ''' </summary>
    ''' <param name="querschnitt">IPS / Schuko Querschnitt</param>
    ''' <returns>Verfügbarer Querschnitt</returns>
    Private Function getGueltigenQuerschnitt(ByVal querschnitt As Decimal) As Decimal
        ' An exact match wins first. Otherwise the first larger entry is returned, which is the
        ' next larger size only if m_arrQuerschnitte is sorted ascending. Example with {1.5, 2.5,
        ' 4}: 2.5 gives 2.5, 3 gives 4, and 6 gives 4.
        Dim größter As Decimal
        Dim naechster As Decimal
        For Each größter In m_arrQuerschnitte
            If größter = querschnitt Then Return größter
        Next
        For Each naechster In m_arrQuerschnitte
            If naechster > querschnitt Then Return naechster
        Next
        'querschnitt is größer als vorhanden also nimm das höchste.
        If querschnitt >= m_arrQuerschnitte(m_arrQuerschnitte.GetLength(0) - 1) Then
            Return m_arrQuerschnitte(m_arrQuerschnitte.GetLength(0) - 1)
        End If
        If querschnitt <= m_arrQuerschnitte(0) Then Return m_arrQuerschnitte(0)
        Return m_arrQuerschnitte(0)


    End Function

#End Region

End Class
