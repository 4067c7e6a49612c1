Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz der Kabelstrecken zwischen zwei Stationen der Verkabelung.
    ''' </summary>
    Public Class StreckeList
        Public Property StartIndex As Integer
        Public Property EndIndex As Integer
        Public ReadOnly Property Strecken As New List(Of IStrecke)

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_StartIndex As Integer, ByVal p_EndIndex As Integer)
            StartIndex = p_StartIndex
            EndIndex = p_EndIndex
        End Sub

        Public Sub addStrecke(ByVal p_Strecke As IStrecke)
            Strecken.Add(p_Strecke)
        End Sub
    End Class

End Namespace
