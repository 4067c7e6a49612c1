' Wraps rail objects as list entries for this user control; each entry shows its rail's length and
' counts as equal to another entry when the wrapped rails are equal.
Imports MiveTro.Artikel
Imports System.Xml.Serialization
Imports MiveTro
Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Druck
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Data

Partial Public Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Private Class SchienenlaengenAuswahl
        ''' <summary>
        ''' Stored as Object and cast back to Schiene wherever it is read.
        ''' </summary>
        Private m_Schiene As Object

        Sub New(ByVal p_Schiene As Schiene)
            m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            ' A length of 5000 displays as "500" followed by the translated unit text.
            Return CStr(CType(m_Schiene, Schiene).SchienenLaenge_mm / 10) & PVscout.Sprache.Sprache.getText(3878)
        End Function

        Public ReadOnly Property Schiene As Schiene
            Get
                Return CType(m_Schiene, Schiene)
            End Get
        End Property

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf (obj) Is SchienenlaengenAuswahl) Then Return False
            ' Object.Equals returns true when both rails are Nothing, false when only one is, and
            ' otherwise defers to the rail's own Equals.
            Return Object.Equals(CType(m_Schiene, Schiene), CType(CType(obj, SchienenlaengenAuswahl).m_Schiene, Schiene))
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A constant hash stays consistent with Equals whatever hashing Schiene itself uses.
            Return 42
        End Function

    End Class

End Class
