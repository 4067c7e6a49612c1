' Wraps a rail article as an entry in a length selection list, so the list shows the rail's length
' divided by ten with a resource suffix and treats two entries as equal when Schiene.Equals
' matches their rails.
Partial Public Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Helperclasses"

    Private Class SchienenlaengenAuswahl
        ''' <summary>
        ''' Stored as Object but set only from a Schiene in the constructor, so each DirectCast back
        ''' to Schiene succeeds.
        ''' </summary>
        Private m_Schiene As Object

        Public ReadOnly Property Schiene() As RALLATIX.Artikel.Schiene
            Get
                Return DirectCast(Me.m_Schiene, RALLATIX.Artikel.Schiene)
            End Get
        End Property

        Public Sub New(ByVal p_Schiene As RALLATIX.Artikel.Schiene)
            MyBase.New()

            Me.m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            ' A SchienenLaenge_mm of 2400 shows as "240" followed by the resource text.
            Return CStr(DirectCast(Me.m_Schiene, RALLATIX.Artikel.Schiene).SchienenLaenge_mm / 10) & My.Resources.uFlsterungChr3878
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not obj Is Nothing Then
                If TypeOf (obj) Is SchienenlaengenAuswahl Then
                    ' Compares the wrapped rails with the shared Schiene.Equals; Nothing or any
                    ' other type falls through to False.
                    Return RALLATIX.Artikel.Schiene.Equals(DirectCast(Me.m_Schiene, RALLATIX.Artikel.Schiene), DirectCast(DirectCast(obj, SchienenlaengenAuswahl).m_Schiene, RALLATIX.Artikel.Schiene))
                End If
            End If
            Return False
        End Function

        Public Overrides Function GetHashCode() As Int32
            ' Every instance returns the same hash, so hash-based lookups always fall back to
            ' Equals to tell entries apart.
            Return 42
        End Function

    End Class

#End Region

End Class
