Namespace GUI.Auslegung
Partial Public Class UserStrangverschaltung

    ' UserStrangverschaltung.2 nennt die Dachzeichnung der Strangverschaltung roof_Strangverschaltung;
    ' UserStrangverschaltung.vb hält sie als Roof1.
    Private ReadOnly Property roof_Strangverschaltung As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Roof1
        End Get
    End Property

    ' Das Hauptfenster (FrmMain_Methods_GUI) nennt dieselbe Dachzeichnung, die Stringansicht der Seite,
    ' pvMidiStringansicht.
    Friend ReadOnly Property pvMidiStringansicht As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Roof1
        End Get
    End Property

End Class
End Namespace
