' Extends the Entscheidung decision value with three more shared values and compares instances
' only by their TextKey. JA and NEIN take their keys from the base class values, so they match
' them in the mixed-type Equals overloads and operators. Each = and <> operator routes into a
' shared Equals overload, where two Nothing values count as equal and one Nothing as unequal.
Namespace Galnelio.Typ
    ''' <summary>
    ''' Erweiterte Entscheidung mit zusätzlichen Werten.
    ''' </summary>
    Public Class EntscheidungErweitert
        Inherits Entscheidung


        ''' <summary>
        ''' Standard Werte
        ''' </summary>
        Public Shadows Shared UNBEKANNT As New EntscheidungErweitert("UNBEKANNT")
        ''' <summary>
        ''' Reusing the base TextKey makes EntscheidungErweitert.NEIN compare equal to
        ''' Entscheidung.NEIN; UNBEKANNT, ALLE and GEMISCHT use their own keys.
        ''' </summary>
        Public Shadows Shared NEIN As New EntscheidungErweitert(Entscheidung.NEIN.TextKey)
        Public Shadows Shared JA As New EntscheidungErweitert(Entscheidung.JA.TextKey)
        Public Shadows Shared ALLE As New EntscheidungErweitert("ALLE")
        Public Shadows Shared GEMISCHT As New EntscheidungErweitert("GEMISCHT")

        ''' <summary>
        ''' Standard Werte
        ''' </summary>
        Public Overloads Shared Function getEntscheidungen() As EntscheidungErweitert()
            Dim res() As EntscheidungErweitert

            If True Then
                ' Upper bound 2 gives three slots, so ALLE and GEMISCHT are not in the returned
                ' list.
                ReDim res(2)
                res(0) = UNBEKANNT
                res(1) = JA
                res(2) = NEIN
            End If

            Return res
        End Function

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Only the shared values above are built with a key; the public constructor does not
        ''' assign TextKey here.
        ''' </summary>
        Private Sub New(ByVal p_TextKey As String)
            Me.TextKey = p_TextKey
        End Sub

#Region "Vergleich"
        ''' <summary>
        ''' The copy is a separate object with the same TextKey, so it is equal to its source by the
        ''' Equals overloads; on an exception the message goes to the console and Nothing is
        ''' returned.
        ''' </summary>
        Public Overloads Function Copy() As EntscheidungErweitert
            Try
                Dim o = New EntscheidungErweitert
                o.TextKey = Me.TextKey
                Return o
            Catch ex As Exception
                Console.WriteLine(ex.Message + "" + ex.StackTrace)
                Return Nothing
            End Try
        End Function

        Public Overloads Shared Function Equals(ByVal objA As EntscheidungErweitert, ByVal objB As EntscheidungErweitert) As Boolean
            If objA Is Nothing And objB Is Nothing Then
                Return True
            End If

            If objA Is Nothing And Not objB Is Nothing Then
                Return False
            End If

            If Not objA Is Nothing And objB Is Nothing Then
                Return False
            End If

            If objA.TextKey = objB.TextKey Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Compares a base value with an extended one, e.g. Entscheidung.JA against
        ''' EntscheidungErweitert.JA gives True because both carry the same TextKey.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Entscheidung, ByVal objB As EntscheidungErweitert) As Boolean
            If objA Is Nothing And objB Is Nothing Then
                Return True
            End If

            If Not objA Is Nothing And objB Is Nothing Then
                Return False
            End If

            If objA Is Nothing And Not objB Is Nothing Then
                Return False
            End If

            If objA.TextKey <> objB.TextKey Then
                Return False
            End If

            Return True
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Entscheidung, ByVal objB As Entscheidung) As Boolean
            Return Entscheidung.Equals(objA, objB)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As EntscheidungErweitert, ByVal p_objB As EntscheidungErweitert) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator
        Public Overloads Shared Operator =(ByVal p_objA As Entscheidung, ByVal p_objB As EntscheidungErweitert) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator
        ''' <summary>
        ''' The arguments are swapped so the base-typed operand comes first and the
        ''' Equals(Entscheidung, EntscheidungErweitert) overload is chosen.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As EntscheidungErweitert, ByVal p_objB As Entscheidung) As Boolean
            Return Equals(p_objB, p_objA)
        End Operator

        ''' <summary>
        ''' Each &lt;&gt; overload returns the negation of the matching = overload.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal p_objA As EntscheidungErweitert, ByVal p_objB As EntscheidungErweitert) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As Entscheidung, ByVal p_objB As EntscheidungErweitert) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As EntscheidungErweitert, ByVal p_objB As Entscheidung) As Boolean
            Return Not Equals(p_objB, p_objA)
        End Operator

#End Region

    End Class
End Namespace
