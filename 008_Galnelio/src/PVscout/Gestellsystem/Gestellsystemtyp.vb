' Describes a mounting system type by a key, a Hersteller, the roof types and coverings it allows,
' and a calculation mode. The Friend constructor sets all of these once, and after that they can
' only be read. Equality looks only at the key and the Hersteller, and the instance Equals and
' both operators go through the shared Equals. ToString shows the key as text from Sprache.
Namespace PVscout.Gestellsystem
Public Class Gestellsystemtyp

    Private m_key As String
    Private m_Hersteller As Hersteller

    Private m_MoeglicheDacharten As List(Of Galnelio.Typ.Dachart)
    Private m_MoeglicheEindeckungen As List(Of Galnelio.Typ.Dacheindeckung)

    Private m_Berechnungsmodus As BerechnungsModus

    Public ReadOnly Property Key As String
        Get
            Return m_key
        End Get
    End Property

    Public ReadOnly Property Hersteller As Hersteller
        Get
            Return m_Hersteller
        End Get
    End Property

    Public ReadOnly Property MoeglicheDacharten As List(Of Galnelio.Typ.Dachart)
        Get
            Return m_MoeglicheDacharten
        End Get
    End Property

    Public ReadOnly Property MoeglicheEindeckungen As List(Of Galnelio.Typ.Dacheindeckung)
        Get
            Return m_MoeglicheEindeckungen
        End Get
    End Property

    Public ReadOnly Property BerechnungsModus As BerechnungsModus
        Get
            Return m_Berechnungsmodus
        End Get
    End Property

    Friend Sub New(p_Key As String, p_Hersteller As Hersteller, p_MoeglicheDacharten As List(Of Galnelio.Typ.Dachart), p_MoeglicheEindeckungen As List(Of Galnelio.Typ.Dacheindeckung), p_BerechnungsModus As BerechnungsModus)
        MyBase.New()
        m_key = p_Key
        m_Hersteller = p_Hersteller
        ' The lists are stored as references, so changes made by the caller or through the
        ' read-only properties affect this object.
        m_MoeglicheDacharten = p_MoeglicheDacharten
        m_MoeglicheEindeckungen = p_MoeglicheEindeckungen
        m_Berechnungsmodus = p_BerechnungsModus
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Delegating to the shared overload keeps this method and the = and <> operators on the
        ' same rules.
        Return Gestellsystemtyp.Equals(Me, obj)
    End Function

    Public Shared Overloads Function Equals(p1 As Object, p2 As Object) As Boolean
        If Object.ReferenceEquals(p1, p2) Then
            Return True
        End If

        If p1 Is Nothing Then
            Return False
        End If

        If p2 Is Nothing Then
            Return False
        End If

        ' Exact runtime types must match, so an instance of a derived type never equals a base
        ' instance, even with the same key.
        If Not p1.GetType().Equals(p2.GetType()) Then
            Return False
        End If

        If TypeOf p1 Is Gestellsystemtyp Then
            Dim v1 as Gestellsystemtyp = CType(p1, Gestellsystemtyp)
            Dim v2 as Gestellsystemtyp = CType(p2, Gestellsystemtyp)

            ' Only Key and Hersteller take part, so two objects that differ only in their lists or
            ' BerechnungsModus count as equal. String.Equals treats two Nothing keys as equal.
            If Not String.Equals(v1.key, v2.key) Then
                Return False
            End If

            If v1.Hersteller <> v2.Hersteller Then
                Return False
            End If

            Return True
        End If

        ' Reached only for two objects of the same type other than Gestellsystemtyp, which are
        ' left to their own Equals.
        Return p1.Equals(p2)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' A fixed value keeps equal objects at equal hash codes whatever Key and Hersteller hold,
        ' so every instance gets the same hash code.
        Return 4546857
    End Function
    Public Shared Operator =(p1 as Gestellsystemtyp,p2 as Gestellsystemtyp) As Boolean
        ' Nothing = Nothing gives True through the ReferenceEquals check, and a single Nothing
        ' side gives False.
        Return Equals(p1,p2)
    End Operator
    Public Shared Operator <>(p1 as Gestellsystemtyp,p2 as Gestellsystemtyp) As Boolean
        Return Not Equals(p1,p2)
    End Operator

    Public Overrides Function ToString() As String
        Return Sprache.Sprache.getText(me.Key)
    End Function
End Class
End Namespace
