' Shared jagged lookup tables are indexed by an integer neigung, and each getter reads one column
' from the row at that neigung. The tables start as Nothing, so each must be assigned before its
' getter runs. Roof tables return Double.MaxValue above 75, and zone tables return 0 above 30.
' GetDruck and GetZug divide zone values by Kraftbeiwert values up to 30, and return constants up
' to 75.
Namespace Calnovia.[Const]

Partial Public Class WindDruck

	Public Sub New()
	End Sub

	''' <summary>
	''' Rows are indexed directly by neigung, so a table read up to 75 needs at least 76 rows. Only
	''' the upper bound is checked, so a negative neigung raises IndexOutOfRangeException.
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
	''' Column 3 is fixed here, while the numbered 2 and 3 variants take the column from the caller
	''' and default to 2 and 3.
	''' </summary>
	Public Shared Function GetDruckAusPultdach1(neigung As Integer) As Double
		If neigung <= 75 Then
			Return Pultdach1(neigung)(3)
		Else
			Return Double.MaxValue
		End If
	End Function

	Public Shared Function GetDruckAusPultdach2(neigung As Integer, Optional spalten As Integer = 2) As Double
		If neigung <= 75 Then
			Return Pultdach2(neigung)(spalten)
		Else
			Return Double.MaxValue
		End If
	End Function

	Public Shared Function GetDruckAusPultdach3(neigung As Integer, Optional spalten As Integer = 3) As Double
		If neigung <= 75 Then
			Return Pultdach3(neigung)(spalten)
		Else
			Return Double.MaxValue
		End If
	End Function

	Public Shared Function GetDruckAusSatteldach1(neigung As Integer) As Double
		If neigung <= 75 Then
			Return Satteldach1(neigung)(3)
		Else
			Return Double.MaxValue
		End If
	End Function

	Public Shared Function GetDruckAusSatteldach2(neigung As Integer, Optional spalten As Integer = 2) As Double
		If neigung <= 75 Then
			Return Satteldach2(neigung)(spalten)
		Else
			Return Double.MaxValue
		End If
	End Function

	Public Shared Function GetDruckAusSatteldach3(neigung As Integer, Optional spalten As Integer = 3) As Double
		If neigung <= 75 Then
			Return Satteldach3(neigung)(spalten)
		Else
			Return Double.MaxValue
		End If
	End Function

	''' <summary>
	''' Only columns 0 and 1 pass the check; any other column returns Double.MaxValue without
	''' reading the row.
	''' </summary>
	Public Shared Function GetDruckAusKraftbeiwert(neigung As Integer, spalten As Integer) As Double
		If spalten >= 0 And spalten < 2 AndAlso neigung <= 75 Then
			Return Kraftbeiwert(neigung)(spalten)
		Else
			Return Double.MaxValue
		End If
	End Function

	''' <summary>
	''' Zone rows are read at column 0 by the Max getters and at column 1 by the Min getters.
	''' </summary>
	Public Shared Function GetDruckZoneAMax(neigung As Integer) As Double
		If neigung <= 30 Then
			Return ZoneA(neigung)(0)
		Else
			Return 0
		End If
	End Function

	Public Shared Function GetDruckZoneAMin(neigung As Integer) As Double
		If neigung <= 30 Then
			Return ZoneA(neigung)(1)
		Else
			Return 0
		End If
	End Function

	Public Shared Function GetDruckZoneBMax(neigung As Integer) As Double
		If neigung <= 30 Then
			Return ZoneB(neigung)(0)
		Else
			Return 0
		End If
	End Function

	Public Shared Function GetDruckZoneBMin(neigung As Integer) As Double
		If neigung <= 30 Then
			Return ZoneB(neigung)(1)
		Else
			Return 0
		End If
	End Function

	Public Shared Function GetDruckZoneCMax(neigung As Integer) As Double
		If neigung <= 30 Then
			Return ZoneC(neigung)(0)
		Else
			Return 0
		End If
	End Function

	Public Shared Function GetDruckZoneCMin(neigung As Integer) As Double
		If neigung <= 30 Then
			Return ZoneC(neigung)(1)
		Else
			Return 0
		End If
	End Function

	''' <summary>
	''' For neigung 20 the result is ZoneB(20)(0) / Kraftbeiwert(20)(0). A zero divisor gives
	''' infinity or NaN rather than an exception.
	''' </summary>
	Public Shared Function GetDruck(neigung As Integer) As Double
		If neigung <= 30 Then
			Return getDruckZoneBMax(neigung) / getDruckAusKraftbeiwert(neigung, 0)
		ElseIf neigung <= 75 Then
			Return 2.67
		Else
			Return Double.MaxValue
		End If
	End Function

	''' <summary>
	''' Math.Min keeps the more negative of the ZoneB and ZoneC column 1 values, for example -1.2
	''' from -0.8 and -1.2, and then divides it by Kraftbeiwert column 1.
	''' </summary>
	Public Shared Function GetZug(neigung As Integer) As Double
		If neigung <= 30 Then
			Return Math.Min(getDruckZoneBMin(neigung), getDruckZoneCMin(neigung)) / getDruckAusKraftbeiwert(neigung, 1)
		ElseIf neigung <= 75 Then
			Return 2
		Else
			Return Double.MaxValue
		End If
	End Function

End Class
End Namespace
