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

        ''' <summary>Die Station, an der die Strecken beginnen (die geteilte Instanz PV, MV1 ... WR; Nothing außerhalb der Kette).</summary>
        Public ReadOnly Property Von As Galnelio.Typ.PerepherieIndex
            Get
                Return getPerepherieIndex(StartIndex)
            End Get
        End Property

        ''' <summary>Die Station, an der die Strecken enden.</summary>
        Public ReadOnly Property Nach As Galnelio.Typ.PerepherieIndex
            Get
                Return getPerepherieIndex(EndIndex)
            End Get
        End Property

        Private Shared Function getPerepherieIndex(ByVal p_Wert As Integer) As Galnelio.Typ.PerepherieIndex
            For Each station As Galnelio.Typ.PerepherieIndex In New Galnelio.Typ.PerepherieIndex() {Galnelio.Typ.PerepherieIndex.PV, Galnelio.Typ.PerepherieIndex.MV1, Galnelio.Typ.PerepherieIndex.YST, Galnelio.Typ.PerepherieIndex.MV2, Galnelio.Typ.PerepherieIndex.DCF, Galnelio.Typ.PerepherieIndex.WR}
                If station.getWert() = p_Wert Then Return station
            Next
            Return Nothing
        End Function

        Public ReadOnly Property InArray As IStrecke()
            Get
                Return Strecken.ToArray()
            End Get
        End Property

        ''' <summary>Die Strecken der Liste.</summary>
        Public Function getStrecken() As List(Of IStrecke)
            Return Strecken
        End Function

        ''' <summary>Hängt die Strecke an; immer True (wie KabelStreckeListe.addStrecke, ModPVscout.81 gibt es weiter).</summary>
        Public Function addStrecke(ByVal p_Strecke As IStrecke) As Boolean
            Strecken.Add(p_Strecke)
            Return True
        End Function

        ' Die Strecken unter den Namen, unter denen die Verkabelungsmaske (FrmVerkabelung) sie liest.
        Public ReadOnly Property Count As Integer
            Get
                Return Strecken.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal p_Index As Integer) As IStrecke
            Get
                Return Strecken(p_Index)
            End Get
        End Property

        Public Function ToArray() As IStrecke()
            Return Strecken.ToArray()
        End Function

        Public Function getKabelstrecke(ByVal p_Index As Integer) As IStrecke
            Return Strecken(p_Index)
        End Function

        Public Function getStrecke(ByVal p_Index As Integer) As IStrecke
            Return Strecken(p_Index)
        End Function
    End Class

End Namespace
