Namespace PVscout.BaseGestellsystem

    ''' <summary>
    ''' Wandelt die Werte des AluGrid-Montagesystems in die allgemeinen Werte des Gestellsystems.
    ''' </summary>
    Friend Module AluGridUmwandler

        ''' <summary>
        ''' Der Aufständerungswinkel in Grad zum AluGrid-Aufständerungswinkel: ZEHN gibt 10, jeder
        ''' andere Wert 15 (wie Berechnungen.Aufstaenderungswinkel_Wert_Grad).
        ''' </summary>
        Public Function getCommon_AufstaenderungswinkelFromAluGrid_Aufstaenderungswinkel(ByVal p_Aufstaenderungswinkel As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel) As Decimal
            If p_Aufstaenderungswinkel = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.ZEHN Then Return 10D
            Return 15D
        End Function

    End Module

End Namespace
