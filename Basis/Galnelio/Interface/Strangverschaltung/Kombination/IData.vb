Namespace Galnelio.Interface.Strangverschaltung.Kombination

    ''' <summary>
    ''' Eine Kombination von Wechselrichtern mit ihrer Verschaltung der Stränge.
    ''' </summary>
    Public Interface IData
        ReadOnly Property AnzahlStraenge As Integer
        ReadOnly Property Verschaltungen As List(Of IVerschaltung)
    End Interface

End Namespace
