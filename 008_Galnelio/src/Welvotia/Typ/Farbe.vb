' Models a colour as a value identified only by its text key: the two shared instances are the
' fixed colours, and getItems hands them out together. The shared Equals and the IEquatable
' implementation compare by that key, and ToString turns the key into display text through an
' optional lookup.
Namespace Welvotia.Typ
    ''' <summary>
    ''' Rechteck-Farben
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Farbe
        Inherits Galnelio.Typ.Base
        Implements IEquatable(Of Farbe)

#Region " Items "
        ''' <summary>
        ''' Aluroh
        ''' </summary>
        Public Shared ALUROH As New Farbe("WELVOTIA_FARBE_ALUROH") 'die Farben bleiben immer
        ''' <summary>
        ''' Farbbezeichnung RAL9005 (schwarz)
        ''' </summary>
        Public Shared RAL9005 As New Farbe("WELVOTIA_FARBE_RAL9005") 'Farbbezeichnung


        Public Shared Function getItems() As Farbe()
            Dim result() As Farbe
            ' ReDim with upper bound 1 gives exactly two slots; a new array is built on each call,
            ' but it holds the same shared instances.
            ReDim result(1)
            result(0) = ALUROH
            result(1) = RAL9005
            Return result
        End Function
#End Region

#Region " Konstruktoren "
        Public Sub New()
            Me.New("")
        End Sub
        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub
#End Region

        ''' <summary>
        ''' The new instance keeps the same TextKey, so the shared Equals treats it as equal to the
        ''' source.
        ''' </summary>
        Public Function Copy() As Farbe
            Return New Farbe(Me.TextKey)
        End Function

#Region " IEquatable(Of Farbe) Member "

#Region " Equal "
        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Galnelio.Typ.Dacheindeckung.Equals(Me, p_obj)
        End Function
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            ' Example: two separate Farbe("X") objects pass the null checks and are equal by key,
            ' while a Farbe compared with a String falls through to the type test and gives False.
            If (p_objA Is p_objB) Then
                Return True
            ElseIf (p_objA Is Nothing) OrElse (p_objB Is Nothing) Then
                Return False
            ElseIf TypeOf (p_objA) Is Farbe AndAlso TypeOf (p_objB) Is Farbe Then
                Dim a As Farbe = DirectCast(p_objA, Farbe)
                Dim b As Farbe = DirectCast(p_objB, Farbe)
                Return (a.TextKey = b.TextKey)
            Else
                Return (p_objA.GetType Is p_objB.GetType)
            End If

        End Function
#End Region

#Region " Hash "
        Public Overloads Overrides Function GetHashCode() As Integer
            ' Every Farbe returns the same value, so objects with equal keys always hash alike.
            Return 54
        End Function
#End Region

#Region " ToString "
        Public Overrides Function ToString() As String
            ' Without a registered lookup, the raw key is shown instead.
            If Galnelio.Typ.ModTyp.funcGetTextByKey IsNot Nothing Then
                Return Galnelio.Typ.ModTyp.funcGetTextByKey(Me.TextKey)
            Else
                Return Me.TextKey
            End If
        End Function
#End Region

#Region " Clone "
        ''' <summary>
        ''' Create new copy of Farbe-Object
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Clone() As Object
            Return New Farbe(Me.TextKey)
        End Function
#End Region

#Region " Equals (IEquatable(Of Farbe))"
        Overloads Function Equals1(ByVal other As Farbe) As Boolean Implements IEquatable(Of Farbe).Equals
            ' With two arguments this resolves to the shared overload, not the instance override.
            Return Equals(Me, other)
        End Function

#End Region

#End Region

    End Class
End Namespace
