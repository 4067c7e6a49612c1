Namespace Renvotro.Typ
Public Class Gestellsystem
  Inherits Galnelio.Typ.Gestellsystem

  Public Shared EINLAGIG As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.EINLAGIG")
  Public Shared ZWEILAGIG As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.ZWEILAGIG")
  Public Shared EINLAGIG_CHRONOS As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.EINLAGIG_CHRONOS")
  Public Shared ZWEILAGIG_CHRONOS As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.ZWEILAGIG_CHRONOS")
  Public Shared EINLAGIG_TRAPEZ As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.EINLAGIG_TRAPEZ")
  Public Shared EINLAGIG_TRAPEZ_CHRONOS As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.EINLAGIG_TRAPEZ_CHRONOS")
  Public Shared AUFSTAENDERUNG_SUED As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.AUFSTAENDERUNG_SUED")
  Public Shared AUFSTAENDERUNG_OSTWEST As New Renvotro.Typ.Gestellsystem("Renvotro.Gestellsystem.AUFSTAENDERUNG_OSTWEST")

  ''' <summary>
  ''' Standardkonstruktor ohne die Übergabe eines Parameters
  ''' </summary>
  Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Konstruktor zum Festelgen des Namens des Artikels
  ''' </summary>
  ''' <param Name="p_TextKey">Der Name des Artikels</param>
  Sub New(ByVal p_TextKey As String)
    MyBase.New(p_TextKey)
  End Sub

  ''' <summary>
  ''' Shadows, so only calls typed as Renvotro.Typ.Gestellsystem reach this; the copy is an instance
  ''' of this type carrying only TextKey.
  ''' </summary>
  Shadows Function Copy() As Galnelio.Typ.Gestellsystem

    Return New Gestellsystem(Me.TextKey)

  End Function

  ''' <summary>
  ''' The clone is a Renvotro.Typ.Gestellsystem, as Copy returns it.
  ''' </summary>
  Public Overrides Function Clone() As Object
    Return Me.Copy
  End Function

End Class
End Namespace
