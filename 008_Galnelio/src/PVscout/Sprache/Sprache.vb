Namespace PVscout.Sprache

    ''' <summary>
    ''' Texte des Hauptprogramms: liefert zu einem Textschlüssel den Text der eingestellten Sprache
    ''' über Galnelio.Sprache.Sprache und hält die Textschlüssel, die die Typen des Programms nennen.
    ''' </summary>
    Public Class Sprache
        Inherits Galnelio.Sprache.Sprache

        Public Const Klemmsysteme_ALUMINIUM As String = "Klemmsysteme_ALUMINIUM"
        Public Const Klemmsysteme_ALUMINIUM_ELOXIERT As String = "Klemmsysteme_ALUMINIUM_ELOXIERT"
        Public Const Klemmsysteme_ALU_SET As String = "Klemmsysteme_ALU_SET"
        Public Const Klemmsysteme_ALU_ELOXIERT_SET As String = "Klemmsysteme_ALU_ELOXIERT_SET"
        Public Const Klemmsysteme_LAMINAT_ALUMINIUM As String = "Klemmsysteme_LAMINAT_ALUMINIUM"
        Public Const Klemmsysteme_LAMINAT_ALUMINIUM_ELOXIERT As String = "Klemmsysteme_LAMINAT_ALUMINIUM_ELOXIERT"
        Public Const TextStonesNone As String = "TextStonesNone"
        Public Const TextStoneOneSize As String = "TextStoneOneSize"
        Public Const TextStoneTwoSizes As String = "TextStoneTwoSizes"

        Private Shared ReadOnly s_Sprachen As String() = {"de", "en", "es", "fr", "it", "pl"}

        ''' <summary>
        ''' Stellt die Oberflächensprache ein: eine Sprache, für die das Programm Texte hat, bleibt,
        ''' jede andere wird Deutsch (de-DE).
        ''' </summary>
        Public Shared Sub initialize()
            Dim kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
            If Array.IndexOf(s_Sprachen, kultur.TwoLetterISOLanguageName) < 0 Then
                Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
            End If
        End Sub

        Public Shared Function getText(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Shared Function getText(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        ''' <summary>
        ''' Steht für die Suche der verborgenen Texte; es wird nichts entschlüsselt, die Nummer wird
        ''' als Text zurückgegeben.
        ''' </summary>
        Public Shared Function U8IPZoo1I(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Class

End Namespace
