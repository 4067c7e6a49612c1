Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-PerepherieIndex mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class PerepherieIndex
        Inherits Base

        Public Shared PV As New PerepherieIndex("PV")
        Public Shared MV1 As New PerepherieIndex("MV1")
        Public Shared YST As New PerepherieIndex("YST")
        Public Shared MV2 As New PerepherieIndex("MV2")
        Public Shared DCF As New PerepherieIndex("DCF")
        Public Shared WR As New PerepherieIndex("WR")

        Private Shared ReadOnly s_Reihenfolge As String() = {"PV", "MV1", "YST", "MV2", "DCF", "WR"}

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Die Nummer der Stelle in der Kette (PV = 0 ... WR = 5), -1 für einen unbekannten Schlüssel.
        ''' </summary>
        Public Function getWert() As Integer
            Return Array.IndexOf(s_Reihenfolge, Me.TextKey)
        End Function

        Public Function Copy() As PerepherieIndex
            Return New PerepherieIndex(Me.TextKey)
        End Function

    End Class

End Namespace
