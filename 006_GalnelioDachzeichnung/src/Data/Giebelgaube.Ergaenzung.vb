Namespace Data

Partial Class Giebelgaube

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Giebelgaube As Giebelgaube)
        MyBase.New(p_Giebelgaube)
        m_a_Breite_m = p_Giebelgaube.m_a_Breite_m
        m_d_Schraege_m = p_Giebelgaube.m_d_Schraege_m
        m_h_Hoehe_m = p_Giebelgaube.m_h_Hoehe_m
    End Sub

    ' Written from its caller DisturbObject.wandleAlteStoerobjekteInDZDLLDachObjekte (008, the old roof obstacles): a
    ' gable dormer from its start, the main roof's tilt (radians, as the old form passed it), its base line, its
    ' slanted side and its height on the roof; the five corners from the lower left follow from these (the walls rise
    ' to the height less the rise of the slanted sides over half the base, the ridge sits in the middle).
    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As System.Drawing.Image, ByVal p_BildAnzeigen As Boolean, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_HauptdachNeigung_rad As Double, ByVal p_a_Breite_m As Decimal, ByVal p_d_Schraege_m As Decimal, ByVal p_h_Hoehe_m As Decimal)
        Me.New(p_ID, p_Name, p_Bild, p_BildAnzeigen, p_startX_m, p_startY_m, p_a_Breite_m, p_d_Schraege_m, p_h_Hoehe_m, EckpunkteGiebel(p_startX_m, p_startY_m, p_a_Breite_m, p_d_Schraege_m, p_h_Hoehe_m))
    End Sub

    Private Shared Function EckpunkteGiebel(ByVal x As Decimal, ByVal y As Decimal, ByVal a As Decimal, ByVal d As Decimal, ByVal h As Decimal) As List(Of System.Drawing.PointF)
        Dim anstieg As Double = Math.Sqrt(Math.Max(0, CDbl(d) * CDbl(d) - CDbl(a) * CDbl(a) / 4))
        Dim wand As Single = CSng(Math.Max(0, CDbl(h) - anstieg))
        Return New List(Of System.Drawing.PointF) From {
            New System.Drawing.PointF(CSng(x), CSng(y)), New System.Drawing.PointF(CSng(x + a), CSng(y)),
            New System.Drawing.PointF(CSng(x + a), CSng(y) + wand), New System.Drawing.PointF(CSng(x + a / 2), CSng(y + h)),
            New System.Drawing.PointF(CSng(x), CSng(y) + wand)}
    End Function

End Class

End Namespace
