Namespace Galnelio.ACAnschlussPlan
    Partial Public Class ACAnschlussPlan
        ' Geschrieben nach den Aufrufern (GUI/ACAnschlussplan/UserACAnschlussplan.6.vb): der
        ' Netzstand des Plans; 0, bis die Planung ihn setzt.
        Public Property Netzstand As Integer
    End Class
End Namespace

Namespace Galnelio.ACAnschlussPlan
    Partial Public Class ACAnschlussPlan
        ' Geschrieben nach den Aufrufern (Projekt.7.vb, Stückliste des AC-Plans): die Artikel-IDs des
        ' Monitorings und des Zählers im Plan; 0, bis die Planung sie setzt.
        Public Property MonitoringID As Integer
        Public Property ZählerArtikelId As Integer
    End Class
End Namespace
