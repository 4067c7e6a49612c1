' Aus dem Aufrufer (PVscout.BaseGestellsystem.Obrotor.ReadXmlSelect): liest eine Zahl, wie sie in
' der Projektdatei steht (XML-Schreibweise, Punkt als Dezimaltrenner).
Public Module Sonne

    Public Function ConvertDoubleFromXML(ByVal p_Wert As String) As Double
        Return System.Xml.XmlConvert.ToDouble(p_Wert)
    End Function

End Module
