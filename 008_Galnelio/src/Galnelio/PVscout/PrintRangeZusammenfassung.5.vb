' Prints the summary's project, customer, lightning-protection and user-data sections into a page
' rectangle. Each method prints a headline through PrintEngine and moves the area down by that
' height with verschiebeBereich. It then passes the rectangle through doPrintKeyValueUnit or the
' contact helpers and returns the area left below, so the caller can chain sections. The
' lightning-protection section can run over several pages: it keeps its place in
' m_AktuellerBlitzschutzIndex between calls and sets m_seitenFertig once it reaches its end.
Imports Galnelio
Imports Galnelio.Druck
Imports Galnelio.Berechnung
Imports Galnelio.Kontakt
Imports PVscout.Dachzeichnung

Namespace Galnelio.PVscout
Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange


#Region "   DECLARATIONS"

#End Region 'DECLARATIONS


#Region "   DRUCKELEMENTE"

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function druckeProjektdaten(ByVal p_printingArea As RectangleF) As RectangleF
        Dim height As Single
        Dim breite As Single

        height = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Language.ProjectDataHeadline))
        p_printingArea = verschiebeBereich(p_printingArea, 0, height)
        breite = p_printingArea.Width / 2

        If m_Projektdaten IsNot Nothing Then

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.ProjectNumberFieldName) & ":", m_Projektdaten.Projektnummer, breite, "", 0, False)

            ' The version row is left out when the version object is Nothing, while the empty-data
            ' branch always prints it.
            If m_Projektdaten.pvScoutVersion IsNot Nothing Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.VersionPvScoutFieldName) & ":", m_Projektdaten.pvScoutVersion.ToString(), breite, "", 0, False)
            End If

            ' Passes False as the flag; the customer section calls the same helper with True.
            p_printingArea = druckeKontaktdaten(p_printingArea, m_Projektdaten, False)

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.OfferNumberFieldName) & ":", m_Projektdaten.Angebotsnummer, breite, "", 0, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.CalculationVersionFieldName) & ":", m_Projektdaten.Berechnungsversion, breite, "", 0, False)

        Else

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.ProjectNumberFieldName) & ":", String.Empty, breite, "", 0, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.VersionPvScoutFieldName) & ":", String.Empty, breite, "", 0, False)

            ' m_Projektdaten is Nothing in this branch and is handed to druckeKontaktdaten
            ' unchanged.
            p_printingArea = druckeKontaktdaten(p_printingArea, m_Projektdaten, False)

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.OfferNumberFieldName) & ":", String.Empty, breite, "", 0, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.CalculationVersionFieldName) & ":", String.Empty, breite, "", 0, False)

        End If

        '
        'Datum
        '
        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.DateFieldName) & ":", Date.Now.Date.ToString(PrintEngine.getText(Language.DateFormat)), breite, String.Empty, 0, False)

        Return p_printingArea
    End Function

    ''' <summary>
    ''' Prints the customer headline, then the customer contact block from m_Kundendaten.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function druckeKundendaten(ByVal p_printingArea As RectangleF) As RectangleF
        Dim height As Single

        height = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Language.CustomerDataHeadline))
        p_printingArea = verschiebeBereich(p_printingArea, 0, height)

        p_printingArea = druckeKontaktdaten(p_printingArea, m_Kundendaten, True)

        Return p_printingArea
    End Function

    ''' <summary>
    ''' Called again on each page until m_seitenFertig is set. The headline is printed on every
    ''' call, so a continued list repeats it.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function druckeBlitzschutz(ByVal p_printingArea As RectangleF) As RectangleF
        Dim blitzschutzGedruckt As Boolean
        ' hoehe is an Object, so CSng converts it wherever a Single is needed.
        Dim hoehe As Object
        Dim breite As Single

        'blitzschutz
        hoehe = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Language.LightningProtectionHeadline))
        p_printingArea = verschiebeBereich(p_printingArea, 0, CSng(hoehe))

        breite = p_printingArea.Width / 2
        blitzschutzGedruckt = False

        ' When BlitzschutzFuerProjekt is true, the project-wide flags are printed once; otherwise
        ' each roof entry in m_DDZ gets its own block.
        If BlitzschutzFuerProjekt() Then

            If m_Projektdaten IsNot Nothing Then

                ' Either the external or the internal flag marks project data as printed.
                If m_Projektdaten.AeussererBlitzschutz OrElse m_Projektdaten.InnererBlitzschutz Then
                    blitzschutzGedruckt = True
                    ' Example: with the inner flag True and the outer flag False, this prints
                    ' internal "Required" and external "No".
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.InternalLightningProtection), CStr(PrintEngine.getText(IIf(m_Projektdaten.InnererBlitzschutz, Language.Required, Language.NotRequired))), breite, "", 0, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.ExternalLightningProtection), CStr(PrintEngine.getText(IIf(m_Projektdaten.AeussererBlitzschutz, Language.Yes, Language.No))), breite, "", 0, False)
                End If

                ' The separation-distance row appears only with the inner flag and reads "Yes"
                ' only when the outer flag is False, e.g. inner True and outer False gives "Yes".
                If m_Projektdaten.InnererBlitzschutz Then
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.SeparationDistance), CStr(PrintEngine.getText(IIf(Not m_Projektdaten.AeussererBlitzschutz AndAlso m_Projektdaten.InnererBlitzschutz, Language.Yes, Language.No))), breite, "", 0, False)
                End If

            End If

        Else

            ' Starts at the saved index, so a call after an early return resumes with the next
            ' roof instead of reprinting earlier ones.
            For blitzschutzindex As Integer = m_AktuellerBlitzschutzIndex To m_DDZ.Count - 1

                Dim text As String = String.Empty
                ' The roof name is added to the sub-headline only when there are several roofs.
                If MehrereDaecher() Then
                    text = ", " & getDachname(m_DDZ(blitzschutzindex).Dach, False) & ""
                End If

                ' Advanced before the flag check, so roofs that print nothing are also counted as
                ' handled.
                m_AktuellerBlitzschutzIndex += 1

                ' A roof with neither external protection nor UessTyp2 is skipped without output.
                If m_DDZ(blitzschutzindex).BlitzschutzVorhanden OrElse m_DDZ(blitzschutzindex).UessTyp2 Then

                    hoehe = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Language.Roof) & text)
                    p_printingArea = verschiebeBereich(p_printingArea, 0, CSng(hoehe))

                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.ExternalLightningProtection), CStr(PrintEngine.getText(IIf(m_DDZ(blitzschutzindex).BlitzschutzVorhanden, Language.Yes, Language.No))), breite, "", 0, False)

                    If m_DDZ(blitzschutzindex).BlitzschutzVorhanden Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.InternalLightningProtection), CStr(PrintEngine.getText(IIf(m_DDZ(blitzschutzindex).UessTyp2, Language.Required, Language.NotRequired))), breite, "", 0, False)
                    End If

                    ' Separation distance is "Yes" only for a roof without external protection
                    ' that has UessTyp2.
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.SeparationDistance), CStr(PrintEngine.getText(IIf(Not m_DDZ(blitzschutzindex).BlitzschutzVorhanden AndAlso m_DDZ(blitzschutzindex).UessTyp2, Language.Yes, Language.No))), breite, "", 0, False)

                    blitzschutzGedruckt = True

                    ' Checks for a page break by reserving 24 plus the last sub-headline height
                    ' for every roof plus one. Because the index was already advanced, the early
                    ' return happens only when at least two roofs remain. Example: with 4 roofs,
                    ' after roof 1 the index is 2 < 3, so it returns; after roof 2 the index is 3,
                    ' so printing goes on.
                    If p_printingArea.Y >= (p_printingArea.Bottom - 24) - hoehe * (m_DDZ.Count + 1) Then
                        If m_AktuellerBlitzschutzIndex < m_DDZ.Count - 1 Then
                            Return p_printingArea
                        End If
                    End If

                End If

            Next blitzschutzindex

        End If

        ' Uses the full width because this row has no value column.
        If Not blitzschutzGedruckt Then
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Language.NoLightningProtection), String.Empty, p_printingArea.Width, "", 0, False)
        End If

        ' Reached only after the project branch or after the roof loop has finished.
        m_seitenFertig = True
        Return p_printingArea
    End Function

    ''' <summary>
    ''' Prints the user headline, then the user block through druckeAnwender with m_Anwenderdaten.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function druckeAnwenderdaten(ByVal p_printingArea As RectangleF) As RectangleF
        Dim height As Single

        height = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Language.UserDataHeadline))
        p_printingArea = verschiebeBereich(p_printingArea, 0, height)

        p_printingArea = druckeAnwender(p_printingArea, m_Anwenderdaten)

        Return p_printingArea
    End Function



#End Region '   DRUCKELEMENTE

End Class

End Namespace
