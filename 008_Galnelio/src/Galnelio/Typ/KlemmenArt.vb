' Gives the kind of module clamp as a text-key value: end clamp or middle clamp, with UNBEKANNT
' for a kind that is not known. No list of its values is offered here.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-KlemmenArt mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class KlemmenArt
        Inherits Base

        Public Shared UNBEKANNT As New KlemmenArt("KlemmenArt_UNBEKANNT")
        Public Shared ENDKLEMME As New KlemmenArt("KlemmenArt_ENDKLEMME")
        Public Shared MITTELKLEMME As New KlemmenArt("KlemmenArt_MITTELKLEMME")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub


        ''' <summary>
        ''' The copy is a new object built from the key alone.
        ''' </summary>
        Public Function Copy() As KlemmenArt
            Return New KlemmenArt(Me.TextKey)
        End Function

    End Class

End Namespace
