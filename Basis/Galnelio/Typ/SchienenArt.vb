Namespace Galnelio.Typ

    ''' <summary>
    ''' Art einer Schiene im Gestell. Zwei Werte sind gleich, wenn ihre Textschlüssel gleich sind.
    ''' </summary>
    Public Class SchienenArt
        Inherits Base

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

End Namespace
