' Calculation contract: Berechne takes an Eingangswerte configuration and returns an Ausgangswerte
' result.
Imports Calnovia.Montagesysteme.Eingangswerte
Imports Calnovia.Montagesysteme.Ausgangswerte

Public Interface IBerechnung
    Function Berechne(ByVal p_Konfiguration As IKonfigurationAluGrid) As IErgebnisAluGrid
End Interface
