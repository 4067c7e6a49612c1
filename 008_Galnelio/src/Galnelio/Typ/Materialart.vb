Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Materialart mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Materialart
        Inherits Base

        Public Shared ALUMINIUM As New Materialart("Materialart_ALUMINIUM")
        Public Shared STAHL As New Materialart("Materialart_STAHL")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub


        Public Function Copy() As Materialart
            Return New Materialart(Me.TextKey)
        End Function

    End Class

End Namespace
