''' <summary>
''' Die Übersetzung einer Seite (aus dem Aufrufer in UserPVSpeicherErgebnis.setLanguage geschrieben): SprachDatei.Translate
''' lässt die eingebetteten Seitenteile die Sprache wechseln.
''' </summary>
Friend Module CtlSprache

    Public ReadOnly SprachDatei As New Uebersetzer

    Public Class Uebersetzer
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
