' Gives the way a cable is laid as a text-key value: on the surface in conduit or duct, or buried
' in the ground. ModTyp offers exactly these two for selection.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-KabelVerlegeart mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class KabelVerlegeart
        Inherits Base

        Public Shared AUFPUTZIMROHRODERKANAL As New KabelVerlegeart("KabelVerlegeart_AUFPUTZIMROHRODERKANAL")
        Public Shared ERDVERLEGUNG As New KabelVerlegeart("KabelVerlegeart_ERDVERLEGUNG")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub


        ''' <summary>
        ''' Only the text key is passed to the new object.
        ''' </summary>
        Public Function Copy() As KabelVerlegeart
            Return New KabelVerlegeart(Me.TextKey)
        End Function

    End Class

End Namespace
