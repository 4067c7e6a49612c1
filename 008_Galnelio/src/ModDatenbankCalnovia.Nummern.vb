Partial Module ModDatenbankCalnovia

    ' Used by PVscout/Gestellsystem/Calnovia/AluGrid100 (getArtikelNummer(189, 3)): the
    ' catalogue number of an article from its group and its number in the group, in the catalogue's
    ' "NNN.NNN" form (Calnovia.Artikel.Artikelnummern), e.g. 618 and 40 give "618.040".
    Public Function getArtikelNummer(ByVal p_Gruppe As Integer, ByVal p_Index As Integer) As String
        Return p_Gruppe.ToString("000") & "." & p_Index.ToString("000")
    End Function

End Module
