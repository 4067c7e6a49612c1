' Partial user control declaring one group box field whose events can be handled.
Namespace GUI.ACAnschlussplan
Partial Class UserACAnschlussplan
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' WithEvents lets methods bind to this box's events with Handles clauses.
    ''' </summary>
    Protected WithEvents grpAuslegungErgebnis As Galnelio.Controls.GroupBoxLanguage
End Class
End Namespace
