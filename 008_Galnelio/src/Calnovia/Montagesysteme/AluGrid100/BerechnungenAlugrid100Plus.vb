' Raises the module support height for the AluGrid100 Plus variant by adding a looked-up carrier
' profile height. The base class reads HoeheModulauflager_mm through Me, so this override flows
' into the resulting height, the real angle, the Ausladung and the rail length.
Namespace Calnovia.Montagesysteme.AluGrid100
Public Class BerechnungenAlugrid100Plus
    Inherits Calnovia.Montagesysteme.AluGrid100.Berechnungen


    Public Sub New(ByVal p_PvModul As Galnelio.Artikel.PVModul, ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel)
        MyBase.New(p_PvModul, p_Aufstaenderungswinkel)

    End Sub

    Public Overrides ReadOnly Property HoeheModulauflager_mm() As Double
        Get
            Dim articleNumberTrapezblech As String
            Dim trapezblechHoehe_mm As Double = 0
            ' The fixed base height of 5.7 mm replaces the base class's per-angle values of 7.3
            ' and 7.0.
            Dim modulauflagerHoehe_mm As Double = 5.7

            'Modultrag-Profil, um Neigungswinkel zu erreichen
            articleNumberTrapezblech = PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Artnum((Me.Aufstaenderungswinkel_Wert_Grad), Convert.ToInt32(Me.PvModul.Laenge_mm))
            trapezblechHoehe_mm = PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Hoehe_mm(articleNumberTrapezblech)

            Return modulauflagerHoehe_mm + trapezblechHoehe_mm
        End Get
    End Property

End Class
End Namespace
