' Gives frame systems an equality that looks at the text key alone. The instance Equals overloads,
' both operators and Clone all route through the shared Equals, so callers get the same answer
' whichever form they use.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Art eines Gestellsystems; die Hersteller leiten ihre eigenen Arten davon ab. Zwei Werte sind gleich, wenn ihre Textschlüssel gleich sind.
    ''' Anders als Base ohne Vergleich des Typs, so dass die Art eines Herstellers der gelesenen
    ''' Art mit demselben Textschlüssel gleich ist.
    ''' </summary>
    Public Class Gestellsystem
        Inherits Base

        Public Shared EinlagigesKlemmsystem As Gestellsystem
        Public Shared ZweilagigesKlemmsystem As Gestellsystem
        Public Shared Einlegesystem As Gestellsystem
        Public Shared AufstaenderungWinkel As Gestellsystem

        ''' <summary>
        ''' The keys here use a dot after "Gestellsystem", not the underscore used by the other Typ
        ''' classes.
        ''' </summary>
        Shared Sub New()
            EinlagigesKlemmsystem = New Gestellsystem("Gestellsystem.EinlagigesKlemmsystem")
            ZweilagigesKlemmsystem = New Gestellsystem("Gestellsystem.ZweilagigesKlemmsystem")
            Einlegesystem = New Gestellsystem("Gestellsystem.Einlegesystem")
            AufstaenderungWinkel = New Gestellsystem("Gestellsystem.AufstaenderungWinkel")
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Always returns a plain Gestellsystem, even when called on a subclass instance; because
        ''' equality compares only the key, the copy still equals the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New Gestellsystem(Me.TextKey)
        End Function

        Public Overloads Function Equals(ByVal p_obj As Gestellsystem) As Boolean
            Return Gestellsystem.Equals(Me, p_obj)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            ' TryCast turns Nothing, and any object that is not a Gestellsystem, into Nothing; the
            ' shared Equals then answers False because Me is never Nothing here.
            Return Gestellsystem.Equals(Me, TryCast(p_obj, Gestellsystem))
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Gestellsystem, ByVal p_objB As Gestellsystem) As Boolean
            ' Two Nothing values count as equal; one Nothing and one value do not.
            If p_objA Is Nothing Then Return p_objB Is Nothing
            If p_objB Is Nothing Then Return False
            Return p_objA.TextKey = p_objB.TextKey
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Gestellsystem, ByVal p_objB As Gestellsystem) As Boolean
            Return Gestellsystem.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Gestellsystem, ByVal p_objB As Gestellsystem) As Boolean
            Return Not Gestellsystem.Equals(p_objA, p_objB)
        End Operator

    End Class

End Namespace
