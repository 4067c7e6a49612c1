Namespace GUI.Auslegung

    ''' <summary>
    ''' Die Texte der Seiten der Auslegung (UserManuelleNachverschaltung): ein Text nach seiner
    ''' Nummer durch Galnelio.Sprache.Language, und die Texte aller Controls einer Seite in der
    ''' eingestellten Sprache.
    ''' </summary>
    Friend NotInheritable Class Language

        Private Sub New()
        End Sub

        Friend Shared Function getText(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Language.getText(p_TextNr)
        End Function

        ''' <summary>Setzt die Texte jedes mehrsprachigen Controls unter dem übergebenen.</summary>
        Friend Shared Sub setControlTexts(ByVal p_Control As System.Windows.Forms.Control)
            For Each ctrl As System.Windows.Forms.Control In p_Control.Controls
                If TypeOf ctrl Is Galnelio.Sprache.IControlMultiLanguage Then
                    DirectCast(ctrl, Galnelio.Sprache.IControlMultiLanguage).setLanguage()
                End If
                setControlTexts(ctrl)
            Next
        End Sub

    End Class

End Namespace
