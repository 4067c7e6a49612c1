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

    ' Teile 5, 6, 7 und 9 nennen die MPP-Tracker-Liste rtlvMppTracker, die Verschaltungsliste ListView_Verschaltung
    ' und lvNachverschaltung und das Feld der Leerlaufspannung AdressLabelLeerlaufspannung.

    Private ReadOnly Property rtlvMppTracker As Galnelio.Controls.ListView
        Get
            Return lvMppTracker
        End Get
    End Property

    Private ReadOnly Property ListView_Verschaltung As Galnelio.Controls.ListView
        Get
            Return lvVerschaltung
        End Get
    End Property

    Private ReadOnly Property lvNachverschaltung As Galnelio.Controls.ListView
        Get
            Return lvVerschaltung
        End Get
    End Property

    Private ReadOnly Property AdressLabelLeerlaufspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblMppInfoLeerlaufspannung
        End Get
    End Property

    ' Teil 7 füllt die Zeilen je MPP-Tracker in ListViewErgebnis; Teil 8 setzt die Wechselrichter-Auswahl je Verschaltung in LV.

    Private ReadOnly Property ListViewErgebnis As Galnelio.Controls.ListView
        Get
            Return lvMppTracker
        End Get
    End Property

    Private ReadOnly Property LV As Galnelio.Controls.ListView
        Get
            Return lvVerschaltung
        End Get
    End Property

End Class
End Namespace
