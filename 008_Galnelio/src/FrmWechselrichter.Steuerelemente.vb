Partial Public Class FrmWechselrichter

    ' Die Übersichtsliste der Wechselrichter heißt in FrmWechselrichter.2 lvUebersicht; der
    ' Designer-Teil (FrmWechselrichter.designer.vb) hält sie als lvListeOverview.
    Private ReadOnly Property lvUebersicht As Galnelio.Controls.ListView
        Get
            Return lvListeOverview
        End Get
    End Property

End Class
