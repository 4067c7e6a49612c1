Namespace Welvotia.Typ
    ''' <summary>
    '''Der Verglasungstyp repräsentiert unterschiedliche Verglasungstypen für Verschattungsmatrix
    ''' </summary>
    <System.Diagnostics.DebuggerDisplay("{TextKey}")>
    Public Class Glasdicke
        Inherits Galnelio.Typ.Base
        Implements IEquatable(Of Glasdicke)

        ''' <summary>
        ''' Shared instances are created once in the shared constructor. getItems hands out these
        ''' same objects, not copies.
        ''' </summary>
        Public Shared GLASDICKE4MM As Glasdicke
        Public Shared GLASDICKE3_2MM As Glasdicke
        Public Shared Function getItems() As Glasdicke()
            ' Upper bound 1 gives exactly two slots, one per predefined thickness.
            getItems = New Glasdicke(1) {}

            getItems(0) = GLASDICKE4MM
            getItems(1) = GLASDICKE3_2MM
            Return getItems

        End Function

        ''' <summary>
        ''' Runs before the first access to a shared member, so getItems never sees unset fields.
        ''' </summary>
        Shared Sub New()
            GLASDICKE4MM = New Glasdicke("Glasdicke.4MM")
            GLASDICKE3_2MM = New Glasdicke("Glasdicke.3.2MM")
        End Sub 'New

        ''' <summary>
        ''' Der Constructor des Verglasungstypen. Die Bedeutung wird nicht weiter erläutert. Für weitere Information siehe Dokumentation.
        ''' </summary>
        Public Sub New()
            Me.New("")
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Macht eine exakte Kopie des Typobjekts
        ''' </summary>
        Function Copy() As Glasdicke
            Return New Glasdicke(TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Galnelio.Typ.Dacheindeckung.Equals(Me, p_obj)
        End Function

#Region "Operators"


        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

            If p_objA Is p_objB Then Return True

            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False

            If Not TypeOf p_objA Is Glasdicke OrElse Not TypeOf p_objB Is Glasdicke Then Return p_objA.GetType Is p_objB.GetType

            Dim refA As Glasdicke = CType(p_objA, Glasdicke)
            Dim refB As Glasdicke = CType(p_objB, Glasdicke)

            ' Equality rests only on TextKey. Nothing and "" compare equal under VB string
            ' comparison.
            Return refA.TextKey = refB.TextKey
        End Function 'Equals()

#End Region

        Public Overrides Function GetHashCode() As Integer
            ' A constant hash stays consistent with equality by TextKey.
            Return 54
        End Function

#Region "overrides"

        Public Overrides Function ToString() As String
            ' With no lookup function set, the raw TextKey is shown instead of display text.
            If Not Galnelio.Typ.ModTyp.funcGetTextByKey Is Nothing Then
                Return Galnelio.Typ.ModTyp.funcGetTextByKey(Me.TextKey)
            End If
            Return Me.TextKey
        End Function

        Public Overrides Function Clone() As Object

            ' The clone has the same TextKey, so it compares equal to the original.
            Return New Glasdicke(TextKey)
        End Function

#End Region

#Region "IEquatable"

        ''' <summary>
        ''' Indicates whether the current object is equal to another object of the same type.
        ''' </summary>
        ''' <param name="other">An object to compare with this object.</param>
        ''' <returns>True if the current object is equal to the other parameter; otherwise, false.</returns>
        Public Function Equals1(ByVal other As Glasdicke) As Boolean Implements System.IEquatable(Of Glasdicke).Equals
            Return Equals(Me, other)
        End Function

#End Region

    End Class
End Namespace
