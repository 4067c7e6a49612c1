' Wraps a rail article as a combo-box item that shows the rail's length in centimetres with a unit
' text, and compares items by the wrapped rail so the combo box can select a stored value.
Imports Galnelio
Imports IXRATEC.Typ
Imports IXRATEC.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Statik

Namespace Global
Partial Public Class UserGestellsystemIXRATEC
  Inherits Galnelio.UserControl
  Implements IUserGestellsystemTyp

#Region "SchienenlaengenAuswahl"

  Private Class SchienenlaengenAuswahl

#Region "Attribute"

    Private m_Schiene

#End Region ' Attribute

#Region "Properties"

    Public ReadOnly Property Schiene() As IXRATEC.Artikel.Schiene
      Get
        Return m_Schiene
      End Get
    End Property

#End Region ' Properties

#Region "Konstruktor"

    Public Sub New(ByVal p_Schiene As IXRATEC.Artikel.Schiene)
      m_Schiene = p_Schiene
    End Sub

#End Region

#Region "Methoden , die in der ComboBox angezeigt werden sollen"

    Public Overrides Function ToString() As String
      ' Converts millimetres to centimetres and appends the unit text, so a rail of 2400 mm shows
      ' as 240 followed by the centimetre unit.
      Return (Schiene.SchienenLaenge_mm / 10.0) & getPlanbuildString(TextKey.Einheit_cm)
    End Function

#End Region

#Region "Gleich die ComboBox auf den hinterlegten Wert wenn es sich um die selbe Schiene handelt."

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If (obj Is Nothing) Then
        Return False
      ElseIf TypeOf (obj) Is SchienenlaengenAuswahl Then
        ' Compares the wrapped rails rather than the wrapper objects, so two items built from
        ' equal rails count as equal.
        Return IXRATEC.Artikel.Schiene.Equals(m_Schiene, DirectCast(obj, SchienenlaengenAuswahl).m_Schiene)
      Else
        Return False
      End If
    End Function

    Public Overrides Function GetHashCode() As Integer
      ' Every item returns the same hash code, so items that Equals treats as equal always share
      ' one.
      Return 42
    End Function

#End Region

  End Class

#End Region ' SchienenlaengenAuswahl

End Class
End Namespace
