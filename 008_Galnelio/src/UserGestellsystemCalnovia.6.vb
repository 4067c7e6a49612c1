' Wraps a Schiene so that it can be offered as an entry in a length selection inside
' UserGestellsystemCalnovia. The entry shows the rail's length in metres and uses that length as
' its value. Two entries count as equal when the shared Schiene.Equals says their wrapped rails
' are equal.
Option Explicit On
Imports Calnovia.Artikel
Imports Galnelio
Imports Galnelio.Forms
Imports Galnelio.CAD
Imports Calnovia.Montagesysteme

Partial Public Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl

    Private Class SchienenlaengenAuswahl
        ''' <summary>
        ''' The constructor only takes a Schiene, so every read casts this field back to Schiene.
        ''' </summary>
        Private m_Schiene As Object

        Public ReadOnly Property Schiene As Schiene
            Get
                Return DirectCast(m_Schiene, Schiene)
            End Get
        End Property

        Public Sub New(p_Schiene As Schiene)
            m_Schiene = p_Schiene
        End Sub

        ' Aus den Aufrufern: die Länge der Schiene in m (auch als Auswahlwert).
        Public ReadOnly Property Laenge As Decimal
            Get
                Return DirectCast(m_Schiene, Schiene).Laenge_m
            End Get
        End Property

        Public ReadOnly Property Wert As Decimal
            Get
                Return Me.Laenge
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' The Decimal is turned into text using the current culture, so a length of 2.5
            ' appears as "2,5 m" under a German culture.
            Return DirectCast(m_Schiene, Schiene).Laenge_m & " m"
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj Is SchienenlaengenAuswahl Then
                Return Calnovia.Artikel.Schiene.Equals(DirectCast(m_Schiene, Schiene), DirectCast(DirectCast(obj, SchienenlaengenAuswahl).m_Schiene, Schiene))
            Else
                Return False
            End If
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' The hash code is the same for every instance, so entries that Equals finds equal
            ' always hash alike.
            Return 42
        End Function
    End Class
End Class
