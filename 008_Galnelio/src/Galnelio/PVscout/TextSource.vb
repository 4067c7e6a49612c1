Namespace Galnelio.PVscout

    ''' <summary>
    ''' Schlüssel, nach denen der AC-Anschlussplan Artikelnummern unterscheidet
    ''' (PrintRangeACPlan.startWithMelvatoUser); jeder Schlüssel trägt seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class TextSource

        Private Sub New()
        End Sub

        Public NotInheritable Class TranslationText

            Private Sub New()
            End Sub

            Public Const MelvatoUser As String = "MelvatoUser"

            Public Const MelvatoUserInRowMode As String = "MelvatoUserInRowMode"

        End Class

    End Class

End Namespace
