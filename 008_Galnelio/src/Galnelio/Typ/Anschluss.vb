' Defines the connector systems as shared instances and gives lookups over them. getItems builds a
' fresh array of all ten shared values on each call, and GetAll and getAnschlusstypen (the latter
' as a List) are built on it. Copy returns a new object with the same key; it is equal by key but
' is not the same reference.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Steckverbindersystem eines Kabels oder Anschlusses (MC4, Klemme ...). Zwei Werte sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Anschluss
        Inherits Base

        ''' <summary>
        ''' getItems lists these fields by hand, so a value added here must also be added there to
        ''' appear in any lookup.
        ''' </summary>
        Public Shared UNBEKANNT As New Anschluss("ANSCHLUSS_UNBEKANNT")
        Public Shared KLEMME As New Anschluss("ANSCHLUSS_KLEMME")
        Public Shared MC As New Anschluss("ANSCHLUSS_MC")
        Public Shared MC3 As New Anschluss("ANSCHLUSS_MC3")
        Public Shared MC4 As New Anschluss("ANSCHLUSS_MC4")
        Public Shared TYCO As New Anschluss("ANSCHLUSS_TYCO")
        Public Shared SUNCLIX As New Anschluss("ANSCHLUSS_SUNCLIX")
        Public Shared LUMBERG As New Anschluss("ANSCHLUSS_LUMBERG")
        Public Shared H_PLUS_S As New Anschluss("ANSCHLUSS_H_PLUS_S")
        Public Shared YUKITA As New Anschluss("ANSCHLUSS_YUKITA")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Because each call builds a new array, a caller may change it without touching the shared
        ''' set. UNBEKANNT always comes first.
        ''' </summary>
        Public Shared Function getItems() As Anschluss()
            Return New Anschluss() {UNBEKANNT, KLEMME, MC, MC3, MC4, TYCO, SUNCLIX, LUMBERG, H_PLUS_S, YUKITA}
        End Function

        ''' <summary>Alle Anschlusstypen (getItems), unter den Namen, unter denen Ausdruck und Infomasken sie lesen.</summary>
        Public Shared Function GetAll() As Anschluss()
            Return getItems()
        End Function

        Public Shared Function getAnschlusstypen() As List(Of Anschluss)
            Return New List(Of Anschluss)(getItems())
        End Function

        ''' <summary>
        ''' This makes a new instance, so a reference comparison against KLEMME and the other shared
        ''' values is False, while the key comparison stays True.
        ''' </summary>
        Public Function Copy() As Anschluss
            Return New Anschluss(Me.TextKey)
        End Function

    End Class

End Namespace
