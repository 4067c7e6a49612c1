' Aus dem Aufrufer (importGarlerenArtikel): woher der Artikelimport liest, wenn ihm kein Dateiname
' gegeben wird, und wohin er die Artikelzuordnung eines Fremdkunden schreibt.
Partial Friend Module ModDatenbankGarleRen

    ''' <summary>
    ''' Die Importdatei (Semikolon-CSV), vom Anwender gewählt; Nothing, wenn er abbricht.
    ''' </summary>
    Private Function getImportDateiname() As String
        Using ofd As New OpenFileDialog
            ofd.Filter = "CSV|*.csv"
            If ofd.ShowDialog() = DialogResult.OK Then Return ofd.FileName
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Die Datei eines Fremdkunden (sein DateiNameArtikelkonvert) im Datenbankordner, neben den
    ''' Artikeltabellen, die der Import dort speichert.
    ''' </summary>
    Private Function getExportDateiname(ByVal p_Dateiname As String) As String
        Return System.IO.Path.Combine(getDatenbankPfad(), p_Dateiname)
    End Function

End Module
