Namespace Galnelio.Typ.Statik

    ''' <summary>
    ''' Schienentyp eines Profils für die Statik (IProfil.SchienenTyp).
    ''' </summary>
    Public Class SchienenTyp
    End Class

End Namespace
