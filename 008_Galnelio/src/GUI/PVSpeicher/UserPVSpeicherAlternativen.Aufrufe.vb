''' <summary>Die Texte der Diagrammdialoge der Speicheralternativen (aus den Aufrufern geschrieben): jeder Textschlüssel ist sein eigener Name.</summary>
Public Enum InteractionID
    ENERGIEANTEIL_DACH_PROZENT
End Enum

''' <summary>Liefert den Text zu einem Textschlüssel der Diagrammdialoge (den Namen des Schlüssels).</summary>
Friend Module ltc

    Public Function gtls(ByVal p_ID As InteractionID) As String
        Return p_ID.ToString()
    End Function

End Module

''' <summary>Welche Ansichten des Hauptrahmens freigeschaltet sind (aus dem Aufrufer geschrieben): das Ertragsdiagramm gehört zur Vollversion, ohne Lizenz nicht.</summary>
Friend Module MainFrameGUIFreigabe

    Public ReadOnly Property isDiagrammErtragFreigegeben As Boolean
        Get
            Return Galnelio.Lizenz.LizenzInfo.istVollversion()
        End Get
    End Property

End Module
