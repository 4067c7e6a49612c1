Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class DachausschnittRechteck

    Public Property conD_a_Breite_m As String

    Public Property conD_b_Tiefe_m As String

End Class

End Namespace
