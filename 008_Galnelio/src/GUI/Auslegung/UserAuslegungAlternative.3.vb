' Builds the small per-row detail buttons of the alternatives overview, opens the matching window
' when one is clicked, and loads a new combination list into the view. Each button carries its row
' number after a fixed prefix in Tag. Its click handler strips that prefix and turns the number
' into a zero-based position in m_KombinationsList. It then opens either a consumption info dialog
' or a pie chart window for that combination. The handlers act only after schreibeWerteAufGui has
' filled m_KombinationsList, and each window kind lives in a single field, so every click toggles
' that window between shown and disposed.
Namespace GUI.Auslegung
Partial Public Class UserAuslegungAlternative
    Inherits UserAuslegung

    ''' <summary>
    ''' The row number is stored 1-based: p_Index 3 gives the prefix followed by "3", which the
    ''' handler maps back to list position 2. The language file tag and the 27x22 size are shared
    ''' with the two sibling builders; only the Tag prefix, tool tip and handler differ.
    ''' </summary>
    Private Function getDetailButtonMitAkku(ByVal p_Index As Integer) As System.Windows.Forms.Control
        Dim buttonDetailsAkku As Galnelio.Controls.ButtonLanguage
        buttonDetailsAkku = New Galnelio.Controls.ButtonLanguage()
        buttonDetailsAkku.Tag = "_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXg==.rtf" & p_Index
        buttonDetailsAkku.setLanguageFileTag("_ENJYWy9mMDR8MC1.rtf")
        buttonDetailsAkku.setToolTipFromLanguageFileDictionary("Details_MitAkku.rtf")
        buttonDetailsAkku.Size = New System.Drawing.Size(27, 22)
        ' The handler is attached to each button, but all buttons built here share one dialog
        ' field, so only one such dialog exists at a time.
        AddHandler buttonDetailsAkku.Clicked, AddressOf ButtonDetailsMitAkku_Clicked
        Return buttonDetailsAkku
    End Function

    Private Function getDetailButtonOhneAkku(ByVal p_Index As Integer) As System.Windows.Forms.Control
        Dim buttonDetailsAkku As New Galnelio.Controls.ButtonLanguage()
        buttonDetailsAkku.Tag = "_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXw==.rtf" & p_Index
        buttonDetailsAkku.setLanguageFileTag("_ENJYWy9mMDR8MC1.rtf")
        buttonDetailsAkku.setToolTipFromLanguageFileDictionary("Details_OhneAkku.rtf")
        buttonDetailsAkku.Size = New System.Drawing.Size(27, 22)
        AddHandler buttonDetailsAkku.Clicked, AddressOf ButtonDetailsOhneAkku_Clicked

        Return buttonDetailsAkku
    End Function

    Private Function getDetailButtonVerbrauch(ByVal p_Index As Integer) As System.Windows.Forms.Control
        Dim buttonDetailsAkku As New Galnelio.Controls.ButtonLanguage()
        ' This prefix must match the one stripped in ButtonDetailsVerbrauch_Clicked exactly, or
        ' CInt fails on the leftover text.
        buttonDetailsAkku.Tag = "_G0tTWG1fTA4MCMkV10zXkxcZT0xa10NDEVXZVAMNFFOPVN1PNU9SVVFfSktWV1JfTQ==.rtf" & p_Index
        buttonDetailsAkku.setLanguageFileTag("_ENJYWy9mMDR8MC1.rtf")
        buttonDetailsAkku.setToolTipFromLanguageFileDictionary("Daten_3_4.rtf")
        buttonDetailsAkku.imageNormal = My.Resources.DiagrammKreis
        buttonDetailsAkku.imageMouseOver = My.Resources.DiagrammKreisMouseOver
        buttonDetailsAkku.imageBig = True
        buttonDetailsAkku.Size = New System.Drawing.Size(27, 22)
        AddHandler buttonDetailsAkku.Clicked, AddressOf ButtonDetailsVerbrauch_Clicked

        Return buttonDetailsAkku
    End Function

    ''' <summary>
    ''' With no live dialog, a new one is built for the clicked row and shown. If one is still open,
    ''' whichever row it shows, this click disposes it instead of switching rows. Nothing happens
    ''' while m_KombinationsList or the chosen entry is Nothing.
    ''' </summary>
    Private Sub ButtonDetailsMitAkku_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_KombinationsList Is Nothing Then
            ' sender is Object, so Tag.Replace is bound at run time. Removing the prefix leaves
            ' the row number, and subtracting 1 gives the zero-based list position.
            If Not m_KombinationsList(CInt(sender.Tag.Replace("_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXg==.rtf", String.Empty)) - 1) Is Nothing Then
                If m_frmDialogVerbrauchInfoMAkku Is Nothing Then
                    Dim inde = m_KombinationsList(CInt(sender.Tag.Replace("_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXg==.rtf", String.Empty)) - 1)
                    m_frmDialogVerbrauchInfoMAkku = New FrmPvSpeicherVerbrauchInfo(inde, True, Me.FindForm())
                    m_frmDialogVerbrauchInfoMAkku.Show()
                Else
                    ' A shown form the user closed is disposed but still referenced, so
                    ' IsDisposed, not Nothing, tells that a new dialog is needed.
                    If m_frmDialogVerbrauchInfoMAkku.IsDisposed Then
                        Dim inde = m_KombinationsList(CInt(sender.Tag.Replace("_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXg==.rtf", String.Empty)) - 1)
                        m_frmDialogVerbrauchInfoMAkku = New FrmPvSpeicherVerbrauchInfo(inde, True, Me.FindForm())
                        m_frmDialogVerbrauchInfoMAkku.Show()
                    Else
                        m_frmDialogVerbrauchInfoMAkku.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as ButtonDetailsMitAkku_Clicked but with its own field and False as the flag, so
    ''' both dialogs can be open at once.
    ''' </summary>
    Private Sub ButtonDetailsOhneAkku_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_KombinationsList Is Nothing Then
            If Not m_KombinationsList(CInt(sender.Tag.Replace("_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXw==.rtf", String.Empty)) - 1) Is Nothing Then
                If m_frmDialogVerbrauchInfoOAkku Is Nothing Then
                    Dim inde = m_KombinationsList(CInt(sender.Tag.Replace("_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXw==.rtf", String.Empty)) - 1)
                    m_frmDialogVerbrauchInfoOAkku = New FrmPvSpeicherVerbrauchInfo(inde, False, Me.FindForm())
                    m_frmDialogVerbrauchInfoOAkku.Show()
                Else
                    If m_frmDialogVerbrauchInfoOAkku.IsDisposed Then
                        Dim inde = m_KombinationsList(CInt(sender.Tag.Replace("_ENJYW2YwTXkoI0Q1YC1EQFwzYzByXw==.rtf", String.Empty)) - 1)
                        m_frmDialogVerbrauchInfoOAkku = New FrmPvSpeicherVerbrauchInfo(inde, False, Me.FindForm())
                        m_frmDialogVerbrauchInfoOAkku.Show()
                    Else
                        m_frmDialogVerbrauchInfoOAkku.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same toggle pattern, but the window starts as an empty diagram form and is filled here with
    ''' a fresh chart each time it opens.
    ''' </summary>
    Private Sub ButtonDetailsVerbrauch_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_KombinationsList Is Nothing Then
            If Not m_KombinationsList(CInt(sender.Tag.Replace("_G0tTWG1fTA4MCMkV10zXkxcZT0xa10NDEVXZVAMNFFOPVN1PNU9SVVFfSktWV1JfTQ==.rtf", String.Empty)) - 1) Is Nothing Then

                If m_frmDialogVerbrauchAkkuPie Is Nothing Then
                    m_frmDialogVerbrauchAkkuPie = New Frm.Diagram.FrmErtragsDiagram(Me.FindForm(), "Daten_3_4.rtf")
                    m_frmDialogVerbrauchAkkuPie.Size = New System.Drawing.Size(400, 600)
                Else
                    If m_frmDialogVerbrauchAkkuPie.IsDisposed Then
                        m_frmDialogVerbrauchAkkuPie = New Frm.Diagram.FrmErtragsDiagram(Me.FindForm(), "Daten_3_4.rtf")
                        m_frmDialogVerbrauchAkkuPie.Size = New System.Drawing.Size(400, 600)
                    Else
                        m_frmDialogVerbrauchAkkuPie.Dispose()
                        ' Leaving here on the closing click keeps the code below from adding a
                        ' chart to the disposed form and showing it.
                        Exit Sub
                    End If
                End If

                ' A new chart is made on every opening. It is 20 pixels narrower than the 400x600
                ' window, so 380 wide, and is fed the consumption share data of the clicked
                ' combination.
                WchartMAkku = New UltraChartExt()
                WchartMAkku.Size = New System.Drawing.Size(m_frmDialogVerbrauchAkkuPie.Size.Width - 20, m_frmDialogVerbrauchAkkuPie.Size.Height)
                WchartMAkku.pieDiagram(m_KombinationsList(CInt(sender.Tag.Replace("_G0tTWG1fTA4MCMkV10zXkxcZT0xa10NDEVXZVAMNFFOPVN1PNU9SVVFfSktWV1JfTQ==.rtf", String.Empty)) - 1).dataDefinition(Galnelio.Auslegung.Kombination.Definition.AUSLEGUNGS_VERBRAUCH_ANTEILE))
                m_frmDialogVerbrauchAkkuPie.Controls.Add(WchartMAkku)
                m_frmDialogVerbrauchAkkuPie.BackgroundImageLayout = ImageLayout.Center
                m_frmDialogVerbrauchAkkuPie.Show()

            End If
        End If
    End Sub

    ''' <summary>
    ''' True as soon as the inner scrolling panel holds at least one control, of any kind.
    ''' </summary>
    Private Function checkItemsExist() As Boolean
        If pDummyScrollingInner.Controls.Count > 0 Then
            Return True
        End If
        Return False
    End Function 'checkItemsExist

    ''' <summary>
    ''' The list last passed to schreibeWerteAufGui (m_KombinationsList holds a copy of it).
    ''' </summary>
    Private m_uebergebeneListe As Galnelio.Auslegung.Kombination.DataList

    ''' <summary>
    ''' Schreibt die Werte welche von Aussen reingekommen sind auf die GUI
    ''' </summary>
    Public Overrides Sub schreibeWerteAufGui(ByRef p_kombinationListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_aktuelleKombination As Galnelio.Auslegung.Kombination.Data)
        ' Without combinations the list is cleared, and then the detail buttons do nothing on
        ' click. Without a chosen one (straight after a design run) the list shows them all the same.
        If p_kombinationListe IsNot Nothing AndAlso p_kombinationListe.Count > 0 Then
            ' m_KombinationsList is a copy, so the list passed last time is remembered separately.
            Dim gleicheListe As Boolean = Not m_uebergebeneListe Is Nothing AndAlso m_uebergebeneListe Is p_kombinationListe
            ' Stored only after the comparison above, so gleicheListe always compares against the
            ' previous call.
            m_uebergebeneListe = p_kombinationListe
            m_KombinationsList = New Galnelio.Auslegung.Kombination.DataList(p_kombinationListe)
            ' m_maxIndex is the number of combinations, which is also the highest value the
            ' 1-based m_index can reach.
            m_maxIndex = m_KombinationsList.getKombinationen().Count

            If m_KombinationsList.getKombinationen().Count > 1 Then
                ' If the same list object is passed again, the position resets to 0; a new list is
                ' searched for p_aktuelleKombination instead. With a single combination, neither
                ' index is touched.
                If gleicheListe Then
                    m_index = 0
                Else
                    Dim index As Integer = 0
                    For Each item In p_kombinationListe.getKombinationen

                        ' A match at position 2 sets m_indexStart to 2 and m_index to 3, so
                        ' m_index is 1-based; with no match, both keep their old values. The loop
                        ' walks the passed list, not the copy.
                        If item.Equals(p_aktuelleKombination) Then
                            m_indexStart = index
                            m_index = index + 1
                            Exit For
                        End If
                        index += 1
                    Next
                End If
            End If
        Else
            ' Both are cleared together, so a later call with the same list object does not count
            ' as the same list.
            m_KombinationsList = Nothing
            m_uebergebeneListe = Nothing
        End If
        ' Die Übersicht zeigt die geschriebenen Alternativen (eine Zeile je Kombination).
        erstelleLvListe()

    End Sub

End Class
End Namespace
