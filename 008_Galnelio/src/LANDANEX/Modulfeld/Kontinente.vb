Namespace LANDANEX.Modulfeld

    ''' <summary>
    ''' Die Kontinentschlüssel (Standort.Kontinent, d.h. IDKontinent der Standortliste).
    ''' </summary>
    Public NotInheritable Class Kontinente
        Public Const Europa As String = "Europa"
    End Class

End Namespace
