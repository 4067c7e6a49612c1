Partial Class FrmVerkabelung

    ' Die Liste der Kabelstrecken heißt in den Teilen der Maske lvVerkabelung bzw.
    ' p_emCtrlKabelstreckenListe; der Designer legt sie als lvStrings an.
    Private ReadOnly Property lvVerkabelung As Galnelio.Controls.ListView
        Get
            Return lvStrings
        End Get
    End Property

    Private ReadOnly Property p_emCtrlKabelstreckenListe As Galnelio.Controls.ListView
        Get
            Return lvStrings
        End Get
    End Property

End Class
