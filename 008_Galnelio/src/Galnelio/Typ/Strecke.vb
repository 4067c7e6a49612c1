' Gives the kind of a cable run (connection lead, cable sold by the metre, or link lead) as a
' text-key value, with a list of all three.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Art einer Kabelstrecke. Zwei Werte sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Strecke
        Inherits Base

        Public Shared ANSCHLUSSLEITUNG As New Strecke("STRECKE_ANSCHLUSSLEITUNG")
        Public Shared METERWARE As New Strecke("STRECKE_METERWARE")
        Public Shared VERBINDUNGSLEITUNG As New Strecke("STRECKE_VERBINDUNGSLEITUNG")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' This type has no unknown value, so every entry in the list is a real kind. Each call
        ''' returns a new array.
        ''' </summary>
        Public Shared Function getItems() As Strecke()
            Return New Strecke() {ANSCHLUSSLEITUNG, METERWARE, VERBINDUNGSLEITUNG}
        End Function

        Public Function Copy() As Strecke
            Return New Strecke(Me.TextKey)
        End Function

    End Class

End Namespace
