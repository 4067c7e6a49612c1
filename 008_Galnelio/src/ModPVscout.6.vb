' Turns temperature coefficients stored as "value|unit" strings into numbers a caller can use
' directly: voltage and current coefficients become absolute values, and power coefficients become
' percent. Each converter splits on the pipe and compares the unit part with the unit strings in
' My.Resources.MTemperaturCoeffizient.TkType. Milli units are divided by 1000. A percent unit is
' scaled by the reference voltage, current or power the caller passes. An unknown unit, a missing
' unit part or any exception gives zero. A private helper returns an uppercase hex MD5 digest of a
' string.
Imports Galnelio.Interface.Shading

Imports System.Text
Imports System.Security.Cryptography

Partial Public Module ModPVscout

#Region "Umrechnungstoleranzen"

#End Region

    ''' <summary>
    ''' This variant trims the unit before comparing, so "-120| mV" still matches. It knows only the
    ''' milli-volt and percent units, so a plain volt unit gives zero.
    ''' </summary>
    Public Function TkSpannungUmrechnenPVForum(ByVal p_TkStromMppStatisch As String,
                                              p_UinV As [Decimal]) As [Decimal]

        Dim TkSpannungStromArray As String()

        Try
            ' A Nothing argument throws here; the Catch below turns that into zero.
            TkSpannungStromArray = p_TkStromMppStatisch.Split("|"c)

            ' Text without a pipe gives one element and falls through to zero; any parts after the
            ' second are ignored.
            If TkSpannungStromArray.Length >= 2 Then

                If TkSpannungStromArray(1).Trim() = My.Resources.MTemperaturCoeffizient.TkType.UnityMilliVolt Then

                    ' With the milli-volt unit, "-120" becomes -0.12 V per degree.
                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)/1000
                ElseIf TkSpannungStromArray(1).Trim() = My.Resources.MTemperaturCoeffizient.TkType.Unity Then
                    'Unity in Prozent 1/°C
                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)*p_UinV/100
                End If
            End If

            ' Reached when the unit matches none of the known strings.
            Return System.[Decimal].Zero
        Catch Exception As System.Exception
            Return System.[Decimal].Zero
        End Try

    End Function

    ''' <summary>
    ''' This is the current counterpart of TkSpannungUmrechnenPVForum: the unit is trimmed, and only
    ''' the milli-ampere and percent units are known.
    ''' </summary>
    Public Function TkStromUmrechnenPVForum(ByVal p_TkStromMppStatisch As String,
                                       p_IinA As [Decimal]) As [Decimal]

        Dim TkSpannungStromArray As String()

        Try
            TkSpannungStromArray = p_TkStromMppStatisch.Split("|"c)

            If TkSpannungStromArray.Length >= 2 Then

                ' With the percent unit, "0.05" at 9 A gives 0.05*9/100 = 0.0045 A per degree.
                If TkSpannungStromArray(1).Trim() = My.Resources.MTemperaturCoeffizient.TkType.UnityMilliAmpere Then

                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)/1000
                ElseIf TkSpannungStromArray(1).Trim() = My.Resources.MTemperaturCoeffizient.TkType.Unity Then
                    'Unity in Prozent 1/°C
                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)*p_IinA/100
                End If
            End If

            Return System.[Decimal].Zero
        Catch Exception As System.Exception
            Return System.[Decimal].Zero
        End Try

    End Function

    ''' <summary>
    ''' Unlike the PVForum variant, this also accepts a plain ampere unit unchanged, but it compares
    ''' the unit untrimmed, so surrounding spaces make it unknown.
    ''' </summary>
    Public Function TkStromUmrechnen(ByVal p_TkStromMppStatisch As String,
                                       p_IinA As [Decimal]) As [Decimal]

        Dim TkSpannungStromArray As String()
        Try

            TkSpannungStromArray = p_TkStromMppStatisch.Split("|"c)

            If TkSpannungStromArray.Length >= 2 Then

                If TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.UnityAmpere Then

                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)
                ElseIf TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.UnityMilliAmpere Then

                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)/1000
                ElseIf TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.Unity Then
                    'Unity in Prozent 1/°C
                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)*p_IinA/100
                End If
            End If

            Return System.[Decimal].Zero
        Catch Exception As System.Exception
            Return System.[Decimal].Zero
        End Try

    End Function

    ''' <summary>
    ''' This is the voltage counterpart of TkStromUmrechnen, also compared untrimmed. With the
    ''' percent unit, "-0.3" at 40 V gives -0.12.
    ''' </summary>
    Public Function TkSpannungUmrechnen(ByVal p_TkStromMppStatisch As String,
                                        p_UinV As [Decimal]) As [Decimal]

        Dim TkSpannungStromArray As String()

        Try
            TkSpannungStromArray = p_TkStromMppStatisch.Split("|"c)

            If TkSpannungStromArray.Length >= 2 Then

                If TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.UnityVolt Then

                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)
                ElseIf TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.UnityMilliVolt Then

                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)/1000
                ElseIf TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.Unity Then
                    'Unity in Prozent 1/°C
                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)*p_UinV/100
                End If
            End If

            Return System.[Decimal].Zero
        Catch Exception As System.Exception
            Return System.[Decimal].Zero
        End Try

    End Function

    ''' <summary>
    ''' This works in the opposite direction to the other converters: absolute power coefficients
    ''' are expressed as percent of p_PinW.
    ''' </summary>
    Public Function TkLeistungUmrechnen(ByVal p_TkStromMppStatisch As String,
                                        p_PinW As [Decimal]) As [Decimal]

        Dim TkSpannungStromArray As String()

        Try
            TkSpannungStromArray = p_TkStromMppStatisch.Split("|"c)

            If TkSpannungStromArray.Length >= 2 Then

                ' With the watt unit, "-1.2" at 300 W gives (-1.2/300)*100 = -0.4 percent. The
                ' string is divided by the Decimal through late-bound conversion before To is
                ' applied.
                If TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.UnityWatt Then
                    ' A reference power of zero returns zero instead of dividing by it.
                    If Not p_PinW = 0 Then
                        Return _
                            (TkSpannungStromArray(0) / p_PinW).[To](System.[Decimal].Zero) * 100
                    End If

                    Return System.[Decimal].Zero
                ElseIf TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.UnityMilliWatt Then
                    ' Here "-1200" mW at 300 W gives -0.4. When p_PinW is zero, no branch returns,
                    ' and control reaches the final zero.
                    If Not p_PinW = 0 Then
                        Return _
                            (TkSpannungStromArray(0) / p_PinW).[To](System.[Decimal].Zero) * 100 _
                            / 1000
                    End If
                ElseIf TkSpannungStromArray(1) = My.Resources.MTemperaturCoeffizient.TkType.Unity Then
                    'Unity in Prozent 1/°C
                    Return TkSpannungStromArray(0).[To](System.[Decimal].Zero)
                End If
            End If

            ' A percent-unit coefficient was already returned unchanged above, so only unknown
            ' units arrive here.
            Return System.[Decimal].Zero
        Catch Exception As System.Exception
            Return System.[Decimal].Zero
        End Try

    End Function

#Region "Sub Class"

    '-----------------------------------
    ' MD5CryptoServiceProvider
    '-----------------------------------
    Private Function MD5StringHash(ByVal strString) As String
        Dim buf() As Byte
        Dim hash As Security.Cryptography.MD5CryptoServiceProvider
        Dim strHash As String
        strHash = String.Empty
        ' Encoding.Default makes the digest depend on the system code page for non-ASCII text.
        buf = Encoding.Default.GetBytes(strString)
        hash = New Security.Cryptography.MD5CryptoServiceProvider
        Dim data() As Byte = hash.ComputeHash(buf)
        For i As Integer = 0 To data.Length() - 1
            ' "X2" writes each of the 16 bytes as two uppercase hex digits, giving 32 characters.
            strHash = strHash & data(i).ToString("X2")
        Next
        Return strHash
    End Function

#End Region

End Module
