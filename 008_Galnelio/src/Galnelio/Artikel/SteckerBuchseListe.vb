Namespace Galnelio.Artikel

    ''' <summary>
    ''' Liste der Stecker-und-Buchse-Paare einer Verkabelung (Datensatz der Auslegung).
    ''' </summary>
    Public Class SteckerBuchseListe
        Public ReadOnly Property SteckerBuchsen As New List(Of Galnelio.Auslegung.Stufe.SteckerBuchse)

        Public Sub addSteckerBuchsen(ByVal p_SteckerBuchse As Galnelio.Auslegung.Stufe.SteckerBuchse)
            SteckerBuchsen.Add(p_SteckerBuchse)
        End Sub
    End Class

End Namespace
