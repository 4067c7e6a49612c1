' Validation routines for the form's numeric text boxes, each returning True when the input is
' acceptable and painting the checked boxes yellow when it is not and white when it is. The
' single-field checks require a positive value and, once the reference boxes are positive too,
' compare it against tbEtaMax or against a range built from other boxes. A failed comparison also
' sets a status message through setStatus with a key passed to m_toString. checkEtaKurve_2 instead
' repaints all seven _2 curve boxes at once, so when it runs after the single checks, its colour
' replaces theirs.
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase


   #Region " Check Functions "

        ''' <summary>
        ''' Accepts a positive tbEta10_2 that does not exceed tbEtaMax, and equality passes.
        ''' Example: with tbEtaMax at 98, a value of 98.5 turns yellow and returns False, while 97
        ''' turns white and returns True. While tbEtaMax is zero or below, the comparison is skipped
        ''' and any positive value passes.
        ''' </summary>
        Private Function checkEta10_2() As Boolean
            Dim result As Boolean
            result = True

            If tbEta10_2.getValueAsDecimal(0) > 0 Then
                If tbEtaMax.getValueAsDecimal(0) > 0 Then
                    If tbEtaMax.getValueAsDecimal(0) < tbEta10_2.getValueAsDecimal(0) Then
                        tbEta10_2.BackColor = Color.Yellow
                        setStatus(m_toString("GUI_POWERCONDITIONER_ETA_10_2_WRONG"))
                        result = False
                    End If
                End If
            Else
                ' A zero or negative value fails without a status message and returns before the
                ' colour reset below.
                tbEta10_2.BackColor = Color.Yellow
                Return False
            End If

            ' Only a passing result restores white, so a failed comparison keeps the yellow set
            ' above.
            If result Then
                tbEta10_2.BackColor = Color.White
            End If

            Return result
        End Function
        ''' <summary>
        ''' Same rule as checkEta10_2, written as Not &gt;=, which for decimals is the same test as
        ''' &lt;.
        ''' </summary>
        Private Function checkEta20_2() As Boolean
            Dim result As Boolean
            result = True

            If tbEta20_2.getValueAsDecimal(0) > 0 Then
                If tbEtaMax.getValueAsDecimal(0) > 0 Then
                    If Not tbEtaMax.getValueAsDecimal(0) >= tbEta20_2.getValueAsDecimal(0) Then
                        tbEta20_2.BackColor = Color.Yellow
                        setStatus(m_toString("GUI_POWERCONDITIONER_ETA_20_2_WRONG"))
                        result = False
                    End If
                End If
            Else
                tbEta20_2.BackColor = Color.Yellow
                Return False
            End If

            If result Then
                tbEta20_2.BackColor = Color.White
            End If

            Return result
        End Function
        ''' <summary>
        ''' Same pattern for tbEta30_2 against tbEtaMax, with its own status key.
        ''' </summary>
        Private Function checkEta30_2() As Boolean
            Dim result As Boolean
            result = True

            If tbEta30_2.getValueAsDecimal(0) > 0 Then
                If tbEtaMax.getValueAsDecimal(0) > 0 Then
                    If Not tbEtaMax.getValueAsDecimal(0) >= tbEta30_2.getValueAsDecimal(0) Then
                        tbEta30_2.BackColor = Color.Yellow
                        setStatus(m_toString("GUI_POWERCONDITIONER_ETA_30_2_WRONG"))
                        result = False
                    End If
                End If
            Else
                tbEta30_2.BackColor = Color.Yellow
                Return False
            End If

            If result Then
                tbEta30_2.BackColor = Color.White
            End If

            Return result
        End Function
        ''' <summary>
        ''' Same pattern for tbEta50_2 against tbEtaMax, with its own status key.
        ''' </summary>
        Private Function checkEta50_2() As Boolean
            Dim result As Boolean
            result = True

            If tbEta50_2.getValueAsDecimal(0) > 0 Then
                If tbEtaMax.getValueAsDecimal(0) > 0 Then
                    If Not tbEtaMax.getValueAsDecimal(0) >= tbEta50_2.getValueAsDecimal(0) Then
                        tbEta50_2.BackColor = Color.Yellow
                        setStatus(m_toString("GUI_POWERCONDITIONER_ETA_50_2_WRONG"))
                        result = False
                    End If
                End If
            Else
                tbEta50_2.BackColor = Color.Yellow
                Return False
            End If

            If result Then
                tbEta50_2.BackColor = Color.White
            End If

            Return result
        End Function
        ''' <summary>
        ''' Same pattern for tbEta100_2, so a value equal to tbEtaMax still passes.
        ''' </summary>
        Private Function checkEta100_2() As Boolean
            Dim result As Boolean
            result = True

            If tbEta100_2.getValueAsDecimal(0) > 0 Then
                If tbEtaMax.getValueAsDecimal(0) > 0 Then
                    If tbEtaMax.getValueAsDecimal(0) < tbEta100_2.getValueAsDecimal(0) Then
                        tbEta100_2.BackColor = Color.Yellow
                        setStatus(m_toString("GUI_POWERCONDITIONER_ETA_100_2_WRONG"))
                        result = False
                    End If
                End If
            Else
                tbEta100_2.BackColor = Color.Yellow
                Return False
            End If

            If result Then
                tbEta100_2.BackColor = Color.White
            End If

            Return result
        End Function
        ''' <summary>
        ''' Passes when the seven curve values tested through the has functions are either all
        ''' present or all absent. Example: 3 present and 4 absent gives tempGesetzt 3 and tempLeer
        ''' 4, neither of them zero, so the check fails and sets the curve status.
        ''' </summary>
        Private Function checkEtaKurve_2() As Boolean
            Dim tempGesetzt, tempLeer As Integer
            Dim farbe As Color
            Dim result As Boolean
            result = True
            tempGesetzt = 0
            tempLeer = 0

            'Es müssen entweder alle oder keine Werte der Kurve vorliegen
            If hasEta5_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If
            If hasEta75_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If
            If hasEta10_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If
            If hasEta20_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If
            If hasEta30_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If
            If hasEta50_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If
            If hasEta100_2() Then
                tempGesetzt += 1
            Else
                tempLeer += 1
            End If

            ' The two counters always sum to seven, so passing means one of them is zero and the
            ' other is seven.
            If tempGesetzt = 0 Or tempLeer = 0 Then
                farbe = Color.White
                tbEta100_2.BackColor = Color.White
                result = True
            Else
                farbe = Color.Yellow
                setStatus(m_toString("GUI_POWERCONDITIONER_ETA_CURVE_2_WRONG"))
                result = False
            End If

            ' All seven boxes receive the same colour, overwriting whatever the single-value
            ' checks painted, including the yellow from a failed tbEtaMax comparison.
            tbEta5_2.BackColor = farbe
            tbEta75_2.BackColor = farbe
            tbEta10_2.BackColor = farbe
            tbEta20_2.BackColor = farbe
            tbEta30_2.BackColor = farbe
            tbEta50_2.BackColor = farbe
            tbEta100_2.BackColor = farbe

            Return result
        End Function
        ''' <summary>
        ''' Accepts a positive tbEingangsspannung1_3 from tbGrenzwertA_3 times tbGrenzwertB_3 up to
        ''' tbUs_DCmax_3, with both bounds inclusive. Example: A 2 and B 150 give a minimum of 300;
        ''' with a maximum of 600, the values 250 and 650 fail and 450 passes.
        ''' </summary>
        Private Function checkEingangsspannung1_3() As Boolean
            Dim result As Boolean
            result = True

            If tbEingangsspannung1_3.getValueAsDecimal(0) > 0 Then
                ' If any of the three bound boxes is zero or below, no comparison runs, the result
                ' stays True and the background keeps its previous colour.
                If tbGrenzwertA_3.getValueAsDecimal(0) > 0 Then
                    If tbGrenzwertB_3.getValueAsDecimal(0) > 0 Then
                        If tbUs_DCmax_3.getValueAsDecimal(0) > 0 Then
                            If tbEingangsspannung1_3.getValueAsDecimal(0) < tbGrenzwertA_3.getValueAsDecimal(0) * tbGrenzwertB_3.getValueAsDecimal(0) OrElse tbEingangsspannung1_3.getValueAsDecimal(0) > tbUs_DCmax_3.getValueAsDecimal(0) Then
                                tbEingangsspannung1_3.BackColor = Color.Yellow
                                setStatus(m_toString("GUI_POWERCONDITIONER_VOLTAGE_INPUT_MIN_2_WRONG"))
                                result = False
                            Else
                                tbEingangsspannung1_3.BackColor = Color.White
                                result = True
                            End If
                        End If
                    End If
                End If
            Else
                tbEingangsspannung1_3.BackColor = Color.Yellow
                Return False
            End If

            Return result
        End Function
        ''' <summary>
        ''' Same bound test against tbEtaMax as the _2 checks, applied to tbEta5_3, so equality with
        ''' tbEtaMax passes.
        ''' </summary>
        Private Function checkEta5_3() As Boolean
            Dim result As Boolean
            result = True

            If tbEta5_3.getValueAsDecimal(0) > 0 Then
                If tbEtaMax.getValueAsDecimal(0) > 0 Then
                    If Not tbEtaMax.getValueAsDecimal(0) >= tbEta5_3.getValueAsDecimal(0) Then
                        tbEta5_3.BackColor = Color.Yellow
                        setStatus(m_toString("GUI_POWERCONDITIONER_ETA_EU_PLUS_3"))
                        result = False
                    End If
                End If
            Else
                ' As in the other checks, a non-positive value fails without setting any status
                ' message.
                tbEta5_3.BackColor = Color.Yellow
                Return False
            End If

            If result Then
                tbEta5_3.BackColor = Color.White
            End If

            Return result
        End Function
    #End Region

End Class
