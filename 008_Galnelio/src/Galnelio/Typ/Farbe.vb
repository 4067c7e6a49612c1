Namespace Galnelio.Typ

    ''' <summary>
    ''' Farbe der Gestellteile (Schienen, Klemmen, Endkappen) mit Textschlüssel: silber, die
    ''' Vorauswahl, oder schwarz. Zwei Instanzen sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Farbe
        Inherits Base

        Public Shared SILBER As New Farbe("Farbe_SILBER")
        Public Shared SCHWARZ As New Farbe("Farbe_SCHWARZ")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        Public Function Copy() As Farbe
            Return New Farbe(Me.TextKey)
        End Function

    End Class

End Namespace
