''' <summary>
''' Die Übersetzung einer Seite (aus dem Aufrufer in UserPVSpeicherErgebnis.setLanguage geschrieben): SprachDatei.Translate
''' lässt die eingebetteten Seitenteile die Sprache wechseln.
''' </summary>
Friend Module CtlSprache

    Public ReadOnly SprachDatei As New Uebersetzer

    Public Class Uebersetzer
        ' A text of the text list by its key (TRICF box east-west ballast, Zenlalio/Modulfeld/TRICFboxOstWestAufstaenderung.4.vb).
        Public Shared Function getText(ByVal p_TextKey As String) As String
            Return Global.PVscout.Sprache.Sprache.getText(p_TextKey)
        End Function
        Public Sub Translate(ByVal p_Control As System.Windows.Forms.Control)
            For Each teil As System.Windows.Forms.Control In p_Control.Controls
                If TypeOf teil Is Galnelio.UserControl Then DirectCast(teil, Galnelio.UserControl).setLanguage()
            Next
        End Sub
    End Class

End Module

''' <summary>Der Ordner der Häufigkeitsdaten, den die Ergebnisseite des Speichers liest (aus dem Aufrufer geschrieben): der Schlüssel hält seinen eigenen Namen.</summary>
Friend NotInheritable Class ServerHaeufigkeit
    Public Const FOLDER As String = "FOLDER"
End Class
