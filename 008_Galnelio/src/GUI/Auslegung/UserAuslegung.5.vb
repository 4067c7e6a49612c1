' Lays out and fills the result area that shows battery values for the currently selected
' combination. setVisibilityAkkuAuslegungsergebniss switches between a full layout and a compact
' strip 30 pixels high. It picks the compact one when the entry at m_index in m_KombinationsList
' has no AkkuAuslegung or when istSpeicherLizenziert returns False. schreibeAkkuErgebniss then
' writes texts into the same labels. Both methods read the same shared list and index.
Imports Galnelio.Helper


Imports Galnelio.Typen
Imports Galnelio.[Interface]
Imports Galnelio.Berechnung
Imports Galnelio.UI.Controls
Imports Galnelio.Controls
Imports Galnelio.Konstanten
Imports Galnelio.UI.Forms
Imports Galnelio.Info
Imports Galnelio.Forms
Imports Galnelio.Navigation
Imports Galnelio.Sprache

Namespace GUI.Auslegung
Partial Public Class UserAuslegung
    Inherits Galnelio.UserControl

#Region "Configuration Procedures"


    Public Sub setVisibilityAkkuAuslegungsergebniss(ByVal p_Visible As Boolean, ByVal p_Init As Boolean)

        ' A False result here forces the hidden branch below, and the compact check further down
        ' repeats the same test.
        If Not ModPVscout.istSpeicherLizenziert() Then p_Visible = False

        ' Layout is suspended on all three containers so the many size and position changes below
        ' cause no intermediate layout passes; they are resumed with False at the end, so no
        ' layout is forced immediately.
        Me.pDummyScrollingInner.SuspendLayout()
        Me.pScrollerForItems.SuspendLayout()
        Me.SuspendLayout()

        ' Every call resets the help button to the left edge; only the compact licensed branch
        ' moves it to 610.
        Me.btnHelp.Left = 0

        If p_Visible Then
            ' The overall sizes are applied only when p_Init is True; on later calls the existing
            ' sizes stay and only the derived values below are recomputed.
            If p_Init Then Me.Size = New System.Drawing.Size(866, 412)
            If p_Init Then Me.pDummyScrollingInner.MinimumSize = New System.Drawing.Size(865, 412)
            If p_Init Then Me.panAkkuErgebniss.Size = New System.Drawing.Size(975, 105)
            ' The list height is derived from the other heights, e.g. on an init call 412 - 105 -
            ' 170 = 137.
            Me.pScrollerForItems.Size = New System.Drawing.Size(Me.pScrollerForItems.Size.Width, Me.pDummyScrollingInner.MinimumSize.Height - Me.panAkkuErgebniss.Size.Height - 170)
            Me.pScrollerForItems.Location = New System.Drawing.Point(20, 250)
            Me.panAkkuErgebniss.Visible = True
            Me.labGesamtLeistung.DescriptionWidth = 200
            Me.labGesamtLeistung.UnitWidth = 35
            Me.labGesamtLeistung.ValueWidth = 36
            Me.labSpezErtrag.UnitText = ""
            Me.labSpezErtrag.DescriptionWidth = 145
            Me.labSpezErtrag.UnitWidth = 20
            Me.labSpezErtrag.ValueWidth = 90
            Me.labSpezErtrag.ValueTextAlign = ContentAlignment.MiddleRight
            Me.labAkkuIntegriert.Enabled = True
            Me.labGesamtertrag.Enabled = True
            Me.labAkkuGroesse.Enabled = True
            Me.labAnzahlModule.Visible = True
            Me.labAnzahlWR.Visible = True
            Me.grpAuslegungErgebnis.Visible = True
            Me.grpAuslegungErgebnis.Height = 120
            Me.panAkkuErgebniss.Height = 120
            Me.panAkkuErgebniss.Top = 124
            Me.labAutarkiequote.Top = 42
            Me.labPR.Top = 42
        Else
            Me.grpAuslegungErgebnis.Visible = False
            Me.panAkkuErgebniss.Visible = False
        End If

        ' This compact layout overrides the branch above regardless of p_Visible, so it makes
        ' panAkkuErgebniss visible again even after the hidden branch ran.
        If m_KombinationsList IsNot Nothing Then
            If m_KombinationsList(m_index) IsNot Nothing Then
                If m_KombinationsList(m_index).AkkuAuslegung Is Nothing OrElse Not ModPVscout.istSpeicherLizenziert() Then
                    Me.labAnzahlModule.Visible = False
                    Me.labAnzahlWR.Visible = False
                    Me.panAkkuErgebniss.Top = 110
                    Me.grpAuslegungErgebnis.Height = 30
                    Me.panAkkuErgebniss.Height = 30
                    Me.panAkkuErgebniss.Visible = True
                    Me.labAutarkiequote.Top = 0
                    Me.labPR.Top = 0
                    Me.labPR.BringToFront()
                    Me.labPR.Left = 295
                    Me.labAutarkiequote.Left = 0
                    If p_Init Then Me.Size = New System.Drawing.Size(866, 301)
                    If p_Init Then Me.pDummyScrollingInner.MinimumSize = New System.Drawing.Size(865, 299)
                    If p_Init Then Me.panAkkuErgebniss.Size = New System.Drawing.Size(842, 100)
                    Me.pScrollerForItems.Location = New System.Drawing.Point(20, 140)
                    ' On an init call the panel size was just set to 100 high, giving 299 - 100 -
                    ' 120 = 79; otherwise the 30 set above is subtracted instead.
                    Me.pScrollerForItems.Size = New System.Drawing.Size(Me.pScrollerForItems.Size.Width, Me.pDummyScrollingInner.MinimumSize.Height - Me.panAkkuErgebniss.Size.Height - 120)
                    Me.labAkkuIntegriert.Enabled = False
                    Me.labGesamtertrag.Enabled = False
                    Me.labAkkuGroesse.Enabled = False
                    ' Reached only when the entry has no AkkuAuslegung but the licence check
                    ' passes; the help button is then placed top right and the result labels are
                    ' raised in z-order.
                    If ModPVscout.istSpeicherLizenziert() Then
                        Me.btnHelp.Visible = True
                        Me.labAnzahlWR.Visible = True
                        Me.btnHelp.Top = 0
                        Me.labAnzahlWR.Visible = False
                        Me.labAutarkiequote.BringToFront()
                        Me.grpAuslegungErgebnis.BringToFront()
                        Me.labAutarkiequote.BringToFront()
                        Me.labPR.BringToFront()
                        Me.btnHelp.Left = 610
                    End If
                End If
            End If
        End If

        Me.pDummyScrollingInner.ResumeLayout(False)
        Me.pScrollerForItems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' When p_Writeable is True, fills the labels from the entry at m_index; when False, resets
    ''' them to zero placeholders and shows a help text.
    ''' </summary>
    Private Sub schreibeAkkuErgebniss(ByVal p_Writeable As Boolean)
        Try
            If p_Writeable Then

                If Not m_KombinationsList Is Nothing Then

                    If Not m_KombinationsList(m_index) Is Nothing Then

                        If Not m_KombinationsList(m_index).AkkuAuslegung Is Nothing Then
                            Me.labAkkuIntegriert.Text = m_KombinationsList(m_index).AkkuAuslegung.Bezeichnung
                            Me.labGesamtertrag.Text = m_KombinationsList(m_index).AkkuAuslegung.Hersteller
                            ' The capacity is shown divided by 1000, e.g. 5000 becomes "5".
                            Me.labAkkuGroesse.ValueLabel.Text = CStr(m_KombinationsList(m_index).AkkuAuslegung.Kapazitaet / 1000)
                        End If

                    End If

                End If

                If Not m_KombinationsList Is Nothing AndAlso Not m_KombinationsList(m_index) Is Nothing Then
                    ' The project value is formatted unscaled, while the entry's quota is
                    ' multiplied by 100 first, e.g. 0.42 becomes 42. A separator from
                    ' LOCMAN4.String(36360) sits between them.
                    Me.labAutarkiequote.Text = g_Projekt.Autarkiequote.ToString(LOCMAN4.String(56520)) & LOCMAN4.String(36360) & (m_KombinationsList(m_index).Autarkiequote * 100).ToString(LOCMAN4.String(56520))
                    Me.labPR.Text = g_Projekt.PR.ToString(LOCMAN4.String(56520)) & LOCMAN4.String(36360) & (m_KombinationsList(m_index).PR * 100).ToString(LOCMAN4.String(56520))
                ElseIf Not m_KombinationsList Is Nothing Then
                    Me.labAutarkiequote.Text = CStr(0) & LOCMAN4.String(36360) & CStr(0)
                    Me.labPR.Text = CStr(0) & LOCMAN4.String(36360) & CStr(0)
                End If

            Else
                Me.labAkkuIntegriert.Text = (String.Empty)
                Me.labGesamtertrag.Text = (String.Empty)
                Me.labHelpMessage.Text = (String.Empty)
                ' The help message is filled with text looked up through LanguageManager.
                Me.labHelpMessage.Text = LanguageManager.GetString(LOCMAN4.String(51608))
                Me.labAkkuGroesse.Text = CStr(0)
                Me.labAutarkiequote.Text = CStr(0) & LOCMAN4.String(36360) & CStr(0)
                Me.labPR.Text = CStr(0) & LOCMAN4.String(36360) & CStr(0)
            End If

        Catch ex As Exception
        End Try


    End Sub

#End Region

End Class
End Namespace
