Namespace Lanvotra.Artikel

    ''' <summary>
    ''' Verborgene XML-Namen der Lanvotra-Schiene (r.Schiene.getName(n), r.Schienentyp.getName(n)).
    ''' Entschlüsselt nichts: der Name ist die Nummer als Text, mit "_" davor, weil ein XML-Name nicht
    ''' mit einer Ziffer beginnen darf (WriteXml schreibt und ReadXmlSelect liest denselben Namen).
    ''' </summary>
    Friend NotInheritable Class r

        Friend NotInheritable Class Schiene
            Friend Shared Function getName(ByVal p_Nummer As Integer) As String
                Return "_" & CStr(p_Nummer)
            End Function
        End Class

        Friend NotInheritable Class Schienentyp
            Friend Shared Function getName(ByVal p_Nummer As Integer) As String
                Return "_" & CStr(p_Nummer)
            End Function
        End Class

    End Class

End Namespace
