Imports Galnelio.Interface.Elektrik
Imports Galnelio.Auslegung

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

#Region "Members"

#End Region

#Region "Funcs"

#Region "Druck"


#End Region

#Region "Daten aufbereiten"


#End Region

#End Region
End Class
End Namespace
