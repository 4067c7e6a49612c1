Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Angaben, die die Modulauswahl (UserAuswahlModul.schreibeModuldetails) zum gewählten Modul
    ''' zeigt, aus den Feldern des Moduls.
    ''' </summary>
    Partial Public Class PVModul

        Public Function GetPVModulHerstellerName() As String
            Return Me.Hersteller
        End Function

        Public Function GetModulBezeichnung() As String
            If Me.Bezeichnung Is Nothing Then Return String.Empty
            Return Me.Bezeichnung.ToString()
        End Function

        ''' <summary>Länge x Breite in mm, z. B. "1650 x 992".</summary>
        Public Function GetModuldimension() As String
            Return String.Format("{0} x {1}", Me.Laenge_mm, Me.Breite_mm)
        End Function

        Public Function GetModulDicke() As Decimal
            Return Me.Dicke_mm
        End Function

        Public Function GetModulgewicht() As Decimal
            Return Me.Gewicht_Kg
        End Function

        ''' <summary>Gewicht je Modulfläche (kg/m²), z. B. 18,6 kg auf 1,64 m² ergibt 11,34; ohne Fläche 0.</summary>
        Public Function GetModulgewichtFlaechebezogen() As Decimal
            If Me.Flaeche_m2 <= 0D Then Return 0D
            Return System.Math.Round(Me.Gewicht_Kg / Me.Flaeche_m2, 2)
        End Function

        Public Function GetModulleistung() As Decimal
            Return Me.Nennleistung
        End Function

        Public Function GetModulwirkungsgrad() As Decimal
            Return Me.Wirkungsgrad
        End Function

        Public Function GetZellenanzahl() As Integer
            Return Me.ZellenInReihe
        End Function

        Public Function GetSolarZellArt() As String
            Return Me.Technologie.ToString()
        End Function

        ''' <summary>Die Schutzart-Bewertung (IP) des Moduls, die die Moduldetails zeigen: gehaltener Text, leer bis die Daten ihn setzen (aus FrmAuswahlModul geschrieben).</summary>
        Public Property IPBewertung As String = String.Empty

        ''' <summary>Die Einspeisevergütung, die die Moduldetails zeigen: gehaltener Wert, 0 bis die Daten ihn setzen (aus FrmAuswahlModul geschrieben).</summary>
        Public Property EEG As Decimal

    End Class

End Namespace
