Namespace Galnelio.Typ

    ''' <summary>
    ''' Stationen einer DC-Verkabelung, zwischen denen Kabelstrecken liegen: Wechselrichter,
    ''' DC-Freischalter, Modulverteiler der ersten und zweiten Stufe, Y-Stecker, PV-Generator. Der
    ''' Wert ist die Nummer, unter der Kabelstrecken und Stecker ihre Station speichern.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class PerepherieIndex
        Inherits Base

        Public Shared WR As New PerepherieIndex("PEREPHERIE_WR", 0)
        Public Shared DCF As New PerepherieIndex("PEREPHERIE_DCF", 1)
        Public Shared MV1 As New PerepherieIndex("PEREPHERIE_MV1", 2)
        Public Shared MV2 As New PerepherieIndex("PEREPHERIE_MV2", 3)
        Public Shared YST As New PerepherieIndex("PEREPHERIE_YST", 4)
        Public Shared PV As New PerepherieIndex("PEREPHERIE_PV", 5)

        Private m_Wert As Integer

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String, ByVal p_Wert As Integer)
            MyBase.New(p_TextKey)
            m_Wert = p_Wert
        End Sub

        Public Function getWert() As Integer
            Return m_Wert
        End Function

        Public Shared Function getItems() As PerepherieIndex()
            Return New PerepherieIndex() {WR, DCF, MV1, MV2, YST, PV}
        End Function

    End Class

End Namespace
