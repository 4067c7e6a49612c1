' Validates efficiency entries and one input voltage on the inverter form, colouring each checked
' text box red or white and posting a status message when a comparison fails. Each single-point
' efficiency check treats a non-positive entry as missing and compares a positive one against
' TextBoxDescValueUnitLanguage1, which acts as an upper bound. checkEtaKurve runs seven of these
' checks, including checkEta5_1 and checkEta75. It accepts the curve only when all seven pass or
' none does, then recolours the curve fields together, so its colours replace those the single
' checks set.
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Returns True only when TextBoxDescValueUnitLanguage2 is positive and not above field 1. A
    ''' non-positive value is marked red and returns False with no status message, so checkEtaKurve
    ''' counts it as missing.
    ''' </summary>
    Private Function checkEta10() As Boolean
        '--- Daten auf Logik prüfen ---
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage2.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                ' Example: field 1 = 95 and field 2 = 97 fails here with message 13003. If field 1
                ' is zero or less, this comparison is skipped and any positive field 2 passes.
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage2.getValueAsDecimal(0) Then
                    TextBoxDescValueUnitLanguage2.BackColor = Color.Red
                    setStatus(m_toString(13003))
                    checkOK = False
                End If
            End If
            If checkOK Then
                TextBoxDescValueUnitLanguage2.BackColor = Color.White
            End If
            Return checkOK
        End If
        TextBoxDescValueUnitLanguage2.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' Same rule as checkEta10, applied to field 3 with message 13004.
    ''' </summary>
    Private Function checkEta20() As Boolean
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage3.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage3.getValueAsDecimal(0) Then
                    TextBoxDescValueUnitLanguage3.BackColor = Color.Red
                    setStatus(m_toString(13004))
                    checkOK = False
                End If
            End If
            If checkOK Then
                TextBoxDescValueUnitLanguage3.BackColor = Color.White
            End If
            Return checkOK
        End If
        TextBoxDescValueUnitLanguage3.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' Same rule as checkEta10, applied to field 4 with message 13005.
    ''' </summary>
    Private Function checkEta30() As Boolean
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage4.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage4.getValueAsDecimal(0) Then
                    TextBoxDescValueUnitLanguage4.BackColor = Color.Red
                    setStatus(m_toString(13005))
                    checkOK = False
                End If
            End If
            If checkOK Then
                TextBoxDescValueUnitLanguage4.BackColor = Color.White
            End If
            Return checkOK
        End If
        TextBoxDescValueUnitLanguage4.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' Same rule as checkEta10, applied to field 5 with message 13010.
    ''' </summary>
    Private Function checkEta50() As Boolean
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage5.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage5.getValueAsDecimal(0) Then
                    TextBoxDescValueUnitLanguage5.BackColor = Color.Red
                    setStatus(m_toString(13010))
                    checkOK = False
                End If
            End If
            If checkOK Then
                TextBoxDescValueUnitLanguage5.BackColor = Color.White
            End If
            Return checkOK
        End If
        TextBoxDescValueUnitLanguage5.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' Same rule as checkEta10, applied to field 10 with message 13006.
    ''' </summary>
    Private Function checkEta100() As Boolean
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage10.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage10.getValueAsDecimal(0) Then
                    TextBoxDescValueUnitLanguage10.BackColor = Color.Red
                    setStatus(m_toString(13006))
                    checkOK = False
                End If
            End If
            If checkOK Then
                TextBoxDescValueUnitLanguage10.BackColor = Color.White
            End If
            Return checkOK
        End If
        TextBoxDescValueUnitLanguage10.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' Each single check returns False both for a missing value and for a failed comparison, so
    ''' both cases are counted in anzahlLeer here, not in anzahlGesetzt.
    ''' </summary>
    Private Function checkEtaKurve() As Boolean
        Dim checkOK As Boolean = True
        Dim anzahlGesetzt As Integer = 0
        Dim anzahlLeer As Integer = 0
        Dim farbe As Color

        If checkEta5_1() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If
        If checkEta75() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If
        If checkEta10() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If
        If checkEta20() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If
        If checkEta30() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If
        If checkEta50() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If
        If checkEta100() Then
            anzahlGesetzt += 1
        Else
            anzahlLeer += 1
        End If

        'Die Kurve ist entweder vollständig oder gar nicht angegeben
        If anzahlGesetzt = 0 Or anzahlLeer = 0 Then
            farbe = Color.White
            TextBoxDescValueUnitLanguage10.BackColor = Color.White
            checkOK = True
        Else
            farbe = Color.Red
            setStatus(m_toString(13007))
            checkOK = False
        End If

        ' These assignments run after every single check and overwrite the colours set there. For
        ' example, one point that failed its bound while the other six are empty still ends up
        ' white. Fields 6 and 9 are recoloured as well.
        TextBoxDescValueUnitLanguage6.BackColor = farbe
        TextBoxDescValueUnitLanguage9.BackColor = farbe
        TextBoxDescValueUnitLanguage2.BackColor = farbe
        TextBoxDescValueUnitLanguage3.BackColor = farbe
        TextBoxDescValueUnitLanguage4.BackColor = farbe
        TextBoxDescValueUnitLanguage5.BackColor = farbe
        TextBoxDescValueUnitLanguage10.BackColor = farbe
        Return checkOK
    End Function

    ''' <summary>
    ''' Accepts field 13 when it lies from field 7 minus field 8 up to field 14, both ends included.
    ''' The range is checked only when fields 7, 8 and 14 are all positive. Otherwise a positive
    ''' field 13 returns True and keeps its current colour.
    ''' </summary>
    Private Function checkEingangsspannung1_2() As Boolean
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage13.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage7.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage8.getValueAsDecimal(0) > 0 Then
                    If TextBoxDescValueUnitLanguage14.getValueAsDecimal(0) > 0 Then
                        ' Example: field 7 = 500, field 8 = 100 and field 14 = 800 allow 400 to
                        ' 800, so a field 13 of 350 or 850 is marked red with message 13008.
                        If TextBoxDescValueUnitLanguage13.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage7.getValueAsDecimal(0) - TextBoxDescValueUnitLanguage8.getValueAsDecimal(0) OrElse TextBoxDescValueUnitLanguage13.getValueAsDecimal(0) > TextBoxDescValueUnitLanguage14.getValueAsDecimal(0) Then
                            TextBoxDescValueUnitLanguage13.BackColor = Color.Red
                            setStatus(m_toString(13008))
                            checkOK = False
                        Else
                            TextBoxDescValueUnitLanguage13.BackColor = Color.White
                            checkOK = True
                        End If
                    End If
                End If
            End If
            Return checkOK
        End If
        ' A non-positive field 13 is marked red and returns False with no status message.
        TextBoxDescValueUnitLanguage13.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' Same rule as checkEta10, applied to field 36 with message 13009. checkEtaKurve does not call
    ''' it, and field 36 is not among the fields recoloured there.
    ''' </summary>
    Private Function checkEta5_2() As Boolean
        Dim checkOK As Boolean = True
        If TextBoxDescValueUnitLanguage36.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < TextBoxDescValueUnitLanguage36.getValueAsDecimal(0) Then
                    TextBoxDescValueUnitLanguage36.BackColor = Color.Red
                    setStatus(m_toString(13009))
                    checkOK = False
                End If
            End If
            If checkOK Then
                TextBoxDescValueUnitLanguage36.BackColor = Color.White
            End If
            Return checkOK
        End If
        TextBoxDescValueUnitLanguage36.BackColor = Color.Red
        Return False
    End Function
End Class
