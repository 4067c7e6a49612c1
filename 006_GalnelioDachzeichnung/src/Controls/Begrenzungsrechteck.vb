Namespace Controls

    ''' <summary>
    ''' Das umschließende Rechteck einer Einheit (IGeneratorEinheit.RechteckBegrenzung) in cm der Zeichnung:
    ''' X von links nach rechts, Y von oben nach unten, wie Left_cm/Right_cm/Top_cm/Bottom_cm.
    ''' </summary>
    Public Class Begrenzungsrechteck
        Public Property Min_X As Single
        Public Property Max_X As Single
        Public Property Min_Y As Single
        Public Property Max_Y As Single
    End Class

End Namespace
