' Gives the kind of connector at a cable end as a text-key value, plus one list of all of them for
' selection.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Art des Steckverbinders am Ende einer Leitung. Zwei Werte sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Stecker
        Inherits Base

        Public Shared UNBEKANNT As New Stecker("STECKER_UNBEKANNT")
        Public Shared STECKER As New Stecker("STECKER_STECKER")
        Public Shared BUCHSE As New Stecker("STECKER_BUCHSE")
        Public Shared ABZWEIGSTECKER As New Stecker("STECKER_ABZWEIGSTECKER")
        Public Shared ABZWEIGBUCHSE As New Stecker("STECKER_ABZWEIGBUCHSE")
        Public Shared ADAPTERSTECKER As New Stecker("STECKER_ADAPTERSTECKER")
        Public Shared ADAPTERBUCHSE As New Stecker("STECKER_ADAPTERBUCHSE")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Unlike the PVModulrahmen list, this one starts with UNBEKANNT, so a selection filled
        ''' from it offers the unknown kind as its first entry. The array keeps the declaration
        ''' order.
        ''' </summary>
        Public Shared Function getItems() As Stecker()
            Return New Stecker() {UNBEKANNT, STECKER, BUCHSE, ABZWEIGSTECKER, ABZWEIGBUCHSE, ADAPTERSTECKER, ADAPTERBUCHSE}
        End Function

        ''' <summary>
        ''' Copy passes on only the text key.
        ''' </summary>
        Public Function Copy() As Stecker
            Return New Stecker(Me.TextKey)
        End Function

    End Class

End Namespace
