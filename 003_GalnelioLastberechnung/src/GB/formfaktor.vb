Namespace GB
''' <summary>
''' Berechnung des Formfaktors nach DIN EN1991-1-3/NA:2010
''' </summary>
Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor
#Region "Konstruktor"
    ''' <summary>
    ''' erstellt einen neuen Formfaktor Berechner
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' erstellt einen neuen Formfaktor Berechner
    ''' </summary>
    ''' <param name="p_Dach">das zugeordnete Dach</param>
    Public Sub New(ByVal p_Dach As Galnelio.Interface.Statik.IDach)
       MyBase.New(p_Dach)
    End Sub

#End Region

#Region "Funktionen"

    ''' <summary>
    ''' berechnet den Formfaktor
    ''' </summary>
    ''' <returns>der Formfaktor</returns>
    Public Overrides Function berechne() As Decimal
        Dim v_Neigung As Double = m_Dach.Neigung_Grad
        Dim v_FormFaktor As Double = -1

        ' Pitches above the upper limit carry no snow, so the shape factor is zero.
        If v_Neigung > c_ObereGrenze Then
            v_FormFaktor = 0
        Else
            ' Between the limits the factor rises linearly as the pitch falls, and reaches zero
            ' exactly at the upper limit.
            v_FormFaktor = c_Faktor * (c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze
        End If

        ' This runs after the branch above, so below the middle limit the constant factor replaces
        ' the interpolated value.
        If v_Neigung < c_MittlereGrenze Then
            v_FormFaktor = c_Faktor
        End If

        Return CDec(v_FormFaktor)

    End Function

#End Region

End Class
End Namespace
