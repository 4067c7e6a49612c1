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

    ' Teil 7 nennt die Felder der MPP-Tracker-Werte nach dem, was sie zeigen: MPP-Spannung bei der
    ' höchsten Temperatur, MPP-Spannungsbereich bei der Umpp-Mindesttemperatur, MPP-Strom bei der
    ' höchsten Temperatur.
    Private ReadOnly Property AdressLabelIstSpannungMppTracker As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblMppInfoSpannungMaxTemp
        End Get
    End Property

    Private ReadOnly Property AdressLabelIstSpannungMppTrackerUmpp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblMppInfoSpannungMinTemp
        End Get
    End Property

    Private ReadOnly Property AdressLabelIstStromMppTracker As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblMppInfoStromMaxTemp
        End Get
    End Property

    ''' <summary>
    ''' Die Anschlussklemme des MPP-Trackers p_MPPT: die Nachverschaltung legt je Tracker eine Klemme
    ''' an, deren Position der Tracker-Index ist (Teil 3).
    ''' </summary>
    Private Function getKlemmenIndex(ByVal p_MPPT As Integer) As Integer
        Return p_MPPT
    End Function

    ' Teile 8 und 10 nennen die Liste der MPP-Tracker LVMpp und die der Verschaltungen ListViewVerschaltung.
    Private ReadOnly Property LVMpp As Galnelio.Controls.ListView
        Get
            Return lvMppTracker
        End Get
    End Property

    Private ReadOnly Property ListViewVerschaltung As Galnelio.Controls.ListView
        Get
            Return lvVerschaltung
        End Get
    End Property

End Class
End Namespace
