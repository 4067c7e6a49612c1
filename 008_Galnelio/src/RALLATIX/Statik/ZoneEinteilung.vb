' Divides a roof face into corner and edge zones sized from roof width, roof height and height
' above ground, then classifies a module field by its distances to the roof's left, right and
' bottom edges. The constructor computes the zone sizes once, and both tests compare only against
' those sizes.
Namespace RALLATIX.Statik
 Public Class ZoneEinteilung


    Private m_Dachbreite_mm As Double
    Private m_Dachhoehe_mm As Double
    Private m_DachhoeheUeberGOK As Double
    Private m_Dachneigung_Grad As Double

    ' These dimensions are related to the worst case scenario.

    Private m_BreiteAussen_mm As Double
    Private m_BreiteInnen_mm As Double

    Private m_HoeheAussen_mm As Double
    Private m_HoeheInnen_mm As Double

    Sub New(ByVal p_Dachbreite_mm As Double, ByVal p_Dachhoehe_mm As Double, ByVal p_DachhoeheUeberGOK As Double, ByVal p_Dachneigung_Grad As Double)

      Me.m_Dachbreite_mm = p_Dachbreite_mm
      Me.m_Dachhoehe_mm = p_Dachhoehe_mm
      Me.m_DachhoeheUeberGOK = p_DachhoeheUeberGOK
      Me.m_Dachneigung_Grad = p_Dachneigung_Grad

      Me.UpdateEinteilungen()

    End Sub

    Public ReadOnly Property BreiteAussen_mm() As Double
      Get
        Return Me.m_BreiteAussen_mm
      End Get
    End Property
    Public ReadOnly Property BreiteInnen_mm() As Double
      Get
        Return Me.m_BreiteInnen_mm
      End Get
    End Property

    Public ReadOnly Property HoeheAussen_mm() As Double
      Get
        Return Me.m_HoeheAussen_mm
      End Get
    End Property
    Public ReadOnly Property HoeheInnen_mm() As Double
      Get
        Return Me.m_HoeheInnen_mm
      End Get
    End Property

    Private Sub UpdateEinteilungen()
      ' The smaller of the roof dimension and twice the height above ground governs, so that
      ' height must be in millimetres too; width 12000, height 5000 and 8000 above ground give
      ' 12000 and 10000.
      Dim BreiteGesamt_mm As Double = Math.Min(Me.m_Dachbreite_mm, 2 * Me.m_DachhoeheUeberGOK)
      Dim HoeheGesamt_mm As Double = Math.Min(Me.m_Dachhoehe_mm * 2, 2 * Me.m_DachhoeheUeberGOK)
      Me.m_BreiteAussen_mm = BreiteGesamt_mm / 4
      ' Outer zones take a quarter and inner zones a tenth, and heights are divided by the slope's
      ' cosine; at 30 degrees the example gives 3000 and 1200 wide, about 2887 and 1155 high.
      Me.m_HoeheAussen_mm = HoeheGesamt_mm / 4 / Math.Cos(Me.m_Dachneigung_Grad * Math.PI / 180)

      Me.m_BreiteInnen_mm = BreiteGesamt_mm / 10
      Me.m_HoeheInnen_mm = HoeheGesamt_mm / 10 / Math.Cos(Me.m_Dachneigung_Grad * Math.PI / 180)
    End Sub

    Public Function IstInEckbereich(ByVal p_RoofLeft_mm As Double, ByVal p_RoofRight_mm As Double, ByVal p_RoofTop_mm As Double, ByVal p_RoofBottom_mm As Double, ByVal p_ModulFeld As Galnelio.Dachzeichnung.Controls.ModulField) As Boolean

      ' Each bottom corner is an L shape, inner width by outer height or outer width by inner
      ' height; the comparisons are strict.
      Return ( _
        (p_ModulFeld.Left_mm - p_RoofLeft_mm < Me.m_BreiteInnen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm < Me.m_HoeheAussen_mm) OrElse _
       (p_RoofRight_mm - p_ModulFeld.Right_mm < Me.m_BreiteInnen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm < Me.m_HoeheAussen_mm) OrElse _
         (p_ModulFeld.Left_mm - p_RoofLeft_mm < Me.m_BreiteAussen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm < Me.m_HoeheInnen_mm) OrElse _
       (p_RoofRight_mm - p_ModulFeld.Right_mm < Me.m_BreiteAussen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm < Me.m_HoeheInnen_mm) _
     )

    End Function

    Public Function IstInRandbereich(ByVal p_RoofLeft_mm As Double, ByVal p_RoofRight_mm As Double, ByVal p_RoofTop_mm As Double, ByVal p_RoofBottom_mm As Double, ByVal p_ModulFeld As Galnelio.Dachzeichnung.Controls.ModulField) As Boolean

      ' This covers side strips above the corner height and the bottom strip between both outer
      ' widths; a distance exactly at a limit fails both its corner and edge term.
      Return (p_ModulFeld.Left_mm - p_RoofLeft_mm < Me.m_BreiteInnen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm > Me.m_HoeheAussen_mm) OrElse _
          (p_RoofRight_mm - p_ModulFeld.Right_mm < Me.m_BreiteInnen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm > Me.m_HoeheAussen_mm) OrElse _
      (p_RoofRight_mm - p_ModulFeld.Right_mm > Me.m_BreiteAussen_mm And p_ModulFeld.Left_mm - p_RoofLeft_mm > Me.m_BreiteAussen_mm And p_RoofBottom_mm - p_ModulFeld.Bottom_mm < Me.m_HoeheInnen_mm)

    End Function


  End Class
End Namespace
