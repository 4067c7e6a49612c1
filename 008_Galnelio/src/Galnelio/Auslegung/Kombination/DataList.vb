Namespace Galnelio.Auslegung.Kombination

    ''' <summary>
    ''' Die Kombinationen, die die Auslegung gefunden hat, in ihrer Reihenfolge.
    ''' </summary>
    Public Class DataList
        Implements ICloneable

        Private m_listKombinationen As List(Of Data)

        Public Sub New()
            m_listKombinationen = New List(Of Data)
        End Sub

        ''' <summary>Neue Liste mit denselben Kombinationen (die Kombinationen selbst werden nicht kopiert).</summary>
        Public Sub New(ByVal p_Liste As DataList)
            m_listKombinationen = New List(Of Data)
            If p_Liste IsNot Nothing Then m_listKombinationen.AddRange(p_Liste.m_listKombinationen)
        End Sub

        Public Function getKombinationen() As List(Of Data)
            Return m_listKombinationen
        End Function

        Public Function getKombination(ByVal p_Index As Integer) As Data
            Return getItem(p_Index)
        End Function

        ''' <summary>Die Kombination an der Stelle, Nothing außerhalb der Liste.</summary>
        Public Function getItem(ByVal p_Index As Integer) As Data
            If p_Index < 0 OrElse p_Index >= m_listKombinationen.Count Then Return Nothing
            Return m_listKombinationen(p_Index)
        End Function

        ''' <summary>Wie getItem: Nothing außerhalb der Liste (die Übernahme einer Alternative vergleicht mit der Auswahl (0), die anfangs leer ist).</summary>
        Default Public ReadOnly Property Item(ByVal p_Index As Integer) As Data
            Get
                Return getItem(p_Index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_listKombinationen.Count
            End Get
        End Property

        ''' <summary>Hängt die Kombination an und gibt ihre Stelle zurück.</summary>
        Public Function addKombination(ByVal p_Kombination As Data) As Integer
            m_listKombinationen.Add(p_Kombination)
            Return m_listKombinationen.Count - 1
        End Function

        ''' <summary>Hängt die Kombination an; p_Manuell: eine fixierte manuelle Kombination (als manuell bearbeitet markiert).</summary>
        Public Function AddKombination(ByVal p_Kombination As Data, ByVal p_Manuell As Boolean) As Integer
            If p_Manuell AndAlso p_Kombination IsNot Nothing Then p_Kombination.ManuellBearbeitet = True
            Return addKombination(p_Kombination)
        End Function

        ''' <summary>Hängt die Kombination an, wenn die Liste keine gleiche hält (wie add_check_Kombination; p_Manuell markiert sie als manuell bearbeitet).</summary>
        Public Function addItem(ByVal p_Kombination As Data, ByVal p_Manuell As Boolean) As Integer
            Return add_check_Kombination(p_Kombination, p_Manuell)
        End Function

        ''' <summary>
        ''' Hängt die Kombination nur an, wenn die Liste noch keine gleiche hält (Data.Equals: dieselben
        ''' Verschaltungen in derselben Anzahl); gibt ihre Stelle zurück, bei einer gleichen deren Stelle.
        ''' </summary>
        Public Function add_check_Kombination(ByVal p_Kombination As Data, ByVal p_Manuell As Boolean) As Integer
            Dim index As Integer = m_listKombinationen.FindIndex(Function(k) k IsNot Nothing AndAlso k.Equals(p_Kombination))
            If index >= 0 Then Return index
            Return AddKombination(p_Kombination, p_Manuell)
        End Function

        ''' <summary>Die Liste hält danach nur noch diese Kombination.</summary>
        Public Sub Replace(ByVal p_Kombination As Data)
            m_listKombinationen.Clear()
            m_listKombinationen.Add(p_Kombination)
        End Sub

        Public Sub Add(ByVal p_Kombination As Data)
            m_listKombinationen.Add(p_Kombination)
        End Sub

        ''' <summary>Kopie der Liste, jede Kombination kopiert.</summary>
        Public Function Copy() As DataList
            Dim kopie As New DataList
            For Each kombi As Data In m_listKombinationen
                kopie.m_listKombinationen.Add(If(kombi Is Nothing, Nothing, kombi.Copy()))
            Next
            Return kopie
        End Function

        ''' <summary>Eine neue Liste mit denselben Kombinationen: die Seite der Alternativen findet die übernommene so in der
        ''' Liste des Projekts wieder.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim kopie As New DataList
            kopie.m_listKombinationen.AddRange(m_listKombinationen)
            Return kopie
        End Function
    End Class

End Namespace
