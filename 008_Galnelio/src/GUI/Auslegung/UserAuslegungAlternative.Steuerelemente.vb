Namespace GUI.Auslegung
Partial Class UserAuslegungAlternative

    ' UserAuslegungAlternative.2 nennt die Liste der Alternativen lvAlternativen; der Designer hält sie als lvListe.
    Private ReadOnly Property lvAlternativen As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

End Class
End Namespace
