Namespace RALLATIX
    ''' <summary>
    ''' Schlüssel der XML-Elemente der RALLATIX-Artikel, wie die Artikel sie als R.XML.Element.* lesen und
    ''' schreiben (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public NotInheritable Class R
        Public NotInheritable Class XML
            Public NotInheritable Class Element
                Public Const Schraubentyp As String = "Schraubentyp"
            End Class
        End Class
    End Class
End Namespace
