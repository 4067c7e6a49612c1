Namespace GUI.Auslegung
Partial Public Class UserStrangverschaltung

    ' UserStrangverschaltung.2 nennt die Dachzeichnung der Strangverschaltung roof_Strangverschaltung;
    ' UserStrangverschaltung.vb hält sie als Roof1.
    Private ReadOnly Property roof_Strangverschaltung As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Roof1
        End Get
    End Property

End Class
End Namespace
