' Computes a roof's shape factor from its pitch in degrees, using the base class's shared limits
' and factor: the full factor up to the middle limit, then a linear fall towards zero at the upper
' limit.
Option Strict On
Option Explicit On

Imports Galnelio.Statik

Namespace FR
    Friend Class FormFaktor
        Inherits Galnelio.Lastberechnung.FormFaktor

#Region "Konstruktor"

        ''' <summary>
        ''' Leaves the roof unset, so it must be assigned through the Dach property or ReadXml
        ''' before berechne is called.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Dach As Galnelio.[Interface].Statik.IDach)
            MyBase.New(p_Dach)
        End Sub

#End Region

#Region "Methoden"

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Methode zur Berechnung des Formfaktors.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Overrides Function berechne() As Decimal
            Dim ergebnis As Decimal = 0
            ' The 0.01 margin keeps a pitch of exactly 30 on this branch, where both branches give
            ' 0.8.
            If m_Dach.Neigung_Grad < Galnelio.Lastberechnung.FormFaktor.c_MittlereGrenze + 0.01 Then
                ergebnis = Galnelio.Lastberechnung.FormFaktor.c_Faktor
            ElseIf m_Dach.Neigung_Grad < Galnelio.Lastberechnung.FormFaktor.c_ObereGrenze Then
                ' With the initial values, a pitch of 45 gives 0.8 * (60 - 45) / 30 = 0.4.
                ergebnis = Galnelio.Lastberechnung.FormFaktor.c_Faktor * (Galnelio.Lastberechnung.FormFaktor.c_ObereGrenze - m_Dach.Neigung_Grad) / Galnelio.Lastberechnung.FormFaktor.c_MittlereGrenze
            End If
            ' From a pitch of 60 degrees upward the result stays 0.
            Return ergebnis
        End Function

#End Region


    End Class
End Namespace
