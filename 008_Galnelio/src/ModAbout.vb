''' <summary>
''' Aus dem Aufrufer (FrmInternetUpdate.7, Verweis auf die Lizenzbedingungen) geschrieben: die
''' Lizenzbedingungen in der Sprache der Oberfläche, wie Hilfe > EULA sie öffnet (ModPVscout.60).
''' </summary>
Public Module ModAbout

    ''' <summary>Die Sprache der Oberfläche (zwei Buchstaben).</summary>
    Public Function GetEulaLanguage() As String
        Return Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
    End Function

    ''' <summary>Die Lizenzbedingungen in p_Sprache (ModPfadangaben.getPfadEulaMitDateiName).</summary>
    Public Function GetEulaDirectory(ByVal p_Sprache As String) As String
        Return getPfadEulaMitDateiName(p_Sprache)
    End Function

    ''' <summary>Die Datei, die geöffnet wird: p_Pfad, fehlt sie, die deutschen Lizenzbedingungen.</summary>
    Public Function GetEulaFile(ByVal p_Pfad As String) As String
        If System.IO.File.Exists(p_Pfad) Then Return p_Pfad
        Return getPfadEulaMitDateiName("de")
    End Function

End Module
