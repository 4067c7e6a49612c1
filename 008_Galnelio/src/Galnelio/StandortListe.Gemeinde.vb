Namespace Galnelio

    Partial Public Class StandortListe

        ' Used by ModPVscout.13.vb, the location export: the name of the place
        ' whose place number (the municipality key, Standort.GemeindeSchluessel = IDOrt) the key
        ' gives, in the column of the current language; the first row with that number counts,
        ' Nothing when there is none.
        Public Function getString(ByVal p_GemeindeSchluessel As String) As String
            If m_Liste Is Nothing OrElse Not IsNumeric(p_GemeindeSchluessel) Then Return Nothing
            Dim ortNummer As Integer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Ort)
            For i As Integer = 0 To m_Liste.Count - 1
                Dim felder As String() = CStr(m_Liste.Item(i)).Split(";"c)
                If felder.Length > ortNummer AndAlso IsNumeric(felder(4)) AndAlso CInt(felder(4)) = CInt(p_GemeindeSchluessel) Then
                    Return felder(ortNummer)
                End If
            Next
            Return Nothing
        End Function

    End Class

End Namespace
