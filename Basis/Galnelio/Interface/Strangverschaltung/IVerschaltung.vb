Namespace Galnelio.Interface.Strangverschaltung

    ''' <summary>
    ''' Die Verschaltung der Stränge an einem Wechselrichter.
    ''' </summary>
    Public Interface IVerschaltung
        ReadOnly Property Anschlussklemmen As Anschlussklemme.IDataList
        ReadOnly Property Wechselrichter As IWechselrichter
    End Interface

End Namespace
