Imports System.Xml.Serialization

Imports Galnelio.Typ

Namespace Welvotia.Typ


<System.Diagnostics.DebuggerDisplay("{TextKey}")>
Public Class GarlerenOberflaeche
    Inherits Base

    Implements IEquatable(Of GarlerenOberflaeche)

#Region "Statics"

    Public Shared BLANK As GarlerenOberflaeche
    Public Shared PULFERBESCHICKTET As GarlerenOberflaeche

    Shared Sub New()

        BLANK = New GarlerenOberflaeche("$8$")

        PULFERBESCHICKTET = New GarlerenOberflaeche("$231320$")

    End Sub

    Public Shared Function getItems() As GarlerenOberflaeche()

        ' Upper bound 1 gives two slots. A new array is built on each call, so callers may change
        ' it without affecting the shared items.
        Dim _items(1) As GarlerenOberflaeche
        _items(0) = BLANK
        _items(1) = PULFERBESCHICKTET

        Return _items

    End Function

#End Region

    Public Sub New()
        Me.New("")
    End Sub

    Public Sub New(ByVal p_TextKey As String)
        MyBase.New(p_TextKey)
    End Sub

    ''' <summary>
    ''' Generiert als Kopie ein neues Item der gleichen Klasse. Nötigenfalls als Dummy überladen. Nur jene Properties werden kopiert, die von ITyp abgeleitet sind.
    ''' </summary>
    Public Shadows Function Copy() As GarlerenOberflaeche
        ' Only the TextKey is carried over, so the copy equals the original but is a separate
        ' instance.
        Return New GarlerenOberflaeche(Me.TextKey)
    End Function

    ''' <summary>
    ''' erweiterter Equals-Vergleich
    ''' </summary>
    Public Overrides Function Equals(p_obj As Object) As Boolean
        Return Dacheindeckung.Equals(Me, p_obj)
    End Function

#Disable Warning BC40004 ' Die geerbte Eigenschaft bzw. Methode "Equals" zum Basistyp "Base" ist als "NotOverridable" deklariert und kann nicht überschrieben werden.
    ''' <summary>
    ''' erweiterter statischer Equals-Vergleich
    ''' </summary>
    Public Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean

        'Falls beide dasselbe Objekt sind
        If p_objA Is p_objB Then Return True

        'Falls einer der beiden Nothing ist
        If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False

        If TypeOf p_objA Is GarlerenOberflaeche AndAlso TypeOf p_objB Is GarlerenOberflaeche Then

            'Casten als der normalen Datentyp
            Dim ItemA As GarlerenOberflaeche = p_objA
            Dim ItemB As GarlerenOberflaeche = p_objB

            'Vergleich über die TextKeys, eine getForDatabase() wird nicht verwendet
            Return ItemA.TextKey = ItemB.TextKey

        End If

        ' When not both arguments are a GarlerenOberflaeche, they count as equal only if their runtime
        ' types match.
        Return p_objA.GetType() Is p_objB.GetType()

    End Function
#Enable Warning BC40004 ' Die geerbte Eigenschaft bzw. Methode "Equals" zum Basistyp "Base" ist als "NotOverridable" deklariert und kann nicht überschrieben werden.

    ''' <summary>
    ''' In der `GetHashCode()`-Funktion wird für diese Typen-Klasse eine Konstante definiert.
    ''' Der Equals-Verlgeich erfolgt über die Eigenschaft `TextKey`. 
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        ' A constant keeps the hash consistent with TextKey equality, since equal items always
        ' hash alike whatever their key.
        Return 54
    End Function

    ''' <summary>
    ''' überschriebener Standard-ToString-Aufruf
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Without a registered lookup function, the raw key such as "$8$" is shown instead of the
        ' localized name.
        If ModTyp.funcGetTextByKey Is Nothing Then Return TextKey
        Return ModTyp.funcGetTextByKey(TextKey)
    End Function

    Public Overrides Function Clone() As Object
        Return New GarlerenOberflaeche(Me.TextKey)
    End Function

    Public Overloads Function Equals1(other As GarlerenOberflaeche) As Boolean Implements IEquatable(Of GarlerenOberflaeche).Equals
        ' With two arguments this resolves to the shared Equals, so null and identity are handled
        ' there.
        Return Equals(Me, other)
    End Function
End Class

End Namespace
