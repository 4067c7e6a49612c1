' Adds to the rack-system user control a small wrapper that lets a rail appear as an entry in a
' ComboBox. The entry shows the rail's length in centimetres and counts as equal to another entry
' when the wrapped rails are equal.
Imports System.ComponentModel
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung.Gestell
Imports Galnelio.PV.Montage
Imports Galnelio.Practices
Imports Galnelio.Typ
Imports Galnelio.CAD
Imports Galnelio.Lizenz
Imports Galnelio.Statik.Schnittstelle
Imports Obrotor.Artikel

Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp


#Region "Templates"
    ''' <summary>
    ''' Klasse, um die Auswahl in ComboBox mit Bezeichnung zu bestücken
    ''' </summary>
    Private Class SchienenlaengenAuswahl

        Public ReadOnly Property Schiene() As Schiene
            Get
                Return m_Schiene
            End Get
        End Property
        ''' <summary>
        ''' Declared without a type, so it holds an Object that the Schiene property converts back
        ''' on read.
        ''' </summary>
        Dim m_Schiene

        Public Sub New(ByVal p_Schiene As Obrotor.Artikel.Schiene)
            m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            ' Millimetres divided by 10, so a length of 2400 is shown as "240 cm".
            Return m_Schiene.SchienenLaenge_mm / 10 & " cm"
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If TypeOf obj Is SchienenlaengenAuswahl Then
                ' Uses the two-argument Equals, so two entries with no rail also match.
                Return Schiene.Equals(Me.m_Schiene, CType(obj, SchienenlaengenAuswahl).m_Schiene)
            End If
            Return False
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A fixed value keeps equal entries on equal hash codes, whatever the rail's own hash
            ' is.
            Return 42
        End Function
    End Class
#End Region

End Class
