' Gives a PV module control a ballast classification by zone, row and module position, starting at
' the north-corner defaults, plus its centre point in millimetres; the Kraftbeiwerte part adds
' nothing here.
Namespace Renvotro.Gestellsystem.Ballastberechnung

  Partial Public Class Kraftbeiwerte

  End Class

End Namespace

Namespace Renvotro.Dachzeichnung.Controls

  Public Class PVModulTriton
    Inherits Galnelio.Dachzeichnung.Controls.PVModul

    Sub New()
      MyBase.New()

      Me.Zone = Gestellsystem.Ballastberechnung.Zone.Nordecke
      Me.Reihe = Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
      Me.Modul = Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
    End Sub

    Public Property Zone As Gestellsystem.Ballastberechnung.Zone

    Public Property Reihe As Gestellsystem.Ballastberechnung.Reihe

    Public Property Modul As Gestellsystem.Ballastberechnung.Modul


    ''' <summary>
    ''' Centre is the top-left PositionInMM plus half of sizeInMM, e.g. (100, 200) with size 1000 x
    ''' 2000 gives (600, 1200).
    ''' </summary>
    Public ReadOnly Property Mittelpunkt_mm As System.Drawing.PointF
      Get
        Dim ul_mm As Point = Me.PositionInMM
        Return New PointF(
          CSng(ul_mm.X + sizeInMM.Width * 0.5),
          CSng(ul_mm.Y + sizeInMM.Height * 0.5))
      End Get
    End Property

  End Class

End Namespace
