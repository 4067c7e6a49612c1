' Checks a PV module from the user list against the reference list m_PVModuleListMelvaTo and
' validates the entry fields (name, Impp, temperature coefficients of current and voltage,
' Uoc/Umpp ratio), and also fills the list views and finds a free name suffix. Each check returns
' a Boolean, colours the text boxes it judges red on failure, and most turn them white again on
' success. Most failures also post a message through setStatus. The shared state is the two module
' lists and m_counter, which checkNameExists uses as its suffix counter.
Option Explicit On
Option Infer Off
Imports Galnelio.Artikel

Partial Public Class FrmPVModule
    Inherits FrmDatabase

#Region " Funktionen die mit Listenanzeigen zu tun haben "

#Region "Parsen Excel Datei Renriza"

#Region "Testet ob das Modul schon im Bestand ist "

    ''' <summary>
    ''' Testet ob das Modul schon im Bestand ist 
    ''' </summary>
    ''' <returns>True - Modul im Bestand 
    ''' <para>False - Modul nicht im Bestand</para>
    ''' </returns>
    Private Function testeObPVModuleSchonVorhandenIst_Renriza(ByVal p_BenutzerModul As PVModul) As Boolean

        ' Stays False when the reference list is Nothing or empty, so such a list means "not
        ' present".
        Dim bVorhanden As Boolean = False

        If Me.m_PVModuleListMelvaTo IsNot Nothing AndAlso Me.m_PVModuleListMelvaTo.Count > 0 Then

            ' Scans the whole list without stopping early. A match needs the same article number
            ' and the user module's Hersteller equal to either the stored Hersteller or
            ' Herstellername. String.Equals is case-sensitive, and two Nothing values count as
            ' equal.
            For Each MelvaToModul As PVModul In Me.m_PVModuleListMelvaTo
                ' gleiche Artikelnummer und gleicher Hersteller
                If String.Equals(MelvaToModul.Artikelnummer, p_BenutzerModul.Artikelnummer) Then
                    If String.Equals(MelvaToModul.Hersteller, p_BenutzerModul.Hersteller) Then
                        bVorhanden = True
                    ElseIf String.Equals(MelvaToModul.Herstellername, p_BenutzerModul.Hersteller) Then
                        bVorhanden = True
                    End If
                End If
            Next

        End If

        ' The colour and status feedback only runs when checkExcelDateien exists and is checked.
        ' Otherwise only the result is returned and the fields keep their colours.
        If bVorhanden Then
            If Me.checkExcelDateien IsNot Nothing AndAlso Me.checkExcelDateien.Checked Then
                setStatus(Me.m_toString(""))
                Me.setErrorModulBereitsVorhanden()
            End If
        Else
            ' Clears the status and the red marking, so an earlier duplicate warning goes away
            ' once the module no longer matches.
            If Me.checkExcelDateien IsNot Nothing AndAlso Me.checkExcelDateien.Checked Then
                resetStatus()
                Me.resetErrorModulBereitsVorhanden()
            End If
        End If

        Return bVorhanden
    End Function

#End Region

#Region "Testet ob PV-Modul mit gemeinsamer Modulartikelnummer schon vorhanden ist. "

    ''' <summary>
    ''' Testet ob das Modul schon im Bestand ist 
    ''' </summary>
    ''' <returns>True - Modul im Bestand
    ''' <para>False - Modul nicht im Bestand</para> 
    ''' </returns>
    Private Function testeObPVModuleArtikelnummerSchonVorhandenIst_Renriza(ByVal p_BenutzerModul As PVModul) As Boolean

        Return False

    End Function

#End Region

#Region "Fehlermeldung bei in der Datenbank vorhandener Artikelnummer oder Name "

    ''' <summary>
    ''' Markiert rot, Dass zum p_PVModul schon ein Modul 
    ''' mit gleicher Artikelnummer 
    ''' in der Datenbank vorhanden ist
    ''' </summary>
    Friend Sub setErrorModulBereitsVorhanden()

        ' Marks the same three fields that resetErrorModulBereitsVorhanden turns white. A later
        ' successful checkName also turns them white again.
        Me.TextBoxName.BackColor = Color.Red
        Me.TextBoxArtikelnummer.BackColor = Color.Red
        Me.TextBoxBezeichnung.BackColor = Color.Red

    End Sub

#End Region

#Region "Keine Fehlermeldung bei in der Datenbank vorhandener Artikelnummer"

    ''' <summary>
    ''' Fehlermarkierung zurücksetzen 
    ''' </summary>
    Friend Sub resetErrorModulBereitsVorhanden()
        Me.TextBoxName.BackColor = Color.White
        Me.TextBoxArtikelnummer.BackColor = Color.White
        Me.TextBoxBezeichnung.BackColor = Color.White
    End Sub

