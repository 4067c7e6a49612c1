''' <summary>
''' Pfade der Standortdaten.
''' </summary>
Public Module SFPfadangaben

    ''' <summary>
    ''' Der Ordner der Standortdaten der Projekte (der Standorteordner der Anwenderdaten) mit
    ''' Trennzeichen am Ende.
    ''' </summary>
    Public Function getPfadStandortDatenProjektInklDirectorySeparatorChar() As String
        Dim strPfad As String = ModPfadangaben.getPfadStandorte()

        If Not strPfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            strPfad = strPfad & System.IO.Path.DirectorySeparatorChar
        End If

        Return strPfad
    End Function

End Module
