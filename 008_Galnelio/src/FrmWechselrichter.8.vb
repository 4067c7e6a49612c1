' Validates the inverter form's entry fields. Each check reads values through getValueAsDecimal or
' getValueAsInteger with 0 as the fallback and returns a Boolean. A failing field is painted red,
' and the check usually posts a language-token message through setStatus; a passing field is
' painted white. Most checks compare one field against another, such as DC voltage against MPP
' voltage or power against nominal AC power, so their results depend on the current values of
' those other fields.
#Region "Imports"

Imports Galnelio.Controls
Imports Galnelio.Serialisation
Imports Galnelio.Typ

#End Region ' Imports

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

#Region "CheckField"

    ''' <summary>
    ''' A zero or negative feed-in limit counts as unset: it is stored as 0 and accepted. A positive
    ''' limit must not exceed nominal AC power, so a limit of 6000 with a nominal AC power of 5000
    ''' turns the field red.
    ''' </summary>
    Private Function checkEinspeisungab() As Boolean
        Dim b As Boolean = True
        If (Me.txtPACLimit.getValueAsDecimal(0) <= 0) Then
            Me.txtPACLimit.setValue(0)
            Me.txtPACLimit.BackColor = Color.White
        ElseIf (Me.txtPACLimit.getValueAsDecimal(0) > 0) Then
            If (Me.txtPnomAC.getValueAsDecimal(0) < Me.txtPACLimit.getValueAsDecimal(0)) Then
                Me.txtPACLimit.BackColor = Color.Red
                Me.setStatus(m_toString(LanguageTokens.Check_PACLimit1))
                b = False
            End If
        End If
        If b Then Me.txtPACLimit.BackColor = Color.White
        Return b
    End Function

    ''' <summary>
    ''' Standby power follows the same pattern: a non-positive value is reset to 0 and accepted, and
    ''' a positive value fails only when it is above nominal AC power.
    ''' </summary>
    Private Function checkStandby() As Boolean
        Dim b As Boolean = True
        If Me.txtPso.getValueAsDecimal(0) <= 0 Then
            Me.txtPso.setValue(0)
            Me.txtPso.BackColor = Color.White
        ElseIf Me.txtPso.getValueAsDecimal(0) > Me.txtPnomAC.getValueAsDecimal(0) Then
            Me.txtPso.BackColor = Color.Red
            Me.setStatus(m_toString(LanguageTokens.Check_ptara))
            b = False
        End If
        If b Then Me.txtPso.BackColor = Color.White
        Return b
    End Function

    ''' <summary>
    ''' The protection value is accepted only from 1 to 68. A value of 0 or less fails straight away
    ''' with no status message, while a value such as 70 fails with a message.
    ''' </summary>
    Private Function checkIPSchutzart() As Boolean
        Dim b As Boolean = True
        If Me.txtIPSchutzart.getValueAsInteger(0) <= 0 Then
            Me.txtIPSchutzart.BackColor = Color.Red
            Return False
        ElseIf Me.txtIPSchutzart.getValueAsInteger(0) > 68 Then
            Me.txtIPSchutzart.BackColor = Color.Red
            Me.setStatus(m_toString(LanguageTokens.Check_IPSchutzart))
            b = False
        End If
        If b Then Me.txtIPSchutzart.BackColor = Color.White
        Return b
    End Function

    ''' <summary>
    ''' Always accepts, so the AC voltage limits are never flagged here.
    ''' </summary>
    Private Function checkMaxACSpannung() As Boolean
        Return True
    End Function
    Private Function checkMinACSpannung() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Maximum DC voltage must be positive and no lower than the minimum MPP voltage. For example,
    ''' a minimum MPP voltage of 200 with a maximum DC voltage of 150 fails.
    ''' </summary>
    Private Function checkMaxDCSpannung() As Boolean
        Dim b As Boolean = True
        If Me.txtMaxDCSpannung.getValueAsDecimal(0) <= 0 Then
            Me.txtMaxDCSpannung.BackColor = Color.Red
            Return False
        ElseIf Me.txtMaxDCSpannung.getValueAsDecimal(0) < Me.txtUMPPmin.getValueAsDecimal(0) Then
            Me.txtMaxDCSpannung.BackColor = Color.Red
            Me.setStatus(m_toString(LanguageTokens.Check_MaxDCSpannung))
            b = False
        End If
        If b Then Me.txtMaxDCSpannung.BackColor = Color.White
        Return b
    End Function
    ''' <summary>
    ''' Maximum MPP voltage is compared with maximum DC voltage only when the latter is positive, so
    ''' an empty DC field does not mark this one red.
    ''' </summary>
    Private Function checkMaxMppSpannung() As Boolean
        Dim b As Boolean = True
        If (Me.txtUMaxMPP.getValueAsDecimal(0) <= 0) Then
            Me.txtUMaxMPP.BackColor = Color.Red
            Return False
        ElseIf (Me.txtMaxDCSpannung.getValueAsDecimal(0) > 0) Then
            If (Me.txtMaxDCSpannung.getValueAsDecimal(0) < Me.txtUMaxMPP.getValueAsDecimal(0)) Then
                Me.txtUMaxMPP.BackColor = Color.Red
                Me.setStatus(m_toString(LanguageTokens.Check_Max_MMP_Spannung))
                b = False
            End If
        End If
        If b Then Me.txtUMaxMPP.BackColor = Color.White
        Return b
    End Function

    ''' <summary>
    ''' Minimum MPP voltage must be positive and must not exceed the maximum MPP voltage when one is
    ''' set.
    ''' </summary>
    Private Function checkUmppMinbeiUacMax() As Boolean
        Dim b As Boolean = True
        If Me.txtUMPPmin.getValueAsDecimal(0) <= 0 Then
            Me.txtUMPPmin.BackColor = Color.Red
            Return False
        ElseIf Me.txtUMaxMPP.getValueAsDecimal(0) > 0 Then
            If Me.txtUMaxMPP.getValueAsDecimal(0) < Me.txtUMPPmin.getValueAsDecimal(0) Then
                Me.txtUMPPmin.BackColor = Color.Red
                Me.setStatus(m_toString(LanguageTokens.Check_Umppmin_Uac))
                b = False
            End If
        End If
        If b Then Me.txtUMPPmin.BackColor = Color.White
        Return b
    End Function

    ''' <summary>
    ''' Requires a positive tracker count, then repeats the MPP range comparison from
    ''' checkUmppMinbeiUacMax, but marks the tracker field on failure.
    ''' </summary>
    Private Function checkUmppMinbeiUacNenn() As Boolean
        Dim b As Boolean = True
        If Me.txtAnzahlMpptTracker.getValueAsDecimal(0) <= 0 Then
            Me.txtAnzahlMpptTracker.BackColor = Color.Red
            Return False
        ElseIf Me.txtUMaxMPP.getValueAsDecimal(0) > 0 Then
            If Me.txtUMaxMPP.getValueAsDecimal(0) < Me.txtUMPPmin.getValueAsDecimal(0) Then
                Me.txtAnzahlMpptTracker.BackColor = Color.Red
                Me.setStatus(m_toString(LanguageTokens.Check_Umppmin_Uac))
                b = False
            End If
        End If
        If b Then Me.txtAnzahlMpptTracker.BackColor = Color.White
        Return b
    End Function
    ''' <summary>
    ''' The value must lie between the minimum MPP voltage times the tracker count and the maximum
    ''' MPP voltage. With 150, 2 trackers and 800, the range is 300 to 800: 250 fails and 500
    ''' passes. If any of the three is not positive, the field keeps its current colour.
    ''' </summary>
    Private Function checkEingangsspannung1() As Boolean
        Dim b As Boolean = True
        If (Me.txtUACMaximal.getValueAsDecimal(0) <= 0) Then
            Me.txtUACMaximal.BackColor = Color.Red
            Return False
        ElseIf ((Me.txtUMPPmin.getValueAsDecimal(0) > 0) AndAlso (Me.txtAnzahlMpptTracker.getValueAsDecimal(0) > 0) AndAlso (Me.txtUMaxMPP.getValueAsDecimal(0) > 0)) Then
            If (Me.txtUACMaximal.getValueAsDecimal(0) < (Me.txtUMPPmin.getValueAsDecimal(0) * Me.txtAnzahlMpptTracker.getValueAsDecimal(0))) OrElse (Me.txtUACMaximal.getValueAsDecimal(0) > Me.txtUMaxMPP.getValueAsDecimal(0)) Then
                Me.txtUACMaximal.BackColor = Color.Red
                Me.setStatus(m_toString(LanguageTokens.Check_Eingangsspannung_Max))
                b = False
            Else
                Me.txtUACMaximal.BackColor = Color.White
                b = True
            End If
        End If
        Return b
    End Function
#End Region 'CheckField

    ''' <summary>
    ''' The EU value must be positive and, when Eta is set, no greater than Eta. For example, an Eta
    ''' of 97 with an EU of 98 fails.
    ''' </summary>
    Private Function checkEta5() As Boolean
        Dim b As Boolean = True
        If (Me.txtEU.getValueAsDecimal(0) <= 0) Then
            Me.txtEU.BackColor = Color.Red
            Return False
        ElseIf (Me.txtEta.getValueAsDecimal(0) > 0) Then
            If (Me.txtEta.getValueAsDecimal(0) < Me.txtEU.getValueAsDecimal(0)) Then
                Me.txtEU.BackColor = Color.Red
                Me.setStatus(m_toString(LanguageTokens.Check_EtaMax))
                b = False
            End If
        End If
        If b Then Me.txtEU.BackColor = Color.White
        Return b
    End Function

End Class
