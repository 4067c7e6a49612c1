Option Strict On
Option Explicit On

Namespace Galnelio.Elektrotechnik
''' <summary>
''' All formulas assume a fixed 230 V between phase and neutral. Most functions catch exceptions,
''' log them and return 0, so 0 can mean either a real result or a failure.
''' </summary>
Friend Module ACBerechnungen

#Region "Dreh- und Wechselstrom"

    '230 V, deshalb steht überall 230

    ''' <summary>
    ''' Berechnet den Spannungsabfall je Phase.
    ''' Bitte den ganzen Spannungsabfall im Auge behalten!
    ''' </summary>
    ''' <param name="p_Scheinleistung_VA"></param>
    ''' <param name="p_Leitungswiderstand_Ohm">Leitungswiderstand pro Phase</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSpannungsabfallDrehStromAufPhase_V(ByVal p_Scheinleistung_VA As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal) As Decimal

        ' The drop is resistance times current only; line reactance is not included. For 4600 VA
        ' and 0.5 Ω: 20 A gives 10 V.
        Dim Strom As Decimal = getStromAufPhase(p_Scheinleistung_VA)
        Return p_Leitungswiderstand_Ohm * Strom
    End Function

    ''' <summary>
    ''' Berechnet den Spannungsabfall je Phase.
    ''' Bitte den ganzen Spannungsabfall im Auge behalten!
    ''' </summary>
    ''' <param name="p_Wirkleistung_VA">Die Leistung je Phase (pro Phase gleich verteilt)</param>
    ''' <param name="p_cosPhi">cosPhi des Wechselrichters/Solarmodule etc.</param>
    ''' <param name="p_Leitungswiderstand_Ohm">Leitungswiderstand pro Phase</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSpannungsabfallDrehStromAufPhase_V(ByVal p_Wirkleistung_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal) As Decimal

        ' Current is P / (230 · cosPhi), so a cosPhi of 0 makes the drop 0.
        Dim Strom As Decimal = getStromAufPhase(p_Wirkleistung_VA, p_cosPhi)
        Return p_Leitungswiderstand_Ohm * Strom
    End Function



    ''' <summary>
    ''' Berechnet den Spannungsabfall je Phase.
    ''' Da es Wechselstrom ist, mal 2.
    ''' Bitte den ganzen Spannungsabfall im Auge behalten!
    ''' </summary>
    ''' <param name="p_Scheinleistung_VA"></param>
    ''' <param name="p_Leitungswiderstand_Ohm">Leitungswiderstand pro Phase</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSpannungsabfallWechselStromAufPhase_V(ByVal p_Scheinleistung_VA As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal) As Decimal

        Dim Strom As Decimal = getStromAufPhase(p_Scheinleistung_VA)
        ' The factor 2 covers outgoing and return conductor. For 4600 VA and 0.5 Ω: 20 A gives 20
        ' V.
        Return 2 * p_Leitungswiderstand_Ohm * Strom
    End Function

    ''' <summary>
    ''' Berechnet den Spannungsabfall je Phase.
    ''' Da es Wechselstrom ist, mal 2.
    ''' Bitte den ganzen Spannungsabfall im Auge behalten!
    ''' </summary>
    ''' <param name="p_Wirkleistung_VA">Die Leistung je Phase (pro Phase gleich verteilt)</param>
    ''' <param name="p_cosPhi">cosPhi des Wechselrichters/Solarmodule etc.</param>
    ''' <param name="p_Leitungswiderstand_Ohm">Leitungswiderstand pro Phase</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSpannungsabfallWechselStromAufPhase_V(ByVal p_Wirkleistung_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal) As Decimal

        Dim Strom As Decimal = getStromAufPhase(p_Wirkleistung_VA, p_cosPhi)
        Return 2 * p_Leitungswiderstand_Ohm * Strom
    End Function

    ''' <summary>
    ''' Berechnet Prozentual den Spannungsabfall je Phase.
    ''' Bitte den ganzen Spannungsabfall im Auge behalten!
    ''' </summary>
    ''' <param name="p_Wirkleistung_VA">Die Leistung je Phase (pro Phase gleich verteilt)</param>
    ''' <param name="p_cosPhi">cosPhi des Wechselrichters/Solarmodule etc.</param>
    ''' <param name="p_Leitungswiderstand_Ohm">Leitungswiderstand pro Phase</param>
    ''' <param name="p_Bezugspannung">230V</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSpannungsabfallDrehStrom_Prozent(ByVal p_Wirkleistung_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung As Decimal) As Decimal

        Dim Spannungsabfall As Decimal = getSpannungsabfallDrehStromAufPhase_V(p_Wirkleistung_VA, p_cosPhi, p_Leitungswiderstand_Ohm)
        ' There is no Try here, so a zero p_Bezugspannung throws to the caller. For 10 V at 230 V
        ' the result is 4.35 %.
        Return Spannungsabfall / p_Bezugspannung * 100
    End Function
    ''' <summary>
    ''' Berechnet Prozentual den Spannungsabfall je Phase.
    ''' Bitte den ganzen Spannungsabfall im Auge behalten!
    ''' </summary>
    ''' <param name="p_Scheinleistung_VA"></param>
    ''' <param name="p_Leitungswiderstand_Ohm">Leitungswiderstand pro Phase</param>
    ''' <param name="p_Bezugspannung">230V</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSpannungsabfallDrehStrom_Prozent(ByVal p_Scheinleistung_VA As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung As Decimal) As Decimal

        Dim Spannungsabfall As Decimal = getSpannungsabfallDrehStromAufPhase_V(p_Scheinleistung_VA, p_Leitungswiderstand_Ohm)
        ' Same percentage rule, based on apparent power. A zero reference voltage throws.
        Return Spannungsabfall / p_Bezugspannung * 100
    End Function

    ''' <summary>
    ''' Single-phase percentage, including the factor 2 for both conductors. A zero reference
    ''' voltage throws.
    ''' </summary>
    Public Function getWechselstromSpannungsabfall_Prozent(ByVal p_Wirkleistung_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung As Decimal) As Decimal
        Dim Spannungsabfall As Decimal = getSpannungsabfallWechselStromAufPhase_V(p_Wirkleistung_VA, p_cosPhi, p_Leitungswiderstand_Ohm)
        Return Spannungsabfall / p_Bezugspannung * 100
    End Function
    ''' <summary>
    ''' Returns the single-phase voltage drop over both conductors as a percentage of
    ''' p_Bezugspannung. For 4600 VA, 0.5 Ω and 230 V that is 20 V, or 8.7 %.
    ''' </summary>
    Public Function getVerlustWirkLeistungAufeinerPhase(ByVal p_Scheinleistung_VA As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung As Decimal) As Decimal
        Dim Spannungsabfall As Decimal = getSpannungsabfallWechselStromAufPhase_V(p_Scheinleistung_VA, p_Leitungswiderstand_Ohm)
        Return Spannungsabfall / p_Bezugspannung * 100
    End Function

    ''' <summary>
    ''' Berechnet den Cos Phi über die Wirkleistung und die Scheinleistung.
    ''' </summary>
    ''' <param name="p_Wirkleistung_W"></param>
    ''' <param name="p_Scheinleistung_VA"></param>
    ''' <returns>(-1 bis 1)</returns>
    ''' <remarks></remarks>
    Public Function getCosPhi(ByVal p_Wirkleistung_W As Decimal, ByVal p_Scheinleistung_VA As Decimal) As Decimal
        Try
            ' A zero apparent power returns 0 instead of dividing. For 800 W over 1000 VA the
            ' result is 0.8.
            If p_Scheinleistung_VA = 0 Then
                Return 0
            End If
            Return p_Wirkleistung_W / p_Scheinleistung_VA
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der CosPhi über Wirkleistung_W und Scheinleistung_VA errechnet werden. Scheinleistung_VA: " & p_Scheinleistung_VA & " Wirkleistung_W: " & p_Wirkleistung_W & " (Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Errechnet denn CosPhi über Phi.
    ''' </summary>
    ''' <param name="p_Phi"></param>
    ''' <param name="p_PhiInRad">Sagt ob Phi in Radiant oder Grad angegeben ist. (True = Radiant)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getCosPhi(ByVal p_Phi As Decimal, ByVal p_PhiInRad As Boolean) As Decimal
        Try
            Dim Rad As Decimal
            If p_PhiInRad Then
                If p_Phi < 0 Then
                    Return 0 'Zulässiger Bereich erreicht. Der Realteil der Phi in Rad muss zwischen im Inteval liegen von (0 bis 2pi).
                End If
                Rad = p_Phi
            Else
                ' Degrees times π/180 give radians. For example, 60° gives 1.0472 rad and cos 0.5.
                ' The product is Double, hence CDec.
                Rad = CDec(0.017453292519943295 * p_Phi)
                If Rad < 0 Then
                    Return 0
                End If
            End If
            ' Negative angles and angles above 2π both return 0. A caller cannot tell this apart
            ' from a true result of 0, such as cos at π/2.
            If Rad <= 2 * Math.PI Then
                Return CDec(Math.Cos(Rad))
            Else
                Return 0
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der CosPhi von Phi errechnet werden. Phi: " & p_Phi & " Grad/Rad: " & p_PhiInRad.ToString() & " (Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    Public Function getSinPhi(ByVal p_Phi As Decimal, ByVal p_PhiInRad As Boolean) As Decimal
        Try
            Dim Rad As Decimal
            If p_PhiInRad Then
                If p_Phi < 0 Then
                    Return 0 'Zulässiger Bereich erreicht. Der Realteil der Phi in Rad muss zwischen im Inteval liegen von (0 bis 2pi).
                End If
                Rad = p_Phi
            Else
                ' Same degree conversion and range rule as getCosPhi. Inside 0 to 2π the sine
                ' keeps its sign, so 270° gives −1.
                Rad = CDec(0.017453292519943295 * p_Phi)
                If Rad < 0 Then
                    Return 0
                End If
            End If
            If Rad <= 2 * Math.PI Then
                Return CDec(Math.Sin(Rad))
            Else
                Return 0
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht SinPhi von Phi errechnet werden. Phi: " & p_Phi & " Grad/Rad: " & p_PhiInRad.ToString() & " (Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Errechnet Phi in Grad basierend auf Cos Phi.
    ''' </summary>
    ''' <param name="p_CosPhi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getPhi_Grad(ByVal p_CosPhi As Decimal) As Decimal
        Try
            ' The factor 180/π turns radians into degrees. A cosPhi of 0.5 gives 1.0472 rad, which
            ' is 60°.
            Return CDec(57.29577951308232 * CDbl(getPhi_Rad(p_CosPhi)))
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht Phi in Grad basierend auf getCosPhi errechnet werden. CosPhi: " & p_CosPhi & " (Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function


    Public Function getPhi_Rad(ByVal p_CosPhi As Decimal) As Decimal
        Try
            ' Math.Acos returns 0 to π. Values outside −1 to 1 return 0, the same as cosPhi = 1,
            ' so 0 alone does not signal an error.
            If p_CosPhi >= -1 Then
                If p_CosPhi <= 1 Then
                    Return CDec(Math.Acos(p_CosPhi))
                Else
                    Return 0 ' Zulässiger Bereich überstiegen. Der Realteil von CosPhi muss zwischen im Inteval liegen von (-1 bis 1).
                End If
            Else
                Return 0 'Zulässiger Bereich überstiegen. Der Realteil von CosPhi muss zwischen im Inteval liegen von (-1 bis 1).
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht Phi in Rad basierend auf CosPhi errechnet werden. CosPhi: " & p_CosPhi & " (Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Errechnet den Strom eine Phase. (230 * CosPhi)
    ''' </summary>
    ''' <param name="p_WirkleisungAufPhase_W"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getStromAufPhase(ByVal p_WirkleisungAufPhase_W As Decimal, ByVal p_cosPhi As Decimal) As Decimal
        Try
            ' A cosPhi of 0 returns 0 A instead of dividing by zero, so callers receive zero
            ' current and zero drop. For 2000 W and cosPhi 0.87 the result is 2000 / 200.1 ≈ 10 A.
            If p_cosPhi = 0 Then
                Return 0 ' Division mit 0 ist nicht möglich.
            End If
            Return p_WirkleisungAufPhase_W / (230 * p_cosPhi)
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Strom auf der Phase errechnet werden. Wirkleistung_W: " & p_WirkleisungAufPhase_W & " CosPhi: " & p_cosPhi & " (Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Errechnet den Strom auf eine Phase. (Scheinleistung(VA)/230V)
    ''' </summary>
    ''' <param name="p_ScheinleistungAufPhase_VA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getStromAufPhase(ByVal p_ScheinleistungAufPhase_VA As Decimal) As Decimal
        Try
            ' For 2300 VA the result is 10 A. Decimal division by the constant 230 cannot fail on
            ' zero input.
            Return p_ScheinleistungAufPhase_VA / 230
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Strom auf der Phase über Scheinleistung errechnet werden. Scheinleistung_VA: " & p_ScheinleistungAufPhase_VA & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Errechnet den Nullleiterstrom (Strangspannung. Also zum neutraleiter.)
    ''' ((((p_ScheinleistungPhase1_VA - (p_ScheinleistungPhase2_VA /2)) - (p_ScheinleistungPhase3_VA /2)) ^2 + (0.75 * (p_ScheinleistungPhase3_VA - p_ScheinleistungPhase2_VA)^2))^(1 / 2)) / 230
    ''' </summary>
    ''' <param name="p_ScheinleistungPhase1_VA"></param>
    ''' <param name="p_ScheinleistungPhase2_VA"></param>
    ''' <param name="p_ScheinleistungPhase3_VA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getNulleiterstromBeiGleichenCosPhi(ByVal p_ScheinleistungPhase1_VA As Decimal, ByVal p_ScheinleistungPhase2_VA As Decimal, ByVal p_ScheinleistungPhase3_VA As Decimal) As Decimal
        Try
            ' The squared magnitude, in VA², of the phasor sum of three phases 120° apart with
            ' equal cosPhi: cos 120° gives the halves and sin² 120° gives the 0.75. Dividing its
            ' root by 230 turns it into amps. For 2300, 0 and 0 VA the result is 10 A, and three
            ' equal loads give 0 A. The ^ operator works in Double, so the value passes through
            ' Double before CDec.
            Dim I_Mittel As Decimal = CDec(((p_ScheinleistungPhase1_VA _
                        - (p_ScheinleistungPhase2_VA / 2)) _
                        - (p_ScheinleistungPhase3_VA / 2)) ^ 2 _
                        + (0.75 * (p_ScheinleistungPhase3_VA - p_ScheinleistungPhase2_VA) ^ 2))
            If I_Mittel < 0 Then
                Return 0
            End If
            Return CDec((Math.Sqrt(CDbl(I_Mittel)) / 230))
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Nullleiterstrom bei gleichem CosPhi errechnet werden. p_ScheinleistungPhase1_VA: " & p_ScheinleistungPhase1_VA & " p_ScheinleistungPhase2_VA:" & p_ScheinleistungPhase2_VA & " p_ScheinleistungPhase3_VA:" & p_ScheinleistungPhase3_VA & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    Public Function getNulleiterstromBeiUngleichenPhi_Real(ByVal p_ScheinleistungPhase1_VA As Decimal, ByVal p_PhiPhase1_Rad As Decimal, ByVal p_ScheinleistungPhase2_VA As Decimal, ByVal p_PhiPhase2_Rad As Decimal, ByVal p_ScheinleistungPhase3_VA As Decimal, ByVal p_PhiPhase3_Rad As Decimal) As Decimal
        Try
            ' No 120° offset is added here, so each p_PhiPhaseN_Rad is used as the absolute angle
            ' of that phase current. With all three angles at 0 the real part is just the sum of
            ' the currents. An angle outside 0 to 2π yields cos 0, so that phase then adds
            ' nothing.
            Dim Ergebnis As Decimal = (getStromAufPhase(p_ScheinleistungPhase1_VA) * getCosPhi(p_PhiPhase1_Rad, True)) _
                        + (getStromAufPhase(p_ScheinleistungPhase2_VA) * getCosPhi(p_PhiPhase2_Rad, True)) _
                        + (getStromAufPhase(p_ScheinleistungPhase3_VA) * getCosPhi(p_PhiPhase3_Rad, True))

            Return Ergebnis
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Nullleiterstrom bei ungleichen Phi´s errechnet werden. p_ScheinleistungPhase1_VA: " & p_ScheinleistungPhase1_VA & " p_PhiPhase1_Rad:" & p_PhiPhase1_Rad & " p_ScheinleistungPhase2_VA: " & p_ScheinleistungPhase2_VA & " p_PhiPhase2_Rad: " & p_PhiPhase2_Rad & " p_ScheinleistungPhase3_VA: " & p_ScheinleistungPhase3_VA & "p_PhiPhase3_Rad" & p_PhiPhase3_Rad & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    Public Function getNulleiterstromBeiUngleichenPhi_Imag(ByVal p_ScheinleistungPhase1_VA As Decimal, ByVal p_PhiPhase1_Rad As Decimal, ByVal p_ScheinleistungPhase2_VA As Decimal, ByVal p_PhiPhase2_Rad As Decimal, ByVal p_ScheinleistungPhase3_VA As Decimal, ByVal p_PhiPhase3_Rad As Decimal) As Decimal
        Try
            ' Imaginary counterpart of the real part, built with sin under the same angle rules.
            ' Out-of-range angles make that phase contribute 0.
            Dim Ergebnis As Decimal = (getStromAufPhase(p_ScheinleistungPhase1_VA) * getSinPhi(p_PhiPhase1_Rad, True)) _
                        + (getStromAufPhase(p_ScheinleistungPhase2_VA) * getSinPhi(p_PhiPhase2_Rad, True)) _
                        + (getStromAufPhase(p_ScheinleistungPhase3_VA) * getSinPhi(p_PhiPhase3_Rad, True))

            Return Ergebnis
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Nullleiterstrom bei ungleichen Phi´s(Blindleistung) errechnet werden. p_ScheinleistungPhase1_VA: " & p_ScheinleistungPhase1_VA & " p_PhiPhase1_Rad:" & p_PhiPhase1_Rad & " p_ScheinleistungPhase2_VA: " & p_ScheinleistungPhase2_VA & " p_PhiPhase2_Rad: " & p_PhiPhase2_Rad & " p_ScheinleistungPhase3_VA: " & p_ScheinleistungPhase3_VA & "p_PhiPhase3_Rad" & p_PhiPhase3_Rad & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function

    Public Function getNulleiterstromBeiUngleichenPhi_Betrag(ByVal p_ScheinleistungPhase1_VA As Decimal, ByVal p_PhiPhase1_Rad As Decimal, ByVal p_ScheinleistungPhase2_VA As Decimal, ByVal p_PhiPhase2_Rad As Decimal, ByVal p_ScheinleistungPhase3_VA As Decimal, ByVal p_PhiPhase3_Rad As Decimal) As Decimal
        Try

            Dim Real As Decimal = getNulleiterstromBeiUngleichenPhi_Real(p_ScheinleistungPhase1_VA, p_PhiPhase1_Rad, p_ScheinleistungPhase2_VA, p_PhiPhase2_Rad, p_ScheinleistungPhase3_VA, p_PhiPhase3_Rad)
            Dim Imag As Decimal

            Imag = getNulleiterstromBeiUngleichenPhi_Imag(p_ScheinleistungPhase1_VA, p_PhiPhase1_Rad, p_ScheinleistungPhase2_VA, p_PhiPhase2_Rad, p_ScheinleistungPhase3_VA, p_PhiPhase3_Rad)

            ' Real and imaginary sums are computed separately and then passed to
            ' KomplexeZahlen.getBetrag for the magnitude.
            Return Galnelio.Elektrotechnik.KomplexeZahlen.getBetrag(Real, Imag)
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Nullleiterstrom bei ungleichen Phi´s(Betrag) errechnet werden. p_ScheinleistungPhase1_VA: " & p_ScheinleistungPhase1_VA & " p_PhiPhase1_Rad:" & p_PhiPhase1_Rad & " p_ScheinleistungPhase2_VA: " & p_ScheinleistungPhase2_VA & " p_PhiPhase2_Rad: " & p_PhiPhase2_Rad & " p_ScheinleistungPhase3_VA: " & p_ScheinleistungPhase3_VA & "p_PhiPhase3_Rad" & p_PhiPhase3_Rad & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' 2. Mögliche Methode.
    ''' </summary>
    ''' <param name="p_Scheinleistung_VA"></param>
    ''' <param name="p_CosPhi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getWirkleistung_W(ByVal p_Scheinleistung_VA As Decimal, ByVal p_CosPhi As Decimal) As Decimal
        Try
            ' For 1000 VA and cosPhi 0.8 the result is 800 W.
            Return p_Scheinleistung_VA * p_CosPhi
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht der Nullleiterstrom bei gleichem CosPhi errechnet werden. Scheinleistung_VA: " & p_Scheinleistung_VA & " CosPhi.:" & p_CosPhi & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    Public Function getBlindleistung_VAr(ByVal p_Scheinleistung_VA As Decimal, ByVal p_CosPhi As Decimal) As Decimal
        Try

            ' This value is 1 − cos²φ, i.e. sin²φ, not an angle. For 1000 VA and cosPhi 0.8 it is
            ' 0.36, the root is 0.6, and the result is 600 VAr. A cosPhi outside −1 to 1 makes it
            ' negative and returns 0. The result never takes the sign of φ.
            Dim Phi_Rad As Decimal = 1 - (p_CosPhi * p_CosPhi)
            If Phi_Rad >= 0 Then
                Return CDec(p_Scheinleistung_VA * Math.Sqrt(CDbl(Phi_Rad)))
            Else
                Return 0
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht die Blindleistung bei gleichem CosPhi errechnet werden. Scheinleistung_VA: " & p_Scheinleistung_VA & " CosPhi.:" & p_CosPhi & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function

    Public Function getScheinleistung_VA(ByVal p_StromAufPhase_A As Decimal) As Decimal
        Try
            ' For 10 A the result is 2300 VA.
            Return 230 * p_StromAufPhase_A
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht die Scheinleistung bei gleichem CosPhi errechnet werden. p_StromAufPhase_A: " & p_StromAufPhase_A & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function
    Public Function getScheinleistung_VA(ByVal p_Wirkleistung_W As Decimal, ByVal p_Blindleistung_VAr As Decimal) As Decimal
        Try

            ' Sum of squares: 800 W and 600 VAr give 1000 VA. Decimal overflow on very large
            ' inputs is caught and returns 0.
            Dim Phi_Rad As Decimal = (p_Wirkleistung_W * p_Wirkleistung_W) + (p_Blindleistung_VAr * p_Blindleistung_VAr)
            If Phi_Rad >= 0 Then
                Return CDec(Math.Sqrt(CDbl(Phi_Rad)))
            Else
                Return 0
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add("Konnte nicht die Scheinleistung_VA bei bekannter Blind- und Wirkleistung errechnet werden. Wirkleistung_W: " & p_Wirkleistung_W & " Blindleistung_VAr:" & p_Blindleistung_VAr & "(Fehler: " & ex.Message & " STACK: " & ex.StackTrace & ")")
            Return 0
        End Try
    End Function

#End Region

#Region "Verlusteberechnung"

    ''' <summary>
    ''' Berechnet den Verlust je eine Phase eines Drehstromes.
    ''' (Scheinleistung auf einer Phase / 230)^2 * Widerstand
    ''' </summary>
    ''' <param name="p_ScheinleistungAufPhase_VA"></param>
    ''' <param name="p_Leiungswiderstand_Ohm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVerlusteDrehstromAufPhase_W(ByVal p_ScheinleistungAufPhase_VA As Decimal, ByVal p_Leiungswiderstand_Ohm As Decimal) As Decimal
        ' Squaring with ^ goes through Double. There is no Try here. For 2300 VA and 0.5 Ω: 10 A
        ' squared is 100, giving 50 W.
        Dim Strom_Quadrat_A As Decimal = CDec(getStromAufPhase(p_ScheinleistungAufPhase_VA) ^ 2)
        Return Strom_Quadrat_A * p_Leiungswiderstand_Ohm
    End Function
    ''' <summary>
    ''' Berechnet den Verlust je eine Phase eines Drehstromes.
    ''' Leistung auf Phase /(230*CosPhi) ^ 2 * Widerstand)
    ''' </summary>
    ''' <param name="p_WirkleistungAufPhase_VA">Die Wirkleistung in VA</param>
    ''' <param name="p_cosPhi">CoS Phi</param>
    ''' <param name="p_Leiungswiderstand_Ohm">Widerstand des Leiters.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVerlusteDrehstromAufPhase_W(ByVal p_WirkleistungAufPhase_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leiungswiderstand_Ohm As Decimal) As Decimal
        ' A cosPhi of 0 yields zero current, so the loss is 0 W.
        Dim Strom_Quadrat_A As Decimal = CDec(getStromAufPhase(p_WirkleistungAufPhase_VA, p_cosPhi) ^ 2)
        Return Strom_Quadrat_A * p_Leiungswiderstand_Ohm
    End Function


    ''' <summary>
    ''' Berechnet den Verlust je eine Phase eines Drehstromes.
    ''' (Strom auf Phase^2 * Widerstand)
    ''' </summary>
    ''' <param name="p_StromAufLeitung_A"></param>
    ''' <param name="p_Leiungswiderstand_Ohm">Widerstand eines WSR</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVerlusteLeitung_W(ByVal p_StromAufLeitung_A As Decimal, ByVal p_Leiungswiderstand_Ohm As Decimal) As Decimal
        ' For 10 A and 0.5 Ω the loss is 50 W.
        Dim Strom_Quadrat_A As Decimal = CDec(p_StromAufLeitung_A ^ 2)
        Return Strom_Quadrat_A * p_Leiungswiderstand_Ohm
    End Function

    Public Function getGesamtVerlusteDrehstromBeiGleichenCosPhi_W(ByVal p_ScheinleistungPhase1_VA As Decimal, ByVal p_ScheinleistungPhase2_VA As Decimal, ByVal p_ScheinleistungPhase3_VA As Decimal, ByVal p_Leiungswiderstand_Ohm As Decimal) As Decimal

        ' The three phase currents and the neutral current are each squared, then added and
        ' multiplied by one resistance value. For 2300, 0 and 0 VA with 0.5 Ω the sum
        ' is 100 + 0 + 0 + 100 = 200 A², giving 200 × 0.5 = 100 W.
        Dim Strom_Quadrat_A As Decimal = CDec(getStromAufPhase(p_ScheinleistungPhase1_VA) ^ 2 _
                        + getStromAufPhase(p_ScheinleistungPhase2_VA) ^ 2 _
                        + getStromAufPhase(p_ScheinleistungPhase3_VA) ^ 2 _
                        + getNulleiterstromBeiGleichenCosPhi(p_ScheinleistungPhase1_VA, p_ScheinleistungPhase2_VA, p_ScheinleistungPhase3_VA) ^ 2)

        Return Strom_Quadrat_A * p_Leiungswiderstand_Ohm
    End Function

    Public Function getGesamtVerlusteDrehstromBeiUnGleichenCosPhi_W(ByVal p_ScheinleistungPhase1_VA As Decimal, ByVal p_PhiPhase1_Rad As Decimal, ByVal p_ScheinleistungPhase2_VA As Decimal, ByVal p_PhiPhase2_Rad As Decimal, ByVal p_ScheinleistungPhase3_VA As Decimal, ByVal p_PhiPhase3_Rad As Decimal, ByVal p_Leiungswiderstand_Ohm As Decimal) As Decimal

        ' Same summing as the equal-cosPhi case, but the neutral current comes from the per-phase
        ' angles. It therefore inherits the rule that angles outside 0 to 2π contribute 0.
        Dim Strom_Quadrat_A As Decimal = CDec(getStromAufPhase(p_ScheinleistungPhase1_VA) ^ 2 _
                        + getStromAufPhase(p_ScheinleistungPhase2_VA) ^ 2 _
                        + getStromAufPhase(p_ScheinleistungPhase3_VA) ^ 2 _
                        + getNulleiterstromBeiUngleichenPhi_Betrag(p_ScheinleistungPhase1_VA, p_PhiPhase1_Rad, p_ScheinleistungPhase2_VA, p_PhiPhase2_Rad, p_ScheinleistungPhase3_VA, p_PhiPhase3_Rad) ^ 2)

        Return Strom_Quadrat_A * p_Leiungswiderstand_Ohm
    End Function

    Public Function getSchieflast(ByVal p_LeistungPhase1 As Decimal, ByVal p_LeistungPhase2 As Decimal, ByVal p_LeistungPhase3 As Decimal) As Decimal
        ' Returns the largest pairwise difference, in the units of the inputs. For 3000, 2000 and
        ' 4600 the result is 2600. Equal loads give 0.
        Return Math.Max(Math.Max(Math.Abs(p_LeistungPhase1 - p_LeistungPhase2), Math.Abs(p_LeistungPhase1 - p_LeistungPhase3)), Math.Abs(p_LeistungPhase2 - p_LeistungPhase3))
    End Function

#End Region

End Module
End Namespace
