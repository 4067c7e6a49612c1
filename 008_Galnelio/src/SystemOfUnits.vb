Imports System.Collections.Generic
Imports Galnelio.Typ

Public Class SystemOfUnits
	Implements System.IEquatable(Of SystemOfUnits)

	''' <summary>
	''' With no explicit values, Metrisch is 0 and Imperial is 1, so an unset field of this type
	''' means Metrisch.
	''' </summary>
	Public Enum enumSystemOfUnits
		Metrisch
		Imperial
	End Enum

	''' <summary>
	''' Determines wheater two objects are equal
	''' </summary>
	''' <param name="p_obj">the object to compare with</param>
	''' <returns>true := if both Objects are equal</returns>
	Public Overloads Function Equals(ByVal p_obj As SystemOfUnits) As Boolean Implements IEquatable(Of SystemOfUnits).Equals
		Return Equals(Me, p_obj)
	End Function

	''' <summary>
	''' Determines wheater two objects are equal
	''' </summary>
	''' <param name="p_objA">Object to compare to</param>
	''' <param name="p_objB">Object to compare with</param>
	''' <returns>true := if both Objects are equal</returns>
	Public Overloads Shared Function Equals(ByVal p_objA As SystemOfUnits, ByVal p_objB As SystemOfUnits) As Boolean
		If p_objA Is Nothing And p_objB Is Nothing Then Return True
		If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
		If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
		Return True
	End Function

	''' <summary>
	''' determines whether two Objects are equal
	''' </summary>
	''' <param name="p_objA">first object</param>
	''' <param name="p_objB">second object</param>
	''' <returns>true if both objects are equal</returns>
	Public Overloads Shared Operator =(ByVal p_objA As SystemOfUnits, ByVal p_objB As SystemOfUnits) As Boolean
		Return Equals(p_objA, p_objB)
	End Operator

	''' <summary>
	''' determines whether two Objects are not equal
	''' </summary>
	''' <param name="p_objA">first object</param>
	''' <param name="p_objB">second object</param>
	''' <returns>true if both objects are not equal</returns>
	Public Overloads Shared Operator <>(ByVal p_objA As SystemOfUnits, ByVal p_objB As SystemOfUnits) As Boolean
		Return Not Equals(p_objA, p_objB)
	End Operator

	''' <summary>
	''' Converts an array of System Of Units to a string array
	''' </summary>
	''' <returns>a string array containting the system of units.</returns>
	Public Shared Function getSystemOfUnits() As String()
		Return Galnelio.Helper.[Enum].getEnumNames(GetType(enumSystemOfUnits))
	End Function

	''' <summary>
	''' Gets the Unit which is equal to the convert unit.
	''' </summary>
	''' <param name="p_unit"></param>
	''' <param name="p_destSystemOfUnits"></param>
	''' <returns></returns>
	Public Shared Function getEqualToUnit(ByVal p_unit As Unit, ByVal p_destSystemOfUnits As enumSystemOfUnits) As Unit
		If p_unit Is Nothing Then Return Nothing
		' The table is built on each call and only in one direction. Asking for the system a unit
		' already belongs to returns Nothing. For example, INCH_DREI_NKST with Imperial gives
		' Nothing.
		Dim convertDictionary As Dictionary(Of Unit, Unit) = New Dictionary(Of Unit, Unit)
		Select Case p_destSystemOfUnits
			Case enumSystemOfUnits.Imperial
				' Each metric unit maps to one imperial unit and back: mm to inch, cm to foot, m
				' to yard, km to mile.
				convertDictionary.Add(Unit.MILLIMETER_DREI_NKST, Unit.INCH_DREI_NKST)
				convertDictionary.Add(Unit.ZENTIMETER_DREI_NKST, Unit.FOOT_DREI_NKST)
				convertDictionary.Add(Unit.METER_DREI_NKST, Unit.YARD_DREI_NKST)
				convertDictionary.Add(Unit.KILOMETER_DREI_NKST, Unit.MEILE_DREI_NKST)
			Case enumSystemOfUnits.Metrisch
				convertDictionary.Add(Unit.INCH_DREI_NKST, Unit.MILLIMETER_DREI_NKST)
				convertDictionary.Add(Unit.FOOT_DREI_NKST, Unit.ZENTIMETER_DREI_NKST)
				convertDictionary.Add(Unit.YARD_DREI_NKST, Unit.METER_DREI_NKST)
				convertDictionary.Add(Unit.MEILE_DREI_NKST, Unit.KILOMETER_DREI_NKST)
			' Any numeric value outside the two named members falls here and gets Nothing.
			Case Else
				Return Nothing
		End Select
		' Units outside the four listed pairs have no counterpart and return Nothing.
		If convertDictionary.ContainsKey(p_unit) Then Return convertDictionary(p_unit)
		Return Nothing
	End Function

	'''<summary>fill a system of unit enumeration with a string containt a system of unit value</summary>
	''' <return>returns a systemOfUnit enumeration</return>
	Public Shared Function getEnumToSystemOfUnit(ByVal p_sou As String) As SystemOfUnits.enumSystemOfUnits
		' This takes a name such as one returned by getSystemOfUnits and turns it back into the
		' enumeration value.
		Return CType(Galnelio.Helper.[Enum].getEnumFromName(GetType(enumSystemOfUnits), p_sou), enumSystemOfUnits)
	End Function

End Class
