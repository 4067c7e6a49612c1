Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung

    ' Die Listen der Verschaltungen und der MPP-Tracker heißen in UserManuelleNachverschaltung.2
    ' lvwVerschaltung und lvwMppTracker.
    Private ReadOnly Property lvwVerschaltung As Galnelio.Controls.ListView
        Get
            Return lvVerschaltung
        End Get
    End Property

    Private ReadOnly Property lvwMppTracker As Galnelio.Controls.ListView
        Get
            Return lvMppTracker
        End Get
    End Property

End Class
End Namespace
