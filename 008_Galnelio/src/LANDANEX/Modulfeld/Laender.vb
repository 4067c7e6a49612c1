Namespace LANDANEX.Modulfeld

    ''' <summary>
    ''' Die Länderschlüssel, mit denen das Ost-West-Feld den Standort (Standort.Land, d.h. IDLand)
    ''' der Norm seines Landes zuordnet; die Werte sind die IDLand der Standortliste, wie sie
    ''' AuflastBerechnungKonverter.getLand vergleicht.
    ''' </summary>
    Public NotInheritable Class Laender
        Public Const UK As String = "Großbritannien"
        Public Const Deutschland As String = "Deutschland"
        Public Const Oesterreich As String = "Oesterreich"
        Public Const Schweiz As String = "Schweiz"
        Public Const Polen As String = "Polen"
        Public Const Daenemark As String = "Dänemark"
    End Class

End Namespace
