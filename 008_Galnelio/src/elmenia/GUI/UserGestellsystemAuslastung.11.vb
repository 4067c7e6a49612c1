' Wraps a rail so it can be shown as a rail-length choice in meters and matched against other
' choices by the rail it holds.
Imports Galnelio

Imports elmenia.Artikel


Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp


#Region "Member"
    Private Class SchienenlaengenAuswahl
        Private m_Schiene As Schiene


        Public ReadOnly Property Schiene As Schiene
            Get
                Return m_Schiene
            End Get
        End Property

        Public Sub New(ByVal p_Schiene As Schiene)
            m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            ' Divides millimeters by 1000, so 2500 mm is shown as "2.5 m".
            Return (m_Schiene.SchienenLaenge_mm / 1000).ToString() & " m"
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj Is SchienenlaengenAuswahl Then
                ' The two-argument Equals also matches two wrappers whose rails are both Nothing.
                Return Schiene.Equals(m_Schiene, DirectCast(obj, SchienenlaengenAuswahl).m_Schiene)
            Else
                Return False
            End If
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A constant hash always agrees with Equals, whatever Schiene hashes on.
            Return 42
        End Function

    End Class


#End Region


End Class

End Namespace
