Namespace Galnelio
Partial Public Class Verschaltung

    ' Geschrieben nach dem Aufrufer (Kombination.4, calcbuchsenundSteckerRalberel): die Kabelstrecken
    ' und die Stecker/Buchsen der Verschaltung unter den kurzen Namen, die dort stehen; sie sind die
    ' der Verkabelung (KabelStreckeListeArr, SteckerBuchseListe).

    ''' <summary>Die Kabelstrecken der Verkabelung (Nothing ohne Verkabelung).</summary>
    Public ReadOnly Property Kabel As Global.Datentypen.KabelStreckeListenArr
        Get
            If Verkabelung Is Nothing Then Return Nothing
            Return Verkabelung.KabelStreckeListeArr
        End Get
    End Property

    ''' <summary>Die Stecker/Buchsen-Liste der Verkabelung.</summary>
    Public Property SteckerBuchse As Global.Datentypen.SteckerBuchseListe
        Get
            If Verkabelung Is Nothing Then Return Nothing
            Return Verkabelung.SteckerBuchseListe
        End Get
        Set(value As Global.Datentypen.SteckerBuchseListe)
            If Verkabelung Is Nothing Then Verkabelung = New Verkabelung
            Verkabelung.SteckerBuchseListe = value
        End Set
    End Property

End Class
End Namespace
