Namespace Galnelio.Controls

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (GUI/PVGenerator/UserStoerobjekt, initSlider): ein Schieberegler, dessen Grafik in
    ''' einer Farbe neu aufgebaut wird.
    ''' </summary>
    Public Class TrackBar
        Inherits System.Windows.Forms.TrackBar

        Public Sub rebuildSliderGraphic(ByVal p_Farbe As System.Drawing.Color)
            Me.BackColor = p_Farbe
        End Sub

    End Class

End Namespace
