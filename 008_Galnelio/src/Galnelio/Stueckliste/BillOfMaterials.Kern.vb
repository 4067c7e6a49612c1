Namespace Galnelio.Stueckliste

    ' Used by ModPVscout.14 before exporting the list and ModPVscout.18 after ordering its items: the date of the list's calculation and the database set it was made from (number and count of databases), held.
    Partial Public Class BillOfMaterials

        Public Property Berechnungsdatum As Date
        Public Property DatenbankNr As Integer
        Public Property AnzahlDatenbanken As Integer

        Public Sub mainSchneeBerechnung(ByVal p_Datum As Date, ByVal p_AnzahlDatenbanken As Integer)
            Me.Berechnungsdatum = p_Datum
            Me.AnzahlDatenbanken = p_AnzahlDatenbanken
        End Sub

        Public Sub setzeCollection(ByVal p_DatenbankNr As Integer, ByVal p_AnzahlDatenbanken As Integer)
            Me.DatenbankNr = p_DatenbankNr
            Me.AnzahlDatenbanken = p_AnzahlDatenbanken
        End Sub

    End Class

End Namespace
