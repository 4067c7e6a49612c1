Partial Public Class UserGestellsystemObrotor

    ' Used by initRegisterkarte (.3.vb(132/140)): the licence switches of the extra tabs. They read
    ' the licence state the licence code holds (full version only with a valid licence); nothing unlocks without one.
    Private NotInheritable Class LizenzManager
        Public Shared Function AufstaenderungFreigeschaltet() As Boolean
            Return Galnelio.Lizenz.LizenzInfo.istVollversion()
        End Function

        Public Shared Function ErweiterungFreigeschaltet() As Boolean
            Return Galnelio.Lizenz.LizenzInfo.istVollversion()
        End Function
    End Class

    ' Used by initRegisterkarte (.3.vb(133)): the heading made of the numbered texts, each through the
    ' project's text lookup by number, joined by a blank.
    Private NotInheritable Class Uebersetzung
        Public Shared Function getText(ByVal ParamArray p_TextNr() As Integer) As String
            Return String.Join(" ", p_TextNr.Select(Function(n) Global.PVscout.Sprache.Sprache.getText(n)))
        End Function
    End Class

End Class
