Namespace DE
''' <summary>
''' Quelle: Eurocode EN 1990 A1.2.1.2 bzw. DIN EN 1990 NA A1.2.1.2
''' </summary>
Class LastGruppe
    Inherits Galnelio.Lastberechnung.LastGruppe

End Class
''' <summary>
''' Quelle: Eurocode EN 1991-1-3 4.2 bzw. DIN EN 1991-1-3 NA
''' </summary>
Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal p_Dach As Galnelio.Interface.Statik.IDach)
        MyBase.New(p_Dach)

    End Sub

    ''' <summary>
    ''' Berechnet den Formbeiwert nach DIN EN 1991-1-3
    ''' </summary>
    ''' <returns>Formbeiwert</returns>
    ''' <remarks>Quelle: DIN EN 1991-1-3 Abschnitt 4.2</remarks>
    Overrides Function berechne() As Decimal

        ' The 0.01 tolerance makes the upper bound inclusive, so a slope exactly at
        ' c_MittlereGrenze still gets 0.8.
        If m_Dach.Neigung_Grad < Galnelio.Lastberechnung.FormFaktor.c_MittlereGrenze + 0.01 Then 'DIN EN 1991-1-3 NA 4.2(NA.4)(1)
            Return 0.8D
        ElseIf m_Dach.Neigung_Grad < Galnelio.Lastberechnung.FormFaktor.c_ObereGrenze + 0.01 Then 'DIN EN 1991-1-3 NA 4.2(NA.4)(2)
            ' Between the two limits the coefficient falls linearly as the slope approaches
            ' c_ObereGrenze.
            Return 0.8 * ((c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze)
        Else
            ' Slopes above c_ObereGrenze plus the 0.01 tolerance get a shape coefficient of zero.
            Return 0
        End If

    End Function

End Class

''' <summary>
''' Quelle: Eurocode EN 1991-1-3 4.2 bzw. DIN EN 1991-1-3 NA NCI S-2.3.2.1 Tabelle 2.1
''' </summary>
Class WindkraftbeiwertFachwerk
    Inherits Galnelio.Lastberechnung.WindkraftbeiwertFachwerk

End Class

Namespace WindkraftbeiwertCurveTypes
    ''' <summary>
    ''' Quelle: Eurocode EN 1991-1-3 4.3.2 bzw. DIN EN 1991-1-3 NA NCI S-2.3.2.2 Tabelle 7.4a - 7.4c
    ''' </summary>
    Class TafelVertikalDach
        Inherits Galnelio.Lastberechnung.WindkraftbeiwertCurveTypes.TafelVertikalDach

    End Class
End Namespace
End Namespace
