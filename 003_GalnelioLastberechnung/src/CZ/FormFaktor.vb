' Derives a snow shape factor from roof pitch: c_Faktor up to the middle limit, zero above the
' upper limit, and a linear ramp between the two.
#Region "Imports"

Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.Lastberechnung
Imports Galnelio.Statik

#End Region

Namespace CZ

Friend Class FormFaktor

    Inherits Galnelio.Lastberechnung.FormFaktor

#Region "Konstruktor"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Dach As IDach)
        MyBase.New(p_Dach)
    End Sub

#End Region 'Konstruktor

#Region "Implementierung"

    Public Overrides Function berechne() As Decimal

        If (m_Dach.Neigung_Grad <= c_MittlereGrenze) Then
            Return c_Faktor
        ElseIf (m_Dach.Neigung_Grad > c_ObereGrenze) Then
            Return Decimal.Zero
        Else
            ' Falls by c_Faktor / c_MittlereGrenze per degree and reaches zero exactly at
            ' c_ObereGrenze.
            Return c_Faktor * (c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze
        End If

    End Function

#End Region 'Implementierung

End Class

End Namespace
