Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung


Namespace LANDANEX.Modulfeld
Partial Public Class FlexOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld


#Region "Methoden Bodenschienen"

    ' Eckpunkte des Modulfeldes (Pixel) und die geodätischen Höhen (cm), die setzeBodenschienen setzt.
    Private ecke_links_oben As Point
    Private ecke_rechts_oben As Point
    Private ecke_links_unten As Point
    Private ecke_rechts_unten As Point
    Private geodaetischeHoeheModulOben As Single
    Private geodaetischeHoeheBodenschieneOben As Single
    Private geodaetischeHoeheBodenschieneUnten As Single
    Private _y_schiene_ober_pixel As Single
    Private _y_schiene_unter_pixel As Single


#Region "setzeBodenschienen"

    ''' <summary>
    ''' Entry point that takes the rail width and vertical spacing from the rack and the span and
    ''' height from the field, then places both ground rails.
    ''' </summary>
    Public Overridable Sub setzeBodenschienen()

        Me.setzeBodenschienen(Me.Gestellsystem.SchienenbreiteEindimensional_m,
                              Me.Gestellsystem.VertikalAbstand_m(True),
                              Me.RoofElemente,
                              Me.Skalierungsfaktor,
                              Me.getSpannweite_m,
                              Me.Oben_m,
                              Me.Unten_m,
                              Me.MaximaleHoehe_m)

    End Sub

    Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, ByVal VertikalAbstand_m As Single, _
                                   ByVal p_RoofElemMod As RoofElemente, _
                                       ByVal p_skalierungsFaktor As Single, _
                                       ByVal p_Spannweite_m As Double, ByVal p_YPosModulfeldOben_m As Double, _
                                       ByVal p_YPosModulfeldUnten_m As Double, ByVal p_ModulfeldHoehe As Double)

        Dim p_YPosBodenschieneOben As Double ' in [M] -  nehmen wir nicht !!!!, denn wir messen mit dieser Variable nur die Verschiebung zum 1. Raster nach OBEN, weil bei Bodenschienen anders
        ' For a rail width up to 1.5, the upper rail sits half a vertical spacing from the field
        ' top. For wider rails, the rail block (width times spacing) is centred in the field
        ' height.
        If SchienenbreiteEindimensional_m <= 1.5 Then
            p_YPosBodenschieneOben = p_YPosModulfeldOben_m - (VertikalAbstand_m / 2)
        Else ' > 1.5
            ' Example: a field height of 4 m with width 2 and spacing 1.5 gives a 3 m block and a
            ' 0.5 m margin, so the rail lies at Unten plus 0.5 m.
            p_YPosBodenschieneOben = p_YPosModulfeldUnten_m + ((p_ModulfeldHoehe - (SchienenbreiteEindimensional_m * VertikalAbstand_m)) / 2)

        End If

        ' Eckpunkte des Modulfeldes im PICTUREBOX EREIGNISBEREICH 
        ecke_links_oben = New Point(0, 0)
        ' CInt rounds to the nearest integer, with halves going to even. It throws
        ' OverflowException if the scale times the span leaves the Int32 range.
        ecke_rechts_oben = New Point(CInt(Me.Skalierungsfaktor * p_Spannweite_m), 0)
        ecke_links_unten = New Point(0, CInt(Me.Skalierungsfaktor * p_ModulfeldHoehe))
        ecke_rechts_unten = New Point(CInt(Me.Skalierungsfaktor * p_Spannweite_m), CInt(Me.Skalierungsfaktor * p_ModulfeldHoehe))


        ' Höhe des Moduls geodätisch in M
        geodaetischeHoeheModulOben = CSng(p_RoofElemMod.RoofTop_mm / 1000)

        ' Höhe der geodätischen Unterkante oberen Bodenschiene relativ zur Modul-Oberkante, zeichnerisch gesehen !!!!!!!!!!!!
        geodaetischeHoeheBodenschieneOben = geodaetischeHoeheModulOben - CSng(p_YPosBodenschieneOben)

        ' Höhe der geodätischen Linie obere Bodenschiene relativ zum Modulfeldende, zeichnerisch gesehen !!!!!!!!!!!!
        geodaetischeHoeheBodenschieneUnten = geodaetischeHoeheBodenschieneOben - (SchienenbreiteEindimensional_m * VertikalAbstand_m)


        ' Obere Bodenschiene in Pixel umrechnen
        Me._y_schiene_ober_pixel = Me.Skalierungsfaktor * geodaetischeHoeheBodenschieneOben
        ' Obere Bodenschiene auf PICTUREBOX abbilden
        Me.ecke_links_oben.Y = CInt(Me._y_schiene_ober_pixel)
        Me.ecke_rechts_oben.Y = CInt(Me._y_schiene_ober_pixel)

        ' Untere Bodenschiene in Pixel umrechnen
        Me._y_schiene_unter_pixel = Me.Skalierungsfaktor * (geodaetischeHoeheBodenschieneOben - (SchienenbreiteEindimensional_m * VertikalAbstand_m))

        ' Untere Bodenschiene auf PICTUREBOX abbilden
        Me.ecke_links_unten.Y = CInt(Me._y_schiene_unter_pixel)
        Me.ecke_rechts_unten.Y = CInt(Me._y_schiene_unter_pixel)


        ' Die Klemmen sind nur punktmässig für die Gestellsystem.SchienenbreiteEindimensional_m +1 berechnet worden 
        ' nun müssen die Punkte jeweils um eine Schienenbreite nach unten relativ zur oberen Bodenschiene verschoben werden
        ' dann steht das Look-Up-Struktur-Array, das beide Bodenschienen beinhaltet.


#Region "Klemmenposition Basierend auf dem Grundriss des Ausgangsrasters"

        Dim Rasterlinie_DU As Single
        Dim Hoehe_punkt As Double
        Dim Laenge As Single


        ' Eck-punkte auf das Ausgangs-Grundriss Raster abbilden
        Rasterlinie_DU = CSng(p_RoofElemMod.RoofBottom_mm / 1000)

        Laenge = Me.Skalierungsfaktor * Me.getSpannweite_m

        ' der Punkt oben
        Hoehe_punkt = -(Rasterlinie_DU - p_YPosBodenschieneOben)

        ' jetzt die Höhe abändern und die Punkte eintragen
        ecke_links_oben.Y = CInt(Me.Skalierungsfaktor * CSng(Hoehe_punkt))
        ecke_rechts_oben.Y = CInt(Me.Skalierungsfaktor * CSng(Hoehe_punkt))

        ' der Punkt unten - aber um eine Schienenbreite vertikal verschoben .
        Hoehe_punkt = Hoehe_punkt + (SchienenbreiteEindimensional_m * VertikalAbstand_m)
        ' The lower rail lies one rail block (width times spacing) from the upper one. With width
        ' 1, spacing 1.2 and scale 100, that is 120 pixels.
        ecke_links_unten.Y = CInt(Me.Skalierungsfaktor * CSng(Hoehe_punkt))
        ecke_rechts_unten.Y = CInt(Me.Skalierungsfaktor * CSng(Hoehe_punkt))
        ' Die y-Koordinaten der oberen und unteren Schiene sind nun definiert 

#End Region

    End Sub

#End Region

#End Region

End Class
End Namespace
