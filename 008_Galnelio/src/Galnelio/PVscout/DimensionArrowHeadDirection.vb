Namespace Galnelio.PVscout

  ''' <summary>
  ''' Richtung, in die die Spitze eines Maßpfeils zeigt.
  ''' </summary>
  Public Enum DimensionArrowHeadDirection
    Up
    Down
    Left
    Right
  End Enum

End Namespace
