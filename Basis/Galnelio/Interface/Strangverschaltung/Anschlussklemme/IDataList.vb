Namespace Galnelio.Interface.Strangverschaltung.Anschlussklemme

    ''' <summary>
    ''' Die Anschlussklemmen eines Wechselrichters.
    ''' </summary>
    Public Interface IDataList
        ReadOnly Property Anschlussklemmen As IData()
    End Interface

End Namespace
