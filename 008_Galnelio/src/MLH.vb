''' <summary>
''' Texte der MultiLanguageString-Nummern in der eingestellten Sprache.
''' </summary>
Public Module MLH

    ''' <summary>
    ''' Der Text zu p_id: der Name der Nummer ist sein Schlüssel in der Sprachdatei.
    ''' </summary>
    Public Function getHValue(ByVal p_id As MultiLanguageString.id) As String
        Return Global.PVscout.Sprache.Sprache.getText(p_id.ToString())
    End Function

End Module
