' Defines TraufSchuerzeZuschnitt values as objects identified only by a text key, with ZUSCHNITT
' and KEINZUSCHNITT as the two shared instances. The shared constructor builds both, getItems
' hands them out, and Copy, Clone and every Equals work on the key alone, so separate instances
' with the same key count as equal. ToString converts the key to display text through an optional
' lookup delegate.
Option Strict Off
Option Explicit On
Imports Galnelio.Typ
Namespace Welvotia.Typ
<DebuggerDisplay("{TextKey}")> _
Public Class TraufSchuerzeZuschnitt
    Inherits Galnelio.Typ.Base
    Implements System.IEquatable(Of TraufSchuerzeZuschnitt)

    Public Shared ZUSCHNITT As TraufSchuerzeZuschnitt
    Public Shared KEINZUSCHNITT As TraufSchuerzeZuschnitt


    'Statischer Konstuktor
    Shared Sub New()
        ' The shared constructor runs before any shared member is first used, so getItems never
        ' sees these fields unset.
        ZUSCHNITT = New TraufSchuerzeZuschnitt("Welvotia.Typ.TraufSchuerzeZuschnitt.ZUSCHNITT")
        KEINZUSCHNITT = New TraufSchuerzeZuschnitt("Welvotia.Typ.TraufSchuerzeZuschnitt.KEINZUSCHNITT")
    End Sub

    ''' <summary>
    ''' Builds a new array on each call, with KEINZUSCHNITT at index 0 and ZUSCHNITT at index 1.
    ''' </summary>
    Public Shared Function getItems() As TraufSchuerzeZuschnitt()
        Dim item(1) As TraufSchuerzeZuschnitt
        item(0) = KEINZUSCHNITT
        item(1) = ZUSCHNITT

        Return item
    End Function

    Public Sub New()
        Me.New("")
    End Sub

    Public Sub New(ByVal p_TextKey As String)
        Me.TextKey = p_TextKey
    End Sub

    Public Function Copy() As TraufSchuerzeZuschnitt
        Return New TraufSchuerzeZuschnitt(Me.TextKey)
    End Function

    Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
        Return Galnelio.Typ.Dacheindeckung.Equals(Me, p_obj)
    End Function

    Public Shared Overloads Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        Dim objA As TraufSchuerzeZuschnitt
        Dim objB As TraufSchuerzeZuschnitt

        If (p_objA Is p_objB) Then Return (True)
        If (p_objA Is Nothing) Then Return (False)
        If (p_objB Is Nothing) Then Return (False)
        ' When either argument is not a TraufSchuerzeZuschnitt, only the runtime types decide, so
        ' comparing with a String gives False.
        If (Not (TypeOf p_objA Is TraufSchuerzeZuschnitt)) OrElse (Not (TypeOf p_objB Is TraufSchuerzeZuschnitt)) Then Return (p_objA.GetType() Is p_objB.GetType())

        objA = DirectCast(p_objA, TraufSchuerzeZuschnitt)
        objB = DirectCast(p_objB, TraufSchuerzeZuschnitt)

        ' For example, ZUSCHNITT.Copy() equals ZUSCHNITT although it is a different reference.
        Return (objA.TextKey = objB.TextKey)
    End Function

    ''' <summary>
    ''' A fixed value keeps equal keys on equal hashes, but every instance lands in the same hash
    ''' bucket.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        'Nicht empfohlen!
        Return (54)
    End Function

    Public Overrides Function ToString() As String
        ' With no lookup delegate set, the raw key is shown.
        If (Galnelio.Typ.ModTyp.funcGetTextByKey Is Nothing) Then
            Return (Me.TextKey)
        Else
            Return (Galnelio.Typ.ModTyp.funcGetTextByKey.Invoke(Me.TextKey))
        End If
    End Function

    Public Overrides Function Clone() As Object
        'Klont die Eigenschaften des Typs(shallow)
        Return (New TraufSchuerzeZuschnitt(Me.TextKey))
    End Function

    Public Overloads Function Equals(other As TraufSchuerzeZuschnitt) As Boolean Implements IEquatable(Of TraufSchuerzeZuschnitt).Equals
        ' The two-argument call resolves to the shared Equals above, so Nothing gives False.
        Return (Equals(Me, other))
    End Function


End Class
End Namespace
