' Keeps jagged Double tables and reads single values from them, with the integer neigung as the
' row index and a column number as the inner index. Because the row is the neigung itself, each
' table needs a row for every value from 0 up to its method's limit. Only the upper bound is
' checked, so a negative neigung fails on the array access. The Satteldach, Pultdach and
' Kraftbeiwert readers accept up to 75, and the zone readers accept up to 30. GetDruck and GetZug
' divide zone values by Kraftbeiwert values.
Namespace RALLATIX.[Const]
Partial Public Class WindDruck

    ''' <summary>
    ''' Each field is an array of rows, one row per neigung, and the readers below index it
    ''' directly.
    ''' </summary>
    Public Shared Satteldach1 As Double()()
    Public Shared Pultdach1 As Double()()
    Public Shared Satteldach2 As Double()()
    Public Shared Pultdach2 As Double()()
    Public Shared Satteldach3 As Double()()
    Public Shared Pultdach3 As Double()()
    Public Shared Kraftbeiwert As Double()()
    Public Shared ZoneA As Double()()
    Public Shared ZoneB As Double()()
    Public Shared ZoneC As Double()()

    ''' <summary>
    ''' Always reads column 3, so neigung 20 returns Pultdach1(20)(3), while 76 returns the
    ''' Double.MaxValue marker without touching the table.
    ''' </summary>
    Public Shared Function GetDruckAusPultdach1(ByVal neigung As Integer) As Double
        If (neigung <= 75) Then
            Return WindDruck.Pultdach1(neigung)(3)
        End If
        Return Double.MaxValue
    End Function

    ''' <summary>
    ''' The caller may choose another column through spalten, which is not range-checked, so a value
    ''' past the row length fails on access.
    ''' </summary>
    Public Shared Function GetDruckAusPultdach2(ByVal neigung As Integer, Optional ByVal spalten As Integer = 2) As Double
        If (neigung <= 75) Then
            Return WindDruck.Pultdach2(neigung)(spalten)
        End If
        Return Double.MaxValue
    End Function

    Public Shared Function GetDruckAusPultdach3(ByVal neigung As Integer, Optional ByVal spalten As Integer = 3) As Double
        If (neigung <= 75) Then
            Return WindDruck.Pultdach3(neigung)(spalten)
        End If
        Return Double.MaxValue
    End Function

    Public Shared Function GetDruckAusSatteldach1(ByVal neigung As Integer) As Double
        If (neigung <= 75) Then
            Return WindDruck.Satteldach1(neigung)(3)
        End If
        Return Double.MaxValue
    End Function

    Public Shared Function GetDruckAusSatteldach2(ByVal neigung As Integer, Optional ByVal spalten As Integer = 2) As Double
        If (neigung <= 75) Then
            Return WindDruck.Satteldach2(neigung)(spalten)
        End If
        Return Double.MaxValue
    End Function

    Public Shared Function GetDruckAusSatteldach3(ByVal neigung As Integer, Optional ByVal spalten As Integer = 3) As Double
        If (neigung <= 75) Then
            Return WindDruck.Satteldach3(neigung)(spalten)
        End If
        Return Double.MaxValue
    End Function

    ''' <summary>
    ''' Only columns 0 and 1 are accepted, and any other spalten or a neigung above 75 gives
    ''' Double.MaxValue.
    ''' </summary>
    Public Shared Function GetDruckAusKraftbeiwert(ByVal neigung As Integer, ByVal spalten As Integer) As Double
        If (spalten >= 0 And spalten < 2) Then
            If (neigung <= 75) Then
                Return WindDruck.Kraftbeiwert(neigung)(spalten)
            End If
        End If
        Return Double.MaxValue
    End Function

    ''' <summary>
    ''' Column 0 of a zone row is read as the Max value and column 1 as the Min value, and above 30
    ''' these readers give 0 rather than Double.MaxValue.
    ''' </summary>
    Public Shared Function GetDruckZoneAMax(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.ZoneA(neigung)(0)
        End If
        Return 0
    End Function

    Public Shared Function GetDruckZoneAMin(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.ZoneA(neigung)(1)
        End If
        Return 0
    End Function

    Public Shared Function GetDruckZoneBMax(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.ZoneB(neigung)(0)
        End If
        Return 0
    End Function

    Public Shared Function GetDruckZoneBMin(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.ZoneB(neigung)(1)
        End If
        Return 0
    End Function

    Public Shared Function GetDruckZoneCMax(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.ZoneC(neigung)(0)
        End If
        Return 0
    End Function

    Public Shared Function GetDruckZoneCMin(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.ZoneC(neigung)(1)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Up to 30, the ZoneB Max value is divided by Kraftbeiwert column 0; from 31 to 75 the result
    ''' is a fixed 2.67, and above 75 it is Double.MaxValue.
    ''' </summary>
    Public Shared Function GetDruck(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            Return WindDruck.GetDruckZoneBMax(neigung) / WindDruck.GetDruckAusKraftbeiwert(neigung, 0)
        End If
        If (neigung <= 75) Then
            Return 2.67
        End If
        Return Double.MaxValue
    End Function

    Public Shared Function GetZug(ByVal neigung As Integer) As Double
        If (neigung <= 30) Then
            ' Math.Min keeps the lower of the ZoneB and ZoneC Min values, so with -0.8 and -0.5
            ' the dividend is -0.8, which is then divided by Kraftbeiwert column 1.
            Return Math.Min(WindDruck.GetDruckZoneBMin(neigung), WindDruck.GetDruckZoneCMin(neigung)) / WindDruck.GetDruckAusKraftbeiwert(neigung, 1)
        End If
        ' Between 31 and 75 the result is fixed at 2.
        If (neigung <= 75) Then
            Return 2
        End If
        Return Double.MaxValue
    End Function

End Class
End Namespace
