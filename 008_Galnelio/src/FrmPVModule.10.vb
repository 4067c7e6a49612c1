' Checks related input fields of the form against each other and flags failures by colouring the
' text box red and returning False. checkPmpp compares the entered power with voltage times
' current, and checkZellenInReihe compares the cell count with the open-circuit voltage divided by
' a per-cell voltage. checkEtaStc compares the entered efficiency with one computed from power and
' area. All three accept a value that lies inside a relative or absolute tolerance band held in
' form fields. checkValues runs thirteen numbered checks in a fixed order.
Partial Public Class FrmPVModule
    Inherits FrmDatabase

#Region "MultiLanguage"

#End Region

    ''' <summary>
    ''' Check Pmpp and factor with limits.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function checkPmpp() As Boolean
        Dim bReturn As Boolean

        bReturn = True

        ' Any empty field is marked red and ends the check at once, so no product is computed from
        ' blank text.
        If String.IsNullOrEmpty(txtVPMPP.Text) OrElse String.IsNullOrEmpty(txtIMPP.Text) OrElse String.IsNullOrEmpty(txtPMPP.Text) Then
            If String.IsNullOrEmpty(txtVPMPP.Text) Then
                txtVPMPP.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtIMPP.Text) Then
                txtIMPP.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtPMPP.Text) Then
                txtPMPP.BackColor = Color.Red
            End If
            Return False
        End If

        ' Zero voltage or current fails. A zero power is not an error: it is filled in as their
        ' product, so 30.5 and 8.2 give 250.1.
        If txtVPMPP.getValueAsDecimal(0) = 0 OrElse txtIMPP.getValueAsDecimal(0) = 0 Then
            txtVPMPP.BackColor = Color.Red
            txtIMPP.BackColor = Color.Red
            bReturn = False
        ElseIf txtPMPP.getValueAsDecimal(0) = 0 Then
            txtPMPP.Text = CStr(txtVPMPP.getValueAsDecimal(0) * txtIMPP.getValueAsDecimal(0))
        ElseIf txtVPMPP.getValueAsDecimal(0) * txtIMPP.getValueAsDecimal(0) * (1 - m_AbweichungToleranzETAundPmpp) > txtPMPP.getValueAsDecimal(0) OrElse _
               txtVPMPP.getValueAsDecimal(0) * txtIMPP.getValueAsDecimal(0) * (1 + m_AbweichungToleranzETAundPmpp) < txtPMPP.getValueAsDecimal(0) Then
            setStatus(m_toString(""))
            txtPMPP.BackColor = Color.Red
            bReturn = False
        End If

        ' Only the power box is reset to white on success. The voltage and current boxes keep any
        ' red they were given earlier.
        If bReturn Then
            txtPMPP.BackColor = Color.White
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Check cells in series against the voltage.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function checkZellenInReihe() As Boolean
        Dim anzahlZellen As Integer
        Dim bReturn As Boolean

        bReturn = True
        anzahlZellen = getAnzahlZellenInReihe()

        ' A cell count of -1 from getAnzahlZellenInReihe is treated like a missing voltage and
        ' fails at once.
        If anzahlZellen = -1 OrElse String.IsNullOrEmpty(txtVOC.Text) Then
            If String.IsNullOrEmpty(txtVOC.Text) Then
                txtVOC.BackColor = Color.Red
            End If
            Return False
        End If

        ' This failure does not return early, so the tolerance test below still runs and may also
        ' set the status.
        If txtVOC.getValueAsDecimal(0) = 0 OrElse anzahlZellen = 0 Then
            bReturn = False
        End If

        ' The tolerance here is an absolute number of cells. With a voltage of 37.8 and 0.63 per
        ' cell the expected count is 60, and a deviation of 2 accepts 58 to 62.
        If txtVOC.getValueAsDecimal(0) / m_Zellspannung - m_AbweichungZellen > anzahlZellen OrElse _
           txtVOC.getValueAsDecimal(0) / m_Zellspannung + m_AbweichungZellen < anzahlZellen Then
            setStatus(m_toString(""))
            bReturn = False
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Chek Eta stc and factor with limits.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function checkEtaStc() As Boolean
        Dim bReturn As Boolean
        Dim temp As Decimal

        bReturn = True

        ' Width and length are checked through their Value converted to text, while voltage and
        ' current use Text directly.
        If String.IsNullOrEmpty(txtVPMPP.Text) OrElse String.IsNullOrEmpty(txtIMPP.Text) OrElse _
           String.IsNullOrEmpty(CStr(txtBreite.Value)) OrElse String.IsNullOrEmpty(CStr(txtLaenge.Value)) Then
            If String.IsNullOrEmpty(txtVPMPP.Text) Then
                txtVPMPP.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtIMPP.Text) Then
                txtIMPP.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(CStr(txtBreite.Value)) Then
                txtBreite.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(CStr(txtLaenge.Value)) Then
                txtLaenge.BackColor = Color.Red
            End If
            Return False
        End If

        If txtLaenge.getValueAsDecimal(0) = 0 OrElse txtBreite.getValueAsDecimal(0) = 0 Then
            If txtLaenge.getValueAsDecimal(0) = 0 Then
                txtLaenge.BackColor = Color.Red
            End If
            If txtBreite.getValueAsDecimal(0) = 0 Then
                txtBreite.BackColor = Color.Red
            End If
            bReturn = False
        Else
            ' The power is divided by length/1000 times width/1000 times 1000 and scaled by 100.
            ' Voltage 30.5 and current 8.2 with 1650 by 992 give 250.1 / 1636.8 × 100 ≈ 15.28.
            temp = 100 * (txtIMPP.getValueAsDecimal(0) * txtVPMPP.getValueAsDecimal(0)) / (txtLaenge.getValueAsDecimal(0) / 1000 * txtBreite.getValueAsDecimal(0) / 1000 * 1000)

            ' This uses the same relative band as checkPmpp. A blank or zero efficiency entry lies
            ' below the lower bound whenever the computed value is positive.
            If temp * (1 - m_AbweichungToleranzETAundPmpp) > txtEtaStc.getValueAsDecimal(0) OrElse _
               temp * (1 + m_AbweichungToleranzETAundPmpp) < txtEtaStc.getValueAsDecimal(0) Then
                setStatus(m_toString(""))
                txtEtaStc.BackColor = Color.Red
                bReturn = False
            End If
        End If

        If bReturn Then
            txtEtaStc.BackColor = Color.White
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Check all values.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function checkValues() As Boolean
        ' The checks stop at the first failure, so later checks are not run and their fields are
        ' not coloured. The order therefore decides which problem the user sees first.
        If Not checkValue1() Then
            Return False
        End If
        If Not checkValue2() Then
            Return False
        End If
        If Not checkValue3() Then
            Return False
        End If
        If Not checkValue4() Then
            Return False
        End If
        If Not checkValue5() Then
            Return False
        End If
        If Not checkValue6() Then
            Return False
        End If
        If Not checkValue7() Then
            Return False
        End If
        If Not checkValue8() Then
            Return False
        End If
        If Not checkValue9() Then
            Return False
        End If
        If Not checkValue10() Then
            Return False
        End If
        If Not checkValue11() Then
            Return False
        End If
        If Not checkValue12() Then
            Return False
        End If
        If Not checkValue13() Then
            Return False
        End If
        Return True
    End Function
End Class
