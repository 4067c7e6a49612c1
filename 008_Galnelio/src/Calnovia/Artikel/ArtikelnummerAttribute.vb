Namespace Calnovia.Artikel
    ''' <summary>
    ''' Kennzeichnet ein Feld, das eine Artikelnummer hält (wie AluGrid seine Artikelnummern-Felder markiert).
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property, AllowMultiple:=False)>
    Public NotInheritable Class ArtikelnummerAttribute
        Inherits Attribute
    End Class
End Namespace
