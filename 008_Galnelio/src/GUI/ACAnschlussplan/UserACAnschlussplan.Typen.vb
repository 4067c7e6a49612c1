Namespace Galnelio.ACAnschlussPlan
    Partial Public Class ACAnschlussPlan
        ' Geschrieben nach den Aufrufern (GUI/ACAnschlussplan/UserACAnschlussplan.6.vb): der
        ' Netzstand des Plans; 0, bis die Planung ihn setzt.
        Public Property Netzstand As Integer
    End Class
End Namespace
