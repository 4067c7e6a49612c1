Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter

    ' Die Teile des Filters nennen einige Steuerelemente des Designers anders: das Kästchen
    ' "vorhandenen (gespeicherten) Filter verwenden", die Auswahl der gespeicherten Filter, die
    ' Liste der Wechselrichter, die Liste der Hersteller und das Feld der manuellen Einschränkungen.

    Private ReadOnly Property cbArtdesFiltersverwenden As System.Windows.Forms.CheckBox
        Get
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property chkBox_Filter As System.Windows.Forms.CheckBox
        Get
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property cbGespeicherterFilter As System.Windows.Forms.CheckBox
        Get
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property cmb_Filter As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboFilterWaehlen
        End Get
    End Property

    Private ReadOnly Property cboGespeicherteFilter As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboFilterWaehlen
        End Get
    End Property

    Private ReadOnly Property ListView1 As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property lvwListe As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property lvwListeHersteller As Galnelio.Controls.ListView
        Get
            Return lvHersteller
        End Get
    End Property

    Private ReadOnly Property pnEinschränken As System.Windows.Forms.Panel
        Get
            Return panFilterManuell
        End Get
    End Property

End Class
End Namespace
