' Wraps a rail article as a selectable list entry that shows the rail length with a language text,
' and treats two entries as equal when their wrapped rails compare equal.
Option Strict On
Option Explicit On

Imports Galnelio.Auslegung
Imports Galnelio.DB
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Typ
Imports Galnelio.Wetterdaten
Imports Galnelio.Berechnung
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Statik.Data
Imports Calnovia.Montagesysteme
Imports Galnelio.Interface
Imports Galnelio.Auflast

#Region "auto"

#Region "UserGestellsystemLanvotra"
Partial Public Class UserGestellsystemLanvotra
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "SchienenlaengenAuswahl"
	Private Class SchienenlaengenAuswahl


		''' <summary>
		''' Stored as Object, while the constructor accepts only a Schiene, so the casts in the
		''' members below always get a rail.
		''' </summary>
		Private m_Schiene As Object


		Public ReadOnly Property Schiene() As Lanvotra.Artikel.Schiene
			Get
                Return CType(Me.m_Schiene, Lanvotra.Artikel.Schiene)
            End Get
		End Property


        Sub New(ByVal p_Schiene As Lanvotra.Artikel.Schiene)
            Me.m_Schiene = p_Schiene
        End Sub


        Public Overrides Function ToString() As String
            ' A stored length of 2400 shows as 240 followed by language text 3878.
            Return CType(Me.m_Schiene, Lanvotra.Artikel.Schiene).SchienenLaenge_mm / 10 & PVscout.Sprache.Sprache.getText(3878)
        End Function


        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If Not TypeOf obj Is SchienenlaengenAuswahl Then
                Return False
            End If
            ' Two separate wrapper objects match whenever the rail comparison finds their rails
            ' equal.
            Return Lanvotra.Artikel.Schiene.Equals(CType(Me.m_Schiene, Lanvotra.Artikel.Schiene), CType(CType(obj, SchienenlaengenAuswahl).m_Schiene, Lanvotra.Artikel.Schiene))
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' Every instance returns the same value, so items that compare equal always share a
            ' hash code, whichever rail they hold.
            Return 42
        End Function

    End Class
#End Region

#End Region

End Class
#End Region
