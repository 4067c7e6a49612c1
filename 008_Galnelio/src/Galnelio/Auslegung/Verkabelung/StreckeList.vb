Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz der Kabelstrecken zwischen zwei Stationen der Verkabelung.
    ''' </summary>
    Public Class StreckeList
        Public Property StartIndex As Galnelio.Typ.PerepherieIndex
        Public Property EndIndex As Galnelio.Typ.PerepherieIndex
        Public ReadOnly Property Strecken As New List(Of IStrecke)

        Public Sub addStrecke(ByVal p_Strecke As IStrecke)
            Strecken.Add(p_Strecke)
        End Sub
    End Class

End Namespace
