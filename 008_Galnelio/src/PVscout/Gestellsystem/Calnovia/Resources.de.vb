Namespace My.Resources.de
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (GeneratorEinheitAluGrid100Control): Meldungstexte; der Schlüssel trägt
    ''' seinen eigenen Namen und wird über die Sprache des Programms übersetzt.
    ''' </summary>
    Friend Module Meldungen
        Friend ReadOnly Property ERR_PVMODULE_NIC_GEFUNDEN As String
            Get
                Return Galnelio.Sprache.Sprache.getText("ERR_PVMODULE_NIC_GEFUNDEN")
            End Get
        End Property
    End Module
End Namespace
