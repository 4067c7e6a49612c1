' Drives the page flow of a license activation wizard that swaps page controls derived from
' AssistentBase. NavigationNext reads the type of the page currently shown in
' m_CurrentAssistentBase and its checked radio buttons, then either calls Navigation with the next
' page or runs an action such as offline activation, starting the test version or sending a
' request. Online checks, activations and deactivations share one chain: the connection page
' continues to a common wait page, and ArtDerOnlineAktivitaet is set first to tell the two apart.
' NavigationBack walks the history list m_verlaufAssistentBase backwards, and the remaining
' members decide on and toggle the hint group box.
Option Strict On
Option Explicit On

Imports Microsoft.Win32
Imports Galnelio.Forms
Imports Galnelio.Lizenz.ModFrmAktivierungsAssistent
Imports Galnelio.Web

Partial Public Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form


#Region "Funktionen"

#Region "Navigation"
    ''' <summary>
    ''' Forward steps call Navigation with True, while NavigationBack passes False. Only the first
    ''' matching type branch runs. If none of a page's radio buttons is checked, or the page type is
    ''' not listed, nothing happens and the current page stays.
    ''' </summary>
    Private Sub NavigationNext(ByVal e As EventArgs)

        If TypeOf Me.m_CurrentAssistentBase Is AssistentLizenzGueltig Then
            ' On the valid-license page, keeping the license ends the wizard through Beenden.
            ' Checking it starts the online chain below.
            If DirectCast(Me.m_CurrentAssistentBase, AssistentLizenzGueltig).radioLizenzWeiterNutzen.Checked = True Then
                Call Me.Beenden(Me, e)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentLizenzGueltig).radioLizenzPruefen.Checked = True Then
                ' The wait page is reused for checking, activating and deactivating. Only
                ' ArtDerOnlineAktivitaet distinguishes the three here, so it and the connection
                ' page's successor are set before Navigation shows the connection page.
                Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.ArtDerOnlineAktivitaet = AssistentWarteAufErgebnisDerOnlineAktivitaeten.enumArtDerOnlineAktivitaet.LizenzPruefen
                Me.AssistentVerbindenErgebnisDerOnlineAktivität1.NextAssistentBase = Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1
                Call Me.Navigation(Me.AssistentVerbindenErgebnisDerOnlineAktivität1, True,
                                   Me.m_funcGetText(ModLangResx.Windeklein_Verbindung_wird_hergestellt),
                              AssistentBase.enumHeadlineStatus.Neutral)
            End If

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentTestzeitraum Then
            ' On the test-period page the user can go to the activation start page, keep testing
            ' through TestversionStarten, or end the wizard through Beenden.
            If DirectCast(Me.m_CurrentAssistentBase, AssistentTestzeitraum).radioStartFrmAktivierung.Checked = True Then
                Call Me.Navigation(Me.AssistentStart1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentTestzeitraum).radioWeiterTesten.Checked = True Then
                Call Me.TestversionStarten(Me, e)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentTestzeitraum).radioKaufen.Checked = True Then
                Call Me.Beenden(Me, e)
            End If

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentStart Then
            If DirectCast(Me.m_CurrentAssistentBase, AssistentStart).radioOnlineAktivierung.Checked = True Then
                ' The serial number page is shared by online activation and the email and fax
                ' requests. Its NextAssistentBase records which path led there, and that value is
                ' read back when the user leaves the page.
                Me.AssistentEingabeSeriennummer1.NextAssistentBase = Me.AssistentErgebnisOnlineAktivierung1
                Call Me.Navigation(Me.AssistentEingabeSeriennummer1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentStart).radioAktivierungscodeAnfordern.Checked = True Then
                Call Me.Navigation(Me.AssistentAuswahlAnforderungsMethode1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentStart).radioAktivierungscodeEintragen.Checked = True Then
                Call Me.Navigation(Me.AssistentOfflineAktivierung1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentStart).radioKeineSeriennummer.Checked = True Then
                Call Me.TestversionStarten(Me, e)
            End If

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentEingabeSeriennummer Then
            ' The comparisons use Is, so they match the page instances themselves. Any other
            ' successor leaves the serial number page without navigating.
            If Me.AssistentEingabeSeriennummer1.NextAssistentBase Is Me.AssistentErgebnisOnlineAktivierung1 Then
                Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.ArtDerOnlineAktivitaet = AssistentWarteAufErgebnisDerOnlineAktivitaeten.enumArtDerOnlineAktivitaet.LizenzAktivieren
                Me.AssistentVerbindenErgebnisDerOnlineAktivität1.NextAssistentBase = Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1
                Call Me.Navigation(Me.AssistentVerbindenErgebnisDerOnlineAktivität1, True,
                                   Me.m_funcGetText(ModLangResx.Windeklein_Verbindung_wird_hergestellt),
                              AssistentBase.enumHeadlineStatus.Neutral)
            ElseIf Me.AssistentEingabeSeriennummer1.NextAssistentBase Is Me.AssistentAnforderungPerEmail1 Then
                Call Me.Navigation(Me.AssistentAnforderungPerEmail1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf Me.AssistentEingabeSeriennummer1.NextAssistentBase Is Me.AssistentAnforderungPerFax1 Then
                Call Me.Navigation(Me.AssistentAnforderungPerFax1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            End If

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentAusgabeSeriennummer Then
            ' The entered serial number and the save checkbox go to SeriennummerAusgeben, and then
            ' the test-period page follows with an empty headline.
            Call Me.SeriennummerAusgeben(Me, e,
                                         DirectCast(Me.m_CurrentAssistentBase, AssistentAusgabeSeriennummer).tbSeriennummer.Text,
                                         DirectCast(Me.m_CurrentAssistentBase, AssistentAusgabeSeriennummer).cbSeriennummerSpeichern.Checked)
            Call Me.Navigation(Me.AssistentTestzeitraum1, True, "", AssistentBase.enumHeadlineStatus.Neutral)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentErgebnisOnlineDeaktivierung Then
            Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.ArtDerOnlineAktivitaet = AssistentWarteAufErgebnisDerOnlineAktivitaeten.enumArtDerOnlineAktivitaet.LizenzDeaktivieren
            Me.AssistentVerbindenErgebnisDerOnlineAktivität1.NextAssistentBase = Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1
            Call Me.Navigation(Me.AssistentVerbindenErgebnisDerOnlineAktivität1, True,
                               Me.m_funcGetText(ModLangResx.Windeklein_Verbindung_wird_hergestellt),
                          AssistentBase.enumHeadlineStatus.Neutral)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentProxy Then
            ' A proxy page has no fixed successor; it forwards to whatever page was stored in its
            ' NextAssistentBase.
            Call Me.Navigation(DirectCast(Me.m_CurrentAssistentBase, AssistentProxy).NextAssistentBase, True, "", AssistentBase.enumHeadlineStatus.Neutral)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentErgebnisOnlineAktivierung Then
            ' From the online activation result, Next returns to serial entry with the same
            ' successor, so the activation can be repeated with another number.
            Me.AssistentEingabeSeriennummer1.NextAssistentBase = Me.AssistentErgebnisOnlineAktivierung1
            Call Me.Navigation(Me.AssistentEingabeSeriennummer1, True,
                               Me.m_funcGetText(""),
                          AssistentBase.enumHeadlineStatus.Positiv)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentAuswahlAnforderungsMethode Then
            ' Email and fax requests need the serial number first, so the serial page is shown
            ' with the matching request page as its successor. The phone request skips serial
            ' entry.
            If DirectCast(Me.m_CurrentAssistentBase, AssistentAuswahlAnforderungsMethode).radioAnforderungPerEmail.Checked = True Then
                Me.AssistentEingabeSeriennummer1.NextAssistentBase = Me.AssistentAnforderungPerEmail1
                Call Me.Navigation(Me.AssistentEingabeSeriennummer1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentAuswahlAnforderungsMethode).radioAnforderungPerFax.Checked = True Then
                Me.AssistentEingabeSeriennummer1.NextAssistentBase = Me.AssistentAnforderungPerFax1
                Call Me.Navigation(Me.AssistentEingabeSeriennummer1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            ElseIf DirectCast(Me.m_CurrentAssistentBase, AssistentAuswahlAnforderungsMethode).radioAnforderungPerTelefon.Checked = True Then
                Call Me.Navigation(Me.AssistentAnforderungPerTelefon1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            End If

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentAnforderungPerEmail Then
            ' Sending runs first, and the success page follows in the same step.
            Call Me.AnforderungPerEmailSenden(Me, e)
            Call Me.Navigation(Me.AssistentAnforderungErfolgreich1, True, "", AssistentBase.enumHeadlineStatus.Neutral)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentAnforderungPerFax Then
            ' The fax request receives the storage path typed on the page and whether the fax
            ' template should be shown.
            Call Me.AnforderungPerFaxSenden(Me, e, DirectCast(Me.m_CurrentAssistentBase, AssistentAnforderungPerFax).tbSpeicherort.Text,
                                            DirectCast(Me.m_CurrentAssistentBase, AssistentAnforderungPerFax).cbFaxVorlageAnzeigen.Checked)
            Call Me.Navigation(Me.AssistentAnforderungErfolgreich1, True, "", AssistentBase.enumHeadlineStatus.Neutral)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentAnforderungPerTelefon Then
            Call Me.Navigation(Me.AssistentOfflineAktivierungPerTelefon1, True, "", AssistentBase.enumHeadlineStatus.Neutral)

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentAnforderungErfolgreich Then
            ' Next on the success page closes the form.
            Call Me.Close()

        ElseIf TypeOf Me.m_CurrentAssistentBase Is AssistentOfflineAktivierung OrElse
               TypeOf Me.m_CurrentAssistentBase Is AssistentOfflineAktivierungPerTelefon Then
            ' Activation runs before isLicenseValid decides whether the valid or the invalid page
            ' follows.
            Call Me.StarteOfflineAktivierung(Me, e)
            If Me.isLicenseValid() Then
                ' The current text of the hint label is passed to the success or error message.
                Call MeldungErfolg(Me.labHinweise.Text)
                ' Preselecting "continue using" means a further Next on the valid page ends the
                ' wizard through Beenden instead of starting an online check.
                Me.AssistentLizenzGueltig1.radioLizenzWeiterNutzen.Checked = True
                Call Me.Navigation(Me.AssistentLizenzGueltig1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Positiv)
            Else
                Call MeldungFehler(Me.labHinweise.Text)
                Call Me.Navigation(Me.AssistentLizenzUngueltig1, True,
                                   Me.m_funcGetText(""),
                              AssistentBase.enumHeadlineStatus.Negativ)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The last history entry is the page being left. It is reset, removed, and then the new last
    ''' entry is shown with False. Example: history [Start, Seriennummer, Verbinden] resets and
    ''' drops Verbinden and shows Seriennummer. At least two entries must exist, or the index goes
    ''' out of range.
    ''' </summary>
    Private Sub NavigationBack()
        'Back setzt je nach Verlauf einen Assistenten zurück. Dabei muss zuerst der zustand
        'wieder zurück gestellt werden, welches der Assistent im Verlauf mal war, weil die
        'Leistenanzeige direkt das Verhalten des vorherigen Assistenten geändert hat, in dem
        'Verlaufanzahl korrigiert wurde.
        Call Me.ResetAssistentBase(Me.m_verlaufAssistentBase(Me.m_verlaufAssistentBase.Count() - 1))
        Me.m_verlaufAssistentBase.RemoveAt(Me.m_verlaufAssistentBase.Count() - 1)
        Call Me.Navigation(Me.m_verlaufAssistentBase(Me.m_verlaufAssistentBase.Count() - 1), False, "",
                        AssistentBase.enumHeadlineStatus.Neutral)
    End Sub

    ''' <summary>
    ''' In the Gsys version the hint stays hidden only on the test-period page. Every other page,
    ''' and every page outside that version, shows it.
    ''' </summary>
    Private Function istHinweisVisible(p_CurrentAssistentBase As AssistentBase) As Boolean
        If ModFrmAktivierungsAssistent.m_GsysVersion Then
            If TypeOf p_CurrentAssistentBase Is AssistentTestzeitraum Then
                Return False
            End If
            Return True
        Else
            Return True
        End If
    End Function

#End Region

#Region "HinweisInfo"

    Public Sub HideHinweisInfo()
        ' Hides the whole hint group box, not only the label text.
        Me.grpHinweise.Visible = False
    End Sub

    Public Sub ShowHinweisInfo()
        ' Shows the hint group box again.
        Me.grpHinweise.Visible = True
    End Sub

#End Region

End Class
