''' <summary>
''' Sprache der Oberfläche: setzt die Texte der Schaltflächen und übrigen mehrsprachigen Controls
''' eines Fensters in der eingestellten Sprache.
''' </summary>
Public Module modSprache

    ''' <summary>
    ''' Lässt jedes mehrsprachige Control der Sammlung, auch die in Containern, seine Texte neu setzen.
    ''' </summary>
    Public Sub SchaltflaechenAktualisieren(ByVal p_Controls As Control.ControlCollection)
        If p_Controls Is Nothing Then Return
        For Each l_Control As Control In p_Controls
            If TypeOf l_Control Is Galnelio.Language.IControlMultiLanguage Then
                DirectCast(l_Control, Galnelio.Language.IControlMultiLanguage).setLanguage()
            ElseIf TypeOf l_Control Is Galnelio.Sprache.IControlMultiLanguage Then
                DirectCast(l_Control, Galnelio.Sprache.IControlMultiLanguage).setLanguage()
            End If
            SchaltflaechenAktualisieren(l_Control.Controls)
        Next
    End Sub

End Module
