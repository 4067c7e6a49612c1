Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class ModulField

    Public Property ModulGroesse As System.Drawing.Size

    Public Property IstModulFeld As Boolean

    Public Property Zeilenanzahl As Integer

    Public Property Spaltenanzahl As Integer

    Public Property Getmiddlepoint_mm As Object

    Public Property IstAlt As Boolean

    Public Property Hakenposition As Object

    Public Property Counter As Integer

    Public Property Reihenanzahl As Integer

    Public Property Orientierung As Object

    Public Property Markiert As Boolean

    Public Property Bezeichnung As Object

    Public Property Spalten As Integer

    Public Property Reihen As Integer

    Public Property Abstand_mm As Object

    Public Property Ausrichtung As Object

    Public Function IstGleich(ByVal p1 As Global.Galnelio.Dachzeichnung.Controls.ModulField) As Boolean
        Return Nothing
    End Function

    Public Property Wechselrichter As Object

    Public Property StringNummer As Object

    Public Property Farbe As Object

    Public Property Beschriftung As Object

    Public Property Size As Object

    Public Property Hakentyp As Object

    Public Property AnzahlModulX_Horizontal As Integer

    Public Property AnzahlModulY_Vertikal As Integer

    Public Property ModulDistanz_mm As Object

    Public Property ModulTyp As Object

    Public Property IstHochkant As Object

    Public Property AnzahlZeilen As Object

    Public Property AnzahlSpalten As Object

    Public Sub Verschieben(ByVal p1 As Double)
    End Sub

End Class

End Namespace
