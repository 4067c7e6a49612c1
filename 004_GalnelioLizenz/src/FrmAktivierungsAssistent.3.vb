' Switches the activation wizard to another step page and refreshes the form around it. Navigation
' loads or unloads a step, records forward moves in the shared history list
' m_verlaufAssistentBase, and then sets the back button, the headline and the hint text. The hint
' text and the remaining-days fields depend on the type of the new step and on
' m_isNeverEndingDemo. The Weiter button is enabled from whatever the remaining-days text box
' currently holds.
Imports Galnelio.Forms.ModInputBoxExtension
Imports System.Management
Imports Galnelio.Web.ModWebFunktionen

Partial Public Class FrmAktivierungsAssistent
    Inherits Form


#Region " Navigation "

    Public Sub Navigation(p_NextAssistent As AssistentBase, p_vorwaerts As Boolean, Optional p_NextAssistentHeadline As String = "", Optional ByVal p_NextAssistentHeadlineStatus As AssistentBase.enumHeadlineStatus = AssistentBase.enumHeadlineStatus.Neutral)
        #If DEBUG Then
        ' Writes a trace entry only in DEBUG builds; release builds skip it.
        RTC.TraceLine("")
        #End If

        ' This load-or-unload step runs before the Nothing check, so a call with Nothing still
        ' triggers it and then returns at once.
        If IstAssistentGeladen(p_NextAssistent) Then
            AssistentEntladen()
        Else
            AssistentLaden()
        End If

        If p_NextAssistent Is Nothing Then
            Exit Sub
        End If

        ' The history list is created on first use, so the Count check further down always has a
        ' list to read.
        If m_verlaufAssistentBase Is Nothing Then
            m_verlaufAssistentBase = New Generic.List(Of AssistentBase)
        End If

        'Den alten als letzten zwischenspeichern und suchen ob der Vorgänger schon bekannt ist
        If p_vorwaerts Then
            ' Only forward moves are recorded; going back adds nothing and removes nothing here.
            VorgaengerMerken(p_NextAssistent)
            m_verlaufAssistentBase.Add(p_NextAssistent)
        End If

        ' Back is enabled only once the history holds at least two steps. The first forward move
        ' gives Count 1, so Back stays disabled; the second gives 2 and enables it.
        Me.buZurueck.Enabled = (m_verlaufAssistentBase.Count > 1)

        ' The current step is set before SetHeadline, which receives it together with getText for
        ' text lookup.
        aktuellerAssistent = p_NextAssistent

        SetHeadline(aktuellerAssistent, p_NextAssistentHeadline, p_NextAssistentHeadlineStatus, AddressOf getText)

        If TypeOf (aktuellerAssistent) Is AssistentLizenzGueltig Then
            If m_isNeverEndingDemo Then
                ' Every visible phrase goes through m_funcGetText, and paragraphs are joined with
                ' "<p>". Here the text ends with the formatted LizenzGueltigBis date.
                labHinweise.Text = "" & m_funcGetText("Alternativ kann das Programm auch ohne Aktivierung zu Demonstrationszwecken verwendet werden, indem Aktivierung in diesem Assistent übersprungen wird.") & "<p>" & _
                               m_funcGetText("Hierzu stehen Ihnen alle Funktionen des Pro-Modules im Demo-Betrieb zur Verfügung. Die Funktionalitaet des Programms wird dabei nicht beschränkt - weder Verwendungszweck noch Verwendungsart oder Verwendungszeitraum! ") & _
                               LizenzGueltigBis.ToShortDateString
            Else
                labHinweise.Text = "" & m_funcGetText("Dann kann Ihnen keiner verbieten, das Pro-Modules ihres Programms nach eigenem Ermessen nutzen zu dürfen, nachdem Sie es gekauft haben.") & "<p>" & _
                               m_funcGetText("Hierzu stehen Ihnen alle Funktionen des Pro-Modules im Demo-Betrieb zur Verfügung. Die Funktionalitaet des Programms wird dabei nicht beschränkt - weder Verwendungszweck noch Verwendungsart oder Verwendungszeitraum! ") & _
                               m_InstallationsDatum.ToShortDateString & LizenzGueltigBis.ToShortDateString
            End If

            labRestlicheTageBisEndeTest.Visible = False
            tbRestlicheTageBisEndeTest.Visible = False

        ElseIf TypeOf (aktuellerAssistent) Is AssistentTestzeitraum Then
            If m_isNeverEndingDemo Then
                labHinweise.Text = "" & m_funcGetText("So bekommen Sie zumindest erst mal einen groben Überblick über die Optik und das Verhalten des Programms.") & "<p>" & _
                               m_funcGetText("Falls Sie sich erst mal nur über das Programm informieren wollen, oder Sie fragen sich noch, ob das Programm auch so funktioniert, wie Sie sich das vorstellen, dann sollten Sie das Pro-Modul jetzt zu Testzwecken vorübergehend aktivieren.")
            Else
                labHinweise.Text = "" & m_funcGetText("Ohne Aktivierung kann das Programm auch vorübergehend erst einmal zu Testzwecken über den Aktivierungsassistenten installieren.") & "<p>" & _
                               m_funcGetText("Falls Sie sich erst mal nur über das Programm informieren wollen, oder Sie fragen sich noch, ob das Programm auch so funktioniert, wie Sie sich das vorstellen, dann sollten Sie das Pro-Modul jetzt zu Testzwecken vorübergehend aktivieren.") & "<p>" & _
                               m_funcGetText("Danach müssen Sie es jedoch kaufen, um das Programm weiter verwenden zu dürfen. Pro-Modul aktivieren lässt sich das bis zum ") & _
                               m_InstallationsDatum.ToShortDateString
            End If

            ' The remaining-days fields are shown only for the test-period step, and only when the
            ' demo is not never-ending.
            labRestlicheTageBisEndeTest.Visible = Not m_isNeverEndingDemo
            tbRestlicheTageBisEndeTest.Visible = Not m_isNeverEndingDemo

        Else

            ' Every step that is neither the valid-licence step nor the test-period step gets this
            ' generic prompt.
            labHinweise.Text = "" & m_funcGetText("Was wollen Sie im Aktivierungsassistenten tun?") & "<p>" & _
                           m_funcGetText("Pro-Modul kaufen") & "<p>" & _
                           m_funcGetText("Pro-Modul aktivieren")

            labRestlicheTageBisEndeTest.Visible = False
            tbRestlicheTageBisEndeTest.Visible = False
        End If

        ' Weiter follows the text box content alone, even when the box is hidden. An empty box
        ' disables the button, and any text enables it.
        If tbRestlicheTageBisEndeTest.Text <> "" Then
            buWeiter.Enabled = True
        Else
            buWeiter.Enabled = False
        End If
    End Sub

#End Region

End Class