#End Region

#End Region ' Parsen Excel Datei Renriza

    ''' <summary>
    ''' Listenansichten füllen 
    ''' </summary>
    Private Sub fillListViews()
        ' Fills the MelvaTo view first, then the copy view from the same MelvaTo list, then the
        ' user view.
        Me.fillListViewMelvaTo()
        Me.fillListViewCopy(Me.m_PVModuleListMelvaTo)
        Me.fillListViewBenutzer()
    End Sub

#End Region

    ''' <summary>
    ''' Hilfsfunktion für Prüfung ob Namen schon existieren
    ''' </summary>
    ''' <param name="p_PvModul">PV-Modul, dessen Name mit Zähler-Endung geprüft wird, bspw. "Bom" -> "Bom_1"</param>
    ''' <remarks></remarks>
    Private Sub checkNameExists(ByRef p_PvModul As PVModul)
        ' Looks for a free suffix by comparing each trimmed user-module name with "Name_counter".
        ' On a hit it increments m_counter and scans again from the start. Example: with "Bom_1"
        ' and "Bom_2" stored and m_counter = 1, the counter moves to 2, then 3, and stops at 3.
        ' The caller sets the starting counter, and the module's name is not changed here.
        For Each PVModulImBestand As PVModul In Me.m_PVModuleListBenutzer

            If String.Equals(PVModulImBestand.Name.Trim, p_PvModul.Name.Trim & "_" & Me.m_counter) Then
                Me.m_counter += 1

                checkNameExists(p_PvModul)

                ' The recursive call has already rescanned the full list with the new counter, so
                ' the outer loop stops.
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prüft ob Name ok ist
    ''' </summary>
    ''' <returns>True wenn Name UND Artikelnummer oder Bezeichnung erfasst sind</returns>
    ''' <remarks></remarks>
    Private Function checkName() As Boolean
        ' Name is required, and at least one of article number or description must be filled.
        ' Example: Name "X", empty article number, description "Y" gives True.
        Dim bOk As Boolean = True

        If String.IsNullOrEmpty(Me.TextBoxName.Text) Then
            Me.TextBoxName.BackColor = Color.Red
            bOk = False
        Else
            Me.TextBoxName.BackColor = Color.White
        End If

        ' Only Nothing or empty counts as missing, so text made only of spaces passes.
        If String.IsNullOrEmpty(Me.TextBoxArtikelnummer.Text) AndAlso String.IsNullOrEmpty(Me.TextBoxBezeichnung.Text) Then
            If String.IsNullOrEmpty(Me.TextBoxArtikelnummer.Text) Then
                Me.TextBoxArtikelnummer.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(Me.TextBoxBezeichnung.Text) Then
                Me.TextBoxBezeichnung.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(Me.TextBoxArtikelnummer.Text) AndAlso String.IsNullOrEmpty(Me.TextBoxBezeichnung.Text) Then
                bOk = False
            End If
        Else
            Me.TextBoxBezeichnung.BackColor = Color.White
            Me.TextBoxArtikelnummer.BackColor = Color.White
        End If

        ' On success all three fields turn white, which also clears a red marking left by
        ' setErrorModulBereitsVorhanden.
        If bOk Then
            Me.TextBoxName.BackColor = Color.White
            Me.TextBoxArtikelnummer.BackColor = Color.White
            Me.TextBoxBezeichnung.BackColor = Color.White
        Else
            ' The same message is shown for a missing name and for missing both article number and
            ' description.
            setStatus(Me.m_toString("Bitte einen Namen erfassen!"))
        End If

        Return bOk
    End Function

    ''' <summary>
    ''' Prüft den Impp-Wert
    ''' </summary>
    ''' <remarks></remarks>
    Private Function checkImppOnly() As Boolean

        Dim bOk As Boolean = True

        ' An empty field returns False at once, with no status message and no numeric check.
        If String.IsNullOrEmpty(Me.TextBoxImpp.Text) Then
            If String.IsNullOrEmpty(Me.TextBoxImpp.Text) Then
                Me.TextBoxImpp.BackColor = Color.Red
            End If
            Return False
        End If

        ' Impp darf nicht 0 sein
        If Me.TextBoxImpp.getValueAsDecimal(0D) = 0D Then
            Me.TextBoxImpp.BackColor = Color.Red
            bOk = False
        End If

        ' Only success turns the field white. A failure leaves it red until a later check passes.
        If bOk Then
            Me.TextBoxImpp.BackColor = Color.White
        End If

        Return bOk

    End Function

    ''' <summary>
    ''' Prüft die Temperatur-Koeffizienten des Stroms
    ''' </summary>
    ''' <remarks></remarks>
    Private Function checkTKStrom() As Boolean

        Dim bOk As Boolean = True

        ' Accepts TKIsc and TKImpp in the inclusive range 0.000107 to 0.07. For example, 0.05
        ' passes, while 0.08 or 0 fails. Both are checked independently, so both fields can turn
        ' red under one status message.
        If 0.07D < Me.TKIsc OrElse 0.000107D > Me.TKIsc Then
            Me.TextBox_TKIsc.BackColor = Color.Red
            bOk = False
        Else
            Me.TextBox_TKIsc.BackColor = Color.White
        End If

        If 0.07D < Me.TKImpp OrElse 0.000107D > Me.TKImpp Then
            Me.TextBox_TKImpp.BackColor = Color.Red
            bOk = False
        Else
            Me.TextBox_TKImpp.BackColor = Color.White
        End If

        If Not bOk Then
            setStatus(Me.m_toString("Bitte gültigen Temperaturkoeffizienten erfassen (TKImpp) 0,2 < x < 2,0 %/°C!"))
        End If

        Return bOk
    End Function

    ''' <summary>
    ''' Prüft die Temperatur-Koeffizienten der Spannung
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkTKSpannung() As Boolean

        Dim bOk As Boolean = True

        ' Accepts values from -0.8 to 0 inclusive. For example, -0.3 and 0 pass, while 0.1 and
        ' -0.9 fail. TKUmpp below uses the same rule.
        If (0D < Me.TKUoc OrElse -0.8D > Me.TKUoc) AndAlso Me.TKUoc <> 0D Then
            Me.textBox_TK_UOC_stc.BackColor = Color.Red
            bOk = False
        Else
            Me.textBox_TK_UOC_stc.BackColor = Color.White
        End If

        If (0D < Me.TKUmpp OrElse -0.8D > Me.TKUmpp) AndAlso Me.TKUmpp <> 0D Then
            Me.textBox_TK_Umpp.BackColor = Color.Red
            bOk = False
        Else
            Me.textBox_TK_Umpp.BackColor = Color.White
        End If

        If Not bOk Then
            setStatus(Me.m_toString("Bitte eingegebnenen Kommentar prüfen! (Bereich ungültig!) Bereich [ -0.08 bis -0,3%/°C ] "))
        End If

        Return bOk
    End Function

    ''' <summary>
    ''' Prüfung Uoc stc vs. Umpp
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkVerhaeltnissUocZuUmpp() As Boolean

        Dim bOk As Boolean = True

        ' Both values are read with 0D as the default. If Umpp is 0 the ratio stays 0, which is
        ' outside the range, so the fields are marked red.
        Dim uOcStc As Decimal = Me.Textbox_Uoc_stc.getValueAsDecimal(0D)
        Dim umpp As Decimal = Me.TxtBoxUmpp.getValueAsDecimal(0D)
        Dim verhaeltnisUocZuUmpp As Decimal = 0D
        If umpp <> 0D Then
            verhaeltnisUocZuUmpp = uOcStc / umpp
        End If

        ' zulässiger Bereich 1,02 bis 1,84
        If 1.84D < verhaeltnisUocZuUmpp OrElse 1.02D > verhaeltnisUocZuUmpp Then
            Me.Textbox_Uoc_stc.BackColor = Color.Red
            Me.TxtBoxUmpp.BackColor = Color.Red
            bOk = False
        End If

        ' Both fields return to white only when the ratio is in range.
        If bOk Then
            Me.Textbox_Uoc_stc.BackColor = Color.White
            Me.TxtBoxUmpp.BackColor = Color.White
        Else
            setStatus(Me.m_toString("Prüfen! umpp  > stc/UOCstc= 1,02"))
        End If

        Return bOk
    End Function

End Class
