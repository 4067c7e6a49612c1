' Wraps a rail article as a selectable entry for the rack-system user control. Its text is the
' rail length divided by ten plus a resource suffix, and entries compare equal when their wrapped
' rails do.
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.CAD

Namespace Renvotro.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


#Region "Klassenvariablen"

#End Region

#Region "Konstruktor"

  Private Class SchienenlaengenAuswahl

    ''' <summary>
    ''' Held as Object and cast back to Schiene on each read; only the constructor sets it.
    ''' </summary>
    Private m_Schiene As Object

    Public ReadOnly Property Schiene() As Renvotro.Artikel.Schiene
      Get
        Return CType(m_Schiene, Renvotro.Artikel.Schiene)
      End Get
    End Property

    Public Sub New(ByVal p_Schiene As Renvotro.Artikel.Schiene)
      Me.m_Schiene = p_Schiene
    End Sub
    Public Overrides Function ToString() As String
      ' Example: SchienenLaenge_mm of 2400 shows "240" followed by the resource text. An entry
      ' built with Nothing throws here.
      Return CType(Me.m_Schiene, Renvotro.Artikel.Schiene).SchienenLaenge_mm / 10.0 & Global.My.Resources.GUI_Language.wuerdeZunaechstUndeutlich
    End Function

    Overrides Function Equals(ByVal obj As Object) As Boolean
      ' Any other type, including Nothing, yields False.
      If TypeOf obj Is UserGestellsystem.SchienenlaengenAuswahl Then
        Return Renvotro.Artikel.Schiene.Equals(CType(Me.m_Schiene, Renvotro.Artikel.Schiene), CType(CType(obj, UserGestellsystem.SchienenlaengenAuswahl).m_Schiene, Renvotro.Artikel.Schiene))
      End If
      Return False
    End Function
    Overrides Function GetHashCode() As Integer
      ' A constant hash gives every entry the same code, so entries that Equals matches always
      ' hash alike.
      Return 429
    End Function


  End Class

#End Region

End Class

End Namespace
