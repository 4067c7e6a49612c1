Namespace Galnelio.Controls

    Partial Class LabelLanguage

        ''' <summary>
        ''' Der Text nach zwei verborgenen Textnummern (UserStoerobjekt.4): nichts entschlüsselt sie, das
        ''' Schild zeigt die Textnummer als Text.
        ''' </summary>
        Public Sub setLabelText(ByVal p_Schluessel As ULong, ByVal p_Text As ULong)
            Me.Text = p_Text.ToString()
        End Sub


        ''' <summary>Setzt den Text des Schildes (UserGestellsystemVelterex.3).</summary>
        Public Sub setStrLabeltext(ByVal p_Text As String)
            Me.Text = p_Text
        End Sub

    End Class

End Namespace
