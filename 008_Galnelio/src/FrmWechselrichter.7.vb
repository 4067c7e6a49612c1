' Validates the inverter form's input fields for MPP tracker count, terminal counts per MPP input,
' AC and DC power limits and self-consumption. Each check reads its text boxes as numbers through
' getValueAsInteger(0) or getValueAsDecimal(0), colours the box it owns red on failure or white on
' success, and returns whether the value passed. Max and nominal power are checked against each
' other from both sides, and each side recolours only its own box.
Option Explicit On

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Fails and marks all three terminal boxes red if getAnzahlAnschlussklemmen is zero or less.
    ''' It passes outright when that total and each of the three boxes are at least the tracker
    ''' count. Otherwise each input only needs one terminal if the tracker count reaches it. For
    ''' example, with 2 trackers, Mpp1=1, Mpp2=1 and Mpp3=0, the first test fails but Mpp3 is not
    ''' required, so the result is still True.
    ''' </summary>
    Private Function checkAnschlussklemmen() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If getAnzahlAnschlussklemmen() <= 0 Then
            TextBoxAnschlussklemmenMpp1.BackColor = Color.Red
            TextBoxAnschlussklemmenMpp2.BackColor = Color.Red
            TextBoxAnschlussklemmenMpp3.BackColor = Color.Red
            Return False
        End If

        If getAnzahlAnschlussklemmen() <= 0 Then Return False

        If getAnzahlAnschlussklemmen() >= TextBoxMppTracker.getValueAsInteger(0) _
            AndAlso TextBoxMppTracker.getValueAsInteger(0) <= TextBoxAnschlussklemmenMpp1.getValueAsInteger(0) _
            AndAlso TextBoxMppTracker.getValueAsInteger(0) <= TextBoxAnschlussklemmenMpp2.getValueAsInteger(0) _
            AndAlso TextBoxMppTracker.getValueAsInteger(0) <= TextBoxAnschlussklemmenMpp3.getValueAsInteger(0) Then
            'Alle Anschlussklemmen ausreichend
        Else
            ' Inputs 1, 2 and 3 are required once the tracker count is at least 1, at least 2 and
            ' above 2 respectively.
            If TextBoxMppTracker.getValueAsInteger(0) >= 1 AndAlso TextBoxAnschlussklemmenMpp1.getValueAsInteger(0) < 1 Then
                TextBoxAnschlussklemmenMpp1.BackColor = Color.Red
                returnValue = False
            End If

            If TextBoxMppTracker.getValueAsInteger(0) >= 2 AndAlso TextBoxAnschlussklemmenMpp2.getValueAsInteger(0) < 1 Then
                TextBoxAnschlussklemmenMpp2.BackColor = Color.Red
                returnValue = False
            End If

            If TextBoxMppTracker.getValueAsInteger(0) > 2 AndAlso TextBoxAnschlussklemmenMpp3.getValueAsInteger(0) < 1 Then
                TextBoxAnschlussklemmenMpp3.BackColor = Color.Red
                returnValue = False
            End If

            setStatus(m_toString(""))
        End If

        ' Boxes are turned white only when no input failed. On failure, boxes that were not
        ' flagged keep whatever colour they had.
        If returnValue Then
            TextBoxAnschlussklemmenMpp1.BackColor = Color.White
            TextBoxAnschlussklemmenMpp2.BackColor = Color.White
            TextBoxAnschlussklemmenMpp3.BackColor = Color.White
        End If

        Return returnValue
    End Function

#Region "Check Funktionen"
    ''' <summary>
    ''' A blank text or a count of zero or less fails and marks the box red. The count also must not
    ''' exceed the total number of terminals.
    ''' </summary>
    Private Function checkMppTracker() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If String.IsNullOrEmpty(TextBoxMppTracker.Text) Then
            TextBoxMppTracker.BackColor = Color.Red
            Return False
        End If

        If TextBoxMppTracker.getValueAsInteger(0) <= 0 Then
            TextBoxMppTracker.BackColor = Color.Red
            Return False
        End If

        ' Fails without changing any colour, so the tracker box keeps its previous colour when
        ' Mpp1 has no terminals.
        If TextBoxAnschlussklemmenMpp1.getValueAsInteger(0) <= 0 Then Return False

        If getAnzahlAnschlussklemmen() < TextBoxMppTracker.getValueAsInteger(0) Then
            TextBoxMppTracker.BackColor = Color.Red
            returnValue = False
        End If

        If returnValue Then
            TextBoxMppTracker.BackColor = Color.White
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Max AC must be positive and, once nominal AC is also positive, at least nominal AC. For
    ''' example, max 5000 with nominal 6000 fails.
    ''' </summary>
    Private Function checkMaxACLeistung() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If TextBoxMaxACLeistung.getValueAsDecimal(0) <= 0 Then
            TextBoxMaxACLeistung.BackColor = Color.Red
            Return False
        End If

        If TextBoxNennACLeistung.getValueAsDecimal(0) > 0 Then
            If TextBoxMaxACLeistung.getValueAsDecimal(0) < TextBoxNennACLeistung.getValueAsDecimal(0) Then
                TextBoxMaxACLeistung.BackColor = Color.Red
                returnValue = False
            End If
        End If

        If returnValue Then
            TextBoxMaxACLeistung.BackColor = Color.White
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Mirrors checkMaxACLeistung but colours the nominal box. Fixing one value clears the other
    ''' box only when that box's own check runs again.
    ''' </summary>
    Private Function checkNennACLeistung() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If TextBoxNennACLeistung.getValueAsDecimal(0) <= 0 Then
            TextBoxNennACLeistung.BackColor = Color.Red
            Return False
        End If

        If TextBoxMaxACLeistung.getValueAsDecimal(0) > 0 Then
            If TextBoxMaxACLeistung.getValueAsDecimal(0) < TextBoxNennACLeistung.getValueAsDecimal(0) Then
                TextBoxNennACLeistung.BackColor = Color.Red
                returnValue = False
            End If
        End If

        If returnValue Then
            TextBoxNennACLeistung.BackColor = Color.White
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Same rule as the AC pair: max DC must be positive and not below a positive nominal DC.
    ''' </summary>
    Private Function checkMaxDCLeistung() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If TextBoxMaxDCLeistung.getValueAsDecimal(0) <= 0 Then
            TextBoxMaxDCLeistung.BackColor = Color.Red
            Return False
        End If

        If TextBoxNennDCLeistung.getValueAsDecimal(0) > 0 Then
            If TextBoxMaxDCLeistung.getValueAsDecimal(0) < TextBoxNennDCLeistung.getValueAsDecimal(0) Then
                TextBoxMaxDCLeistung.BackColor = Color.Red
                returnValue = False
            End If
        End If

        If returnValue Then
            TextBoxMaxDCLeistung.BackColor = Color.White
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Counterpart of checkMaxDCLeistung that colours the nominal DC box for the same conflict.
    ''' </summary>
    Private Function checkNennDCLeistung() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If TextBoxNennDCLeistung.getValueAsDecimal(0) <= 0 Then
            TextBoxNennDCLeistung.BackColor = Color.Red
            Return False
        End If

        If TextBoxMaxDCLeistung.getValueAsDecimal(0) > 0 Then
            If TextBoxMaxDCLeistung.getValueAsDecimal(0) < TextBoxNennDCLeistung.getValueAsDecimal(0) Then
                TextBoxNennDCLeistung.BackColor = Color.Red
                returnValue = False
            End If
        End If

        If returnValue Then
            TextBoxNennDCLeistung.BackColor = Color.White
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Per-input DC must be positive and, once the total max DC is positive, must not exceed it.
    ''' For example, 6000 per input against 5000 total fails.
    ''' </summary>
    Private Function checkMaxDCLeistungJeEingang() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If TextBoxMaxDCLeistungJeEingang.getValueAsDecimal(0) <= 0 Then
            TextBoxMaxDCLeistungJeEingang.BackColor = Color.Red
            Return False
        End If

        If TextBoxMaxDCLeistung.getValueAsDecimal(0) > 0 Then
            If TextBoxMaxDCLeistungJeEingang.getValueAsDecimal(0) > TextBoxMaxDCLeistung.getValueAsDecimal(0) Then
                TextBoxMaxDCLeistungJeEingang.BackColor = Color.Red
                returnValue = False
            End If
        End If

        If returnValue Then
            TextBoxMaxDCLeistungJeEingang.BackColor = Color.White
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Self-consumption is optional. A value of zero or less is reset to 0 and accepted, so only
    ''' positive values are compared.
    ''' </summary>
    Private Function checkEigenverbrauchInBetrieb() As Boolean
        Dim returnValue As Boolean
        returnValue = True

        If TextBoxEigenverbrauch.getValueAsDecimal(0) <= 0 Then
            TextBoxEigenverbrauch.setValue(0)
            TextBoxEigenverbrauch.BackColor = Color.White
        End If

        If TextBoxEigenverbrauch.getValueAsDecimal(0) > 0 Then
            ' If nominal DC is 0 or unset, any positive self-consumption fails, because 0 is less
            ' than the value.
            If TextBoxNennDCLeistung.getValueAsDecimal(0) < TextBoxEigenverbrauch.getValueAsDecimal(0) Then
                TextBoxEigenverbrauch.BackColor = Color.Red
                returnValue = False
            End If
        End If

        If returnValue Then
            TextBoxEigenverbrauch.BackColor = Color.White
        End If

        Return returnValue
    End Function
#End Region

End Class
