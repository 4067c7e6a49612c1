''' <summary>
''' Öffnet ein PDF-Dokument (das Datenblatt eines Moduls) im Programm, das das System dafür vorsieht.
''' </summary>
Public NotInheritable Class ModPdfFenster

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Öffnet die lokale Datei p_Pfad; ein leerer Pfad oder eine fehlende Datei öffnet nichts.
    ''' </summary>
    Public Shared Sub localoeffnen(ByVal p_Pfad As String)
        If String.IsNullOrEmpty(p_Pfad) OrElse Not System.IO.File.Exists(p_Pfad) Then Exit Sub
        System.Diagnostics.Process.Start(p_Pfad)
    End Sub

End Class
