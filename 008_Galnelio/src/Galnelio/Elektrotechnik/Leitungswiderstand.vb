' Computes a cable's resistance in ohms from length, cross-section and material conductivity,
' corrected linearly for temperature around 20 degrees; any exception is written to the console
' and yields 0.
#Region "Imports"

Imports Galnelio.Typ

#End Region ' Imports

Namespace Galnelio.Elektrotechnik

    Module Leitungswiderstand

        Public Function getLeitungswiderstand_Ohm(ByVal p_Leitungslaenge_m As Decimal, ByVal p_LeitungsQuerschnitt_qmm As Decimal, ByVal p_Kabelmaterial As Kabelmaterial, Optional p_Temperatur As Decimal = 20) As Decimal
            Dim mpci_Return As Decimal

            Try

                ' Conductance per metre: 1.5 qmm with a kappa of 56 gives 84, so 100 m yields
                ' about 1.19 ohm at 20 degrees.
                Dim mpcd_Leitwert As Decimal = p_LeitungsQuerschnitt_qmm * p_Kabelmaterial.Kappa_m_pro_ohm_qmm
                Dim mpcbool_DebugMode As Boolean = True

                ' A zero cross-section or kappa would divide by zero below.
                If mpcd_Leitwert = 0 Then
                    ' Nicht zu berechnen
                    mpci_Return = 0
                Else
                    ' Any other material keeps 0, so temperature leaves its result unchanged.
                    Dim mpc_Temperaturkoeffizent As Decimal = 0

                    If Kabelmaterial.Equals(p_Kabelmaterial, Kabelmaterial.KUPFER) Then
                        ' Messtechnik und Elektrotechnik, p. 85
                        mpc_Temperaturkoeffizent = 0.0039D
                    ElseIf Kabelmaterial.Equals(p_Kabelmaterial, Kabelmaterial.ALUMINIUM) Then
                        mpc_Temperaturkoeffizent = 0.004D
                    End If

                    ' Copper at 30 degrees scales the result by 1 + 0.0039 * 10 = 1.039.
                    mpci_Return = (p_Leitungslaenge_m / mpcd_Leitwert) * (1 + (mpc_Temperaturkoeffizent * (p_Temperatur - 20)))
                End If

            Catch mpc_ex As Exception
                Console.WriteLine(mpc_ex.Message & vbCrLf & mpc_ex.StackTrace & vbCrLf & p_LeitungsQuerschnitt_qmm & p_Kabelmaterial.ToString & p_Temperatur & p_Leitungslaenge_m)

                ' A failure returns the same 0 as the zero-conductance case.
                Return 0
            End Try

            Return mpci_Return
        End Function


    End Module

End Namespace
