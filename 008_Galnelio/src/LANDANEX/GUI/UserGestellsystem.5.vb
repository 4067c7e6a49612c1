' Wraps a rail article as a selectable entry shown as its length in millimetres, equal to another
' entry when their rails are equal.
Namespace LANDANEX.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl

    Private Class SchienenlaengenAuswahl

        Private m_Schiene As Renvotro.Artikel.Schiene

        Public ReadOnly Property Schiene() As Renvotro.Artikel.Schiene
            Get
                Return m_Schiene
            End Get
        End Property

        Public Sub New(ByVal p_Schiene As Renvotro.Artikel.Schiene)
            m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            ' A Nothing rail passed to the constructor would fail here.
            Return CStr(m_Schiene.SchienenLaenge_mm) & ""
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If TypeOf obj Is SchienenlaengenAuswahl Then
                ' Compared through the shared two-argument Equals on the wrapped rails.
                Return Renvotro.Artikel.Schiene.Equals(m_Schiene, DirectCast(obj, SchienenlaengenAuswahl).m_Schiene)
            End If
            Return False
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' One constant for all instances keeps equal entries hashing alike.
            Return 429
        End Function

    End Class

End Class
End Namespace
