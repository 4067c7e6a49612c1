' Models a yes/no decision as the two shared instances JA and NEIN, compared only by text key. The
' instance Equals and both operators route through the shared Equals, so all of them give the same
' result, and a Copy compares equal to its source.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Entscheidung mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Entscheidung
        Inherits Base

        Public Shared NEIN As New Entscheidung("NEIN")
        Public Shared JA As New Entscheidung("JA")

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This constructor is Protected, so only the shared fields, Copy and subclasses set a key.
        ''' Outside code can only reach the parameterless constructor.
        ''' </summary>
        Protected Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' JA comes first here although NEIN is declared first. A new array is built on every call.
        ''' </summary>
        Public Shared Function getEntscheidungen() As Entscheidung()
            Return New Entscheidung() {JA, NEIN}
        End Function

        ''' <summary>
        ''' Anders als Base ohne Vergleich des Typs: eine EntscheidungErweitert mit demselben
        ''' Textschlüssel ist gleich (EntscheidungErweitert.JA = Entscheidung.JA).
        ''' </summary>
        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            ' TryCast turns any object that is not an Entscheidung into Nothing, which then
            ' compares unequal to Me.
            Return Entscheidung.Equals(Me, TryCast(p_obj, Entscheidung))
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Entscheidung, ByVal objB As Entscheidung) As Boolean
            ' The same reference is equal, so Nothing = Nothing is True. One Nothing alone then
            ' returns False on the next line.
            If objA Is objB Then Return True
            If objA Is Nothing OrElse objB Is Nothing Then Return False
            Return objA.TextKey = objB.TextKey
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Entscheidung, ByVal p_objB As Entscheidung) As Boolean
            Return Entscheidung.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Entscheidung, ByVal p_objB As Entscheidung) As Boolean
            Return Not Entscheidung.Equals(p_objA, p_objB)
        End Operator

        Public Function Copy() As Entscheidung
            Return New Entscheidung(Me.TextKey)
        End Function

    End Class

End Namespace
