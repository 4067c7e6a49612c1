Imports System.Runtime.CompilerServices

Namespace Galnelio.Benutzer

    ''' <summary>
    ''' Eine Meldung an den Benutzer als Erweiterung von String ("Text".U8.MsgBox(), ModPVscout.11):
    ''' zeigt den Text in der MsgBox des Programms (ModMsgBox). In einem eigenen Namensraum, damit
    ''' die übrigen MsgBox-Aufrufe des Programms nicht mehrdeutig werden.
    ''' </summary>
    Public Module BenutzerMeldung

        <Extension()>
        Public Function MsgBox(ByVal p_Text As String) As MsgBoxResult
            Return ModMsgBox.MsgBox(p_Text)
        End Function

    End Module

End Namespace
