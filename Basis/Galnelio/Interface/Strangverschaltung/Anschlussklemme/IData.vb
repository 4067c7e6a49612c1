Namespace Galnelio.Interface.Strangverschaltung.Anschlussklemme

    ''' <summary>
    ''' Eine Anschlussklemme: wie viele Stränge mit wie vielen Modulen an ihr hängen.
    ''' </summary>
    Public Interface IData
        ReadOnly Property AnzahlStrings As Integer
        ReadOnly Property AnzahlModuleProString As Integer
        Property InterneVerschaltungsIndex As Integer
        Function KonvertToData() As Galnelio.Auslegung.Anschlussklemme.Data
    End Interface

End Namespace
