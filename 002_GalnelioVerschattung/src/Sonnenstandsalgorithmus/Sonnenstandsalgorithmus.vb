Namespace Sonnenstandsalgorithmus
    ''' <summary>
    ''' Basis aller Sonnenstandsalgorithmen: Azimut und Sonnenhöhe in Grad für Zeitpunkt und Ort
    ''' </summary>
    Public MustInherit Class Sonnenstandsalgorithmus
        Implements System.Xml.Serialization.IXmlSerializable

        Public MustOverride Function Copy() As Sonnenstandsalgorithmus

        ' The settings (Galnelio.Settings, VerschattungSonnenstandsalgorithmus) keep the algorithm as
        ' the type named in its element, which holds nothing more.
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_XmlReader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            p_XmlReader.Skip()
        End Sub

        Public Sub WriteXml(ByVal p_XmlWriter As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        End Sub

        Public MustOverride Sub SunPosition(ByRef r_SunAzimuth As Double, ByRef r_SunHeight As Double, ByVal p_td As Date, ByVal p_lat As Double, ByVal p_lon As Double, ByVal p_timezone As Double)

        ''' <summary>
        ''' Sucht am Tag von p_Datum minutengenau den ersten und letzten Zeitpunkt, an dem die Sonne
        ''' mindestens p_MinimaleElevationUeberHorizont_grad über dem Horizont und mindestens
        ''' p_MinimaleElevationUeberDach_grad über der Fläche (Ausrichtung als Azimut, Süd = 180,
        ''' und Neigung) steht. Erreicht sie das an dem Tag nie, bleiben r_Start und r_Ende unverändert.
        ''' </summary>
        Public Sub calcSunRiseSetAndSunSet(ByVal p_Datum As Date, ByVal p_zeitZone As Double, ByVal p_lat As Double, ByVal p_lon As Double, ByVal p_Ausrichtung_grad As Double, ByVal p_Neigung_grad As Double, ByVal p_MinimaleElevationUeberHorizont_grad As Double, ByVal p_MinimaleElevationUeberDach_grad As Double, ByRef r_Start As Date, ByRef r_Ende As Date)
            Dim tag As Date = p_Datum.Date
            Dim gefunden As Boolean = False
            Dim erster As Date
            Dim letzter As Date
            Dim azimut, hoehe As Double
            For i As Integer = 0 To 24 * 60 - 1
                Dim zeitpunkt As Date = tag.AddMinutes(i)
                SunPosition(azimut, hoehe, zeitpunkt, p_lat, p_lon, p_zeitZone)
                ' Sinus der Sonnenhöhe über der geneigten Fläche
                Dim sinUeberDach As Double = System.Math.Cos(Galnelio.Helper.Math.rad(hoehe)) * System.Math.Sin(Galnelio.Helper.Math.rad(p_Neigung_grad)) * System.Math.Cos(Galnelio.Helper.Math.rad(azimut - p_Ausrichtung_grad)) _
                    + System.Math.Sin(Galnelio.Helper.Math.rad(hoehe)) * System.Math.Cos(Galnelio.Helper.Math.rad(p_Neigung_grad))
                If hoehe >= p_MinimaleElevationUeberHorizont_grad AndAlso sinUeberDach >= System.Math.Sin(Galnelio.Helper.Math.rad(p_MinimaleElevationUeberDach_grad)) Then
                    If Not gefunden Then erster = zeitpunkt
                    letzter = zeitpunkt
                    gefunden = True
                End If
            Next
            If gefunden Then
                r_Start = erster
                r_Ende = letzter
            End If
        End Sub
    End Class
End Namespace
