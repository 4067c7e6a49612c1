Namespace Galnelio.Elektrotechnik

    Module KomplexeZahlen

        ''' <summary>
        ''' Berechnung des Betrags einer komplexen Zahl
        ''' </summary>
        ''' <param name="p_Realteil"></param>
        ''' <param name="p_Imaginaerteil"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getBetrag(ByVal p_Realteil As Decimal, ByVal p_Imaginaerteil As Decimal) As Decimal
            Dim mpci_Return As Decimal

            Try

                Dim mpcd_Betrag_DC As Double

                ' ^ works in Double; 3 and 4 give 25. The sum stays a Double, so it may exceed
                ' the Decimal range here; only a root beyond that range makes CDec throw.
                mpcd_Betrag_DC = (p_Realteil) ^ 2 + (p_Imaginaerteil) ^ 2

                ' Always True, so the sign check below always runs.
                Dim mpcbool_DebugMode As Boolean = True

                ' Wurzelziehen ist nur bei positiven Werten möglich, ansonsten Null setzen.
                If Not mpcbool_DebugMode Then
                    GoTo Rechnung
                ElseIf mpcd_Betrag_DC >= 0 Then
                    GoTo Rechnung
                Else
                    ' Wert negativ, Betrag 0
                    Return 0
                End If

Rechnung:
                ' Math.Sqrt takes a Double, so the result has Double precision, not Decimal's.
                mpci_Return = CDec(System.Math.Sqrt(mpcd_Betrag_DC))

            Catch mpc_ex As Exception
                Console.WriteLine("Fehler in der Funktion (getBetrag): " & mpc_ex.Message & vbCrLf & mpc_ex.StackTrace & vbCrLf & "Gegebene Tranformationswerte: " & vbCrLf & "Realteil: " & p_Realteil & " & Imaginärteil: " & p_Imaginaerteil)

                Throw
            End Try

            Return mpci_Return
        End Function

    End Module

End Namespace
