' Provides a shared routine that takes a bill of materials by reference and a complete user roof,
' and sets up a local PV module object.
Imports System.Data.SqlClient

Imports Galnelio.Artikel

Imports Galnelio.Forms
Imports Galnelio.Dachzeichnung

Namespace Calnovia.Statik

    Public Class Solo05

#Region "Methoden"
        Sub New()
        End Sub

#Region "calculations"
        Public Shared Sub calcBillOfMaterials(ByRef p_bill As Galnelio.Stueckliste.BillOfMaterials, ByVal p_Dach As UserRoofComplete)
            Dim l_PV As PVModul
            Dim l_i As Integer = 0
            ' l_PV is still Nothing here, and TypeOf on Nothing gives False, so the Else branch
            ' runs and creates a new PVModul.
            If TypeOf l_PV Is PVModul Then
                l_PV = l_PV
            Else
                l_PV = New PVModul()
            End If
        End Sub

#End Region

#End Region

    End Class
End Namespace
