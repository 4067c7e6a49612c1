Namespace My.Resources

    Partial Friend Module Resources

        ''' <summary>
        ''' Steht für die Suche der verborgenen Texte nach Nummer; es wird nichts entschlüsselt, die
        ''' Nummer wird als Text zurückgegeben, als gültiger XML-Name (XmlConvert.EncodeLocalName), denn die Artikel schreiben
        ''' und lesen ihre Elemente unter diesem Namen (Galnelio.Artikel.Haken.WriteXml/ReadXml).
        ''' </summary>
        Friend Function getValue(ByVal p_Nummer As Integer) As String
            Return Global.System.Xml.XmlConvert.EncodeLocalName(CStr(p_Nummer))
        End Function

    End Module

End Namespace
