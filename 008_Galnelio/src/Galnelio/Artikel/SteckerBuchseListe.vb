Namespace Galnelio.Artikel

    ''' <summary>
    ''' Liste der Stecker-und-Buchse-Paare einer Verkabelung (Datensatz der Auslegung).
    ''' </summary>
    Public Class SteckerBuchseListe
        Public ReadOnly Property SteckerBuchsen As New List(Of Galnelio.Auslegung.Stufe.SteckerBuchse)

        Public Sub addSteckerBuchsen(ByVal p_SteckerBuchse As Galnelio.Auslegung.Stufe.SteckerBuchse)
            SteckerBuchsen.Add(p_SteckerBuchse)
        End Sub

        ' Die Namen, unter denen die Steckerliste der Verkabelung und die Stückliste (Projekt.11/.9) die Paare führen.
        Public Sub Add(ByVal p_SteckerBuchse As Galnelio.Auslegung.Stufe.SteckerBuchse)
            SteckerBuchsen.Add(p_SteckerBuchse)
        End Sub

        Public Sub Clear()
            SteckerBuchsen.Clear()
        End Sub

        Public ReadOnly Property InArray As Galnelio.Auslegung.Stufe.SteckerBuchse()
            Get
                Return SteckerBuchsen.ToArray()
            End Get
        End Property
    End Class

End Namespace
