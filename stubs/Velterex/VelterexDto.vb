' Stand-in for the transfer classes (velterex.dto.mounting) of the Velterex mounting calculation library,
' which is not served as a package. It holds only the classes and members that 008's ModKonvertorVelterex
' builds the calculation request from and reads the result (rails, fasteners, products) back out of.
' Each class keeps what it is given and has a constructor without arguments for the XML serialiser.

Namespace Global.velterex.dto.mounting

    ''' <summary>
    ''' A whole calculation: general data, parameters, geometry and, once calculated, the result.
    ''' </summary>
    Public Class Velterex
        Public Property Allgemein As allg.Allgemein
        Public Property Parameter As params.Parameter
        Public Property Geometrie As geo.Geometrie
        Public Property Ergebnis As erg.Ergebnis
        Public Property Meldungen As List(Of String)

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Allgemein As allg.Allgemein, ByVal p_Parameter As params.Parameter, ByVal p_Geometrie As geo.Geometrie, ByVal p_Ergebnis As erg.Ergebnis, ByVal p_Meldungen As List(Of String))
            Allgemein = p_Allgemein
            Parameter = p_Parameter
            Geometrie = p_Geometrie
            Ergebnis = p_Ergebnis
            Meldungen = p_Meldungen
        End Sub
    End Class

End Namespace

Namespace Global.velterex.dto.mounting.allg

    Public Class Allgemein
        Public Property ProjektTyp As String
        Public Property Benutzername As String
        Public Property Passwort As String
        Public Property Klammerung As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_ProjektTyp As String, ByVal p_Benutzername As String, ByVal p_Passwort As String, ByVal p_Klammerung As Integer)
            ProjektTyp = p_ProjektTyp
            Benutzername = p_Benutzername
            Passwort = p_Passwort
            Klammerung = p_Klammerung
        End Sub
    End Class

End Namespace

Namespace Global.velterex.dto.mounting.geo

    ''' <summary>
    ''' A module of a string; position in mm from the roof's top-left corner.
    ''' </summary>
    Public Class Modul
        Public Property ID As Integer
        Public Property x As Double
        Public Property y As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_ID As Integer, ByVal p_x As Double, ByVal p_y As Double)
            ID = p_ID
            x = p_x
            y = p_y
        End Sub
    End Class

    ''' <summary>
    ''' A rail in mm from the roof's top-left corner.
    ''' </summary>
    Public Class Schiene
        Public Property StartX As Double
        Public Property StartY As Double
        Public Property EndeX As Double
        Public Property EndeY As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_StartX As Double, ByVal p_StartY As Double, ByVal p_EndeX As Double, ByVal p_EndeY As Double)
            StartX = p_StartX
            StartY = p_StartY
            EndeX = p_EndeX
            EndeY = p_EndeY
        End Sub
    End Class

    ''' <summary>
    ''' A rail of the lower layer of a cross-rail system, in mm as Schiene.
    ''' </summary>
    Public Class SchieneUntereLage
        Inherits Schiene

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_StartX As Double, ByVal p_StartY As Double, ByVal p_EndeX As Double, ByVal p_EndeY As Double)
            MyBase.New(p_StartX, p_StartY, p_EndeX, p_EndeY)
        End Sub
    End Class

    ''' <summary>
    ''' A fastener (roof hook) in mm from the roof's top-left corner.
    ''' </summary>
    Public Class Befestiger
        Public Property x As Double
        Public Property y As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_x As Double, ByVal p_y As Double)
            x = p_x
            y = p_y
        End Sub
    End Class

    Public Class Modulstrang
        Public Property Nummer As Integer
        Public Property [Module] As List(Of Modul)
        Public Property Schienen As List(Of Schiene)
        Public Property Befestiger As List(Of Befestiger)

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Nummer As Integer, ByVal p_Module As List(Of Modul), ByVal p_Schienen As List(Of Schiene), ByVal p_Befestiger As List(Of Befestiger))
            Nummer = p_Nummer
            [Module] = p_Module
            Schienen = p_Schienen
            Befestiger = p_Befestiger
        End Sub
    End Class

    Public Class Geometrie
        Public Property SchienenUntereLage As List(Of SchieneUntereLage)
        Public Property Modulstraenge As List(Of Modulstrang)

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_SchienenUntereLage As List(Of SchieneUntereLage), ByVal p_Modulstraenge As List(Of Modulstrang))
            SchienenUntereLage = p_SchienenUntereLage
            Modulstraenge = p_Modulstraenge
        End Sub
    End Class

End Namespace

Namespace Global.velterex.dto.mounting.params

    Public Class Projektstandort
        Public Property Projektname As String
        Public Property Projektnummer As String
        Public Property Kunde As String
        Public Property Strasse As String
        Public Property Postleitzahl As String
        Public Property Ort As String
        Public Property Land As String
        Public Property Breitengrad As Double
        Public Property Laengengrad As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Projektname As String, ByVal p_Projektnummer As String, ByVal p_Kunde As String, ByVal p_Strasse As String, ByVal p_Postleitzahl As String, ByVal p_Ort As String, ByVal p_Land As String, ByVal p_Breitengrad As Double, ByVal p_Laengengrad As Double)
            Projektname = p_Projektname
            Projektnummer = p_Projektnummer
            Kunde = p_Kunde
            Strasse = p_Strasse
            Postleitzahl = p_Postleitzahl
            Ort = p_Ort
            Land = p_Land
            Breitengrad = p_Breitengrad
            Laengengrad = p_Laengengrad
        End Sub
    End Class

    Public Class Modulparameter
        Public Property Bezeichnung As String
        Public Property Hersteller As String
        Public Property Laenge_mm As Integer
        Public Property Breite_mm As Integer
        Public Property Hoehe_mm As Integer
        Public Property Gewicht_kg As Double
        Public Property Rahmen As Integer
        Public Property Leistung_W As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Bezeichnung As String, ByVal p_Hersteller As String, ByVal p_Laenge_mm As Integer, ByVal p_Breite_mm As Integer, ByVal p_Hoehe_mm As Integer, ByVal p_Gewicht_kg As Double, ByVal p_Rahmen As Integer, ByVal p_Leistung_W As Double)
            Bezeichnung = p_Bezeichnung
            Hersteller = p_Hersteller
            Laenge_mm = p_Laenge_mm
            Breite_mm = p_Breite_mm
            Hoehe_mm = p_Hoehe_mm
            Gewicht_kg = p_Gewicht_kg
            Rahmen = p_Rahmen
            Leistung_W = p_Leistung_W
        End Sub
    End Class

    ''' <summary>
    ''' A rafter: its centre line x in mm.
    ''' </summary>
    Public Class Sparren
        Public Property x As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_x As Integer)
            x = p_x
        End Sub
    End Class

    ''' <summary>
    ''' A purlin: its centre line y in mm from the roof top.
    ''' </summary>
    Public Class Pfette
        Public Property y As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_y As Integer)
            y = p_y
        End Sub
    End Class

    ''' <summary>
    ''' A raised seam of a sheet-metal roof: its centre line x in mm.
    ''' </summary>
    Public Class Hochsicke
        Public Property x As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_x As Integer)
            x = p_x
        End Sub
    End Class

    ''' <summary>
    ''' An obstacle on the roof, in mm from the roof's top-left corner.
    ''' </summary>
    Public Class Stoerobjekt
        Public Property x As Integer
        Public Property y As Integer
        Public Property Breite As Integer
        Public Property Hoehe As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_x As Integer, ByVal p_y As Integer, ByVal p_Breite As Integer, ByVal p_Hoehe As Integer)
            x = p_x
            y = p_y
            Breite = p_Breite
            Hoehe = p_Hoehe
        End Sub
    End Class

    Public Class Dachgeruest
        Public Property Sparren As List(Of Sparren)
        Public Property Pfetten As List(Of Pfette)
        Public Property Hochsicken As List(Of Hochsicke)
        Public Property Stoerobjekte As List(Of Stoerobjekt)

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Sparren As List(Of Sparren), ByVal p_Pfetten As List(Of Pfette), ByVal p_Hochsicken As List(Of Hochsicke), ByVal p_Stoerobjekte As List(Of Stoerobjekt))
            Sparren = p_Sparren
            Pfetten = p_Pfetten
            Hochsicken = p_Hochsicken
            Stoerobjekte = p_Stoerobjekte
        End Sub
    End Class

    Public Class Gebaeudeparameter
        Public Property Dachform As Integer
        Public Property Breite_mm As Integer
        Public Property Laenge_mm As Integer
        Public Property Tiefe_mm As Integer
        Public Property Hoehe_mm As Integer
        Public Property Neigung_grad As Integer
        Public Property WalmNeigung_grad As Integer
        Public Property BlechDicke_mm As Double
        Public Property Stahlqualitaet As String
        Public Property Materialart As Integer
        Public Property MaterialUnterkonstruktion As Integer
        Public Property Dacheindeckung As Integer
        Public Property TypUnterkonstruktion As Integer
        Public Property DickeUnterkonstruktion As Integer
        Public Property HochsickenHoehe As Integer
        Public Property Reserve As Integer
        Public Property StahlqualitaetNr As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Dachform As Integer, ByVal p_Breite_mm As Integer, ByVal p_Laenge_mm As Integer, ByVal p_Tiefe_mm As Integer, ByVal p_Hoehe_mm As Integer, ByVal p_Neigung_grad As Integer,
                       ByVal p_WalmNeigung_grad As Integer, ByVal p_BlechDicke_mm As Double, ByVal p_Stahlqualitaet As String, ByVal p_Materialart As Integer, ByVal p_MaterialUnterkonstruktion As Integer,
                       ByVal p_Dacheindeckung As Integer, ByVal p_TypUnterkonstruktion As Integer, ByVal p_DickeUnterkonstruktion As Integer, ByVal p_HochsickenHoehe As Integer, ByVal p_Reserve As Integer,
                       ByVal p_StahlqualitaetNr As Integer)
            Dachform = p_Dachform
            Breite_mm = p_Breite_mm
            Laenge_mm = p_Laenge_mm
            Tiefe_mm = p_Tiefe_mm
            Hoehe_mm = p_Hoehe_mm
            Neigung_grad = p_Neigung_grad
            WalmNeigung_grad = p_WalmNeigung_grad
            BlechDicke_mm = p_BlechDicke_mm
            Stahlqualitaet = p_Stahlqualitaet
            Materialart = p_Materialart
            MaterialUnterkonstruktion = p_MaterialUnterkonstruktion
            Dacheindeckung = p_Dacheindeckung
            TypUnterkonstruktion = p_TypUnterkonstruktion
            DickeUnterkonstruktion = p_DickeUnterkonstruktion
            HochsickenHoehe = p_HochsickenHoehe
            Reserve = p_Reserve
            StahlqualitaetNr = p_StahlqualitaetNr
        End Sub
    End Class

    Public Class Feldparameter
        Public Property Modulausrichtung As Integer
        Public Property Schienenausrichtung As Integer
        Public Property Kreuzschiene As Integer
        Public Property ArtikelnummerDachhaken As String
        Public Property FarbeSchiene As Integer
        Public Property FarbeKlemme As Integer
        Public Property FarbeVerbinder As Integer
        Public Property AbstandModule_mm As Integer
        Public Property AnzahlWerkzeuge As Integer
        Public Property ZuschnittDeaktiviert As Integer
        Public Property Befestigungsintervall As Integer
        Public Property Schienenlaenge3200 As Integer
        Public Property Kantenclip As Integer
        Public Property Endkappe As Integer
        Public Property FarbeEndkappe As Integer
        Public Property MetaSoleTyp As String
        Public Property Winkeltyp As Integer
        Public Property SchienenKlemmeTyp As Integer
        Public Property SchienenKlemmeTypUntereLage As Integer
        Public Property Bemerkung As String
        Public Property Dachhakenabstand_mm As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Modulausrichtung As Integer, ByVal p_Schienenausrichtung As Integer, ByVal p_Kreuzschiene As Integer, ByVal p_ArtikelnummerDachhaken As String,
                       ByVal p_FarbeSchiene As Integer, ByVal p_FarbeKlemme As Integer, ByVal p_FarbeVerbinder As Integer, ByVal p_AbstandModule_mm As Integer, ByVal p_AnzahlWerkzeuge As Integer,
                       ByVal p_ZuschnittDeaktiviert As Integer, ByVal p_Befestigungsintervall As Integer, ByVal p_Schienenlaenge3200 As Integer, ByVal p_Kantenclip As Integer, ByVal p_Endkappe As Integer,
                       ByVal p_FarbeEndkappe As Integer, ByVal p_MetaSoleTyp As String, ByVal p_Winkeltyp As Integer, ByVal p_SchienenKlemmeTyp As Integer, ByVal p_SchienenKlemmeTypUntereLage As Integer,
                       ByVal p_Bemerkung As String, ByVal p_Dachhakenabstand_mm As Integer)
            Modulausrichtung = p_Modulausrichtung
            Schienenausrichtung = p_Schienenausrichtung
            Kreuzschiene = p_Kreuzschiene
            ArtikelnummerDachhaken = p_ArtikelnummerDachhaken
            FarbeSchiene = p_FarbeSchiene
            FarbeKlemme = p_FarbeKlemme
            FarbeVerbinder = p_FarbeVerbinder
            AbstandModule_mm = p_AbstandModule_mm
            AnzahlWerkzeuge = p_AnzahlWerkzeuge
            ZuschnittDeaktiviert = p_ZuschnittDeaktiviert
            Befestigungsintervall = p_Befestigungsintervall
            Schienenlaenge3200 = p_Schienenlaenge3200
            Kantenclip = p_Kantenclip
            Endkappe = p_Endkappe
            FarbeEndkappe = p_FarbeEndkappe
            MetaSoleTyp = p_MetaSoleTyp
            Winkeltyp = p_Winkeltyp
            SchienenKlemmeTyp = p_SchienenKlemmeTyp
            SchienenKlemmeTypUntereLage = p_SchienenKlemmeTypUntereLage
            Bemerkung = p_Bemerkung
            Dachhakenabstand_mm = p_Dachhakenabstand_mm
        End Sub
    End Class

    ''' <summary>
    ''' Loads: height above sea level, terrain, wind, the roof zone edges a to h in mm (sent twice,
    ''' for wind and for snow), snow and the distances to coast and town.
    ''' </summary>
    Public Class Lastparameter
        Public Property HoeheUeberNN_m As Double
        Public Property Gelaende As Integer
        Public Property Windzone As Integer
        Public Property Windgeschwindigkeit As Double
        Public Property Topographie As Double
        Public Property Wind_e_mm As Double
        Public Property Wind_d_mm As Double
        Public Property Wind_a_mm As Double
        Public Property Wind_c_mm As Double
        Public Property Wind_b_mm As Double
        Public Property Schnee_e_mm As Double
        Public Property Schnee_f_mm As Double
        Public Property Schnee_g_mm As Double
        Public Property Schnee_h_mm As Double
        Public Property Schnee_a_mm As Double
        Public Property Schnee_b_mm As Double
        Public Property Schnee_c_mm As Double
        Public Property Schnee_d_mm As Double
        Public Property Schneezone As Integer
        Public Property Reserve As Integer
        Public Property Schneelast_kN As Double
        Public Property TieflandNord As Integer
        Public Property AbstandKueste_m As Double
        Public Property AbstandStadtrand_m As Double
        Public Property ReduzierteWindlast As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_HoeheUeberNN_m As Double, ByVal p_Gelaende As Integer, ByVal p_Windzone As Integer, ByVal p_Windgeschwindigkeit As Double, ByVal p_Topographie As Double,
                       ByVal p_Wind_e_mm As Double, ByVal p_Wind_d_mm As Double, ByVal p_Wind_a_mm As Double, ByVal p_Wind_c_mm As Double, ByVal p_Wind_b_mm As Double,
                       ByVal p_Schnee_e_mm As Double, ByVal p_Schnee_f_mm As Double, ByVal p_Schnee_g_mm As Double, ByVal p_Schnee_h_mm As Double, ByVal p_Schnee_a_mm As Double,
                       ByVal p_Schnee_b_mm As Double, ByVal p_Schnee_c_mm As Double, ByVal p_Schnee_d_mm As Double, ByVal p_Schneezone As Integer, ByVal p_Reserve As Integer,
                       ByVal p_Schneelast_kN As Double, ByVal p_TieflandNord As Integer, ByVal p_AbstandKueste_m As Double, ByVal p_AbstandStadtrand_m As Double, ByVal p_ReduzierteWindlast As Integer)
            HoeheUeberNN_m = p_HoeheUeberNN_m
            Gelaende = p_Gelaende
            Windzone = p_Windzone
            Windgeschwindigkeit = p_Windgeschwindigkeit
            Topographie = p_Topographie
            Wind_e_mm = p_Wind_e_mm
            Wind_d_mm = p_Wind_d_mm
            Wind_a_mm = p_Wind_a_mm
            Wind_c_mm = p_Wind_c_mm
            Wind_b_mm = p_Wind_b_mm
            Schnee_e_mm = p_Schnee_e_mm
            Schnee_f_mm = p_Schnee_f_mm
            Schnee_g_mm = p_Schnee_g_mm
            Schnee_h_mm = p_Schnee_h_mm
            Schnee_a_mm = p_Schnee_a_mm
            Schnee_b_mm = p_Schnee_b_mm
            Schnee_c_mm = p_Schnee_c_mm
            Schnee_d_mm = p_Schnee_d_mm
            Schneezone = p_Schneezone
            Reserve = p_Reserve
            Schneelast_kN = p_Schneelast_kN
            TieflandNord = p_TieflandNord
            AbstandKueste_m = p_AbstandKueste_m
            AbstandStadtrand_m = p_AbstandStadtrand_m
            ReduzierteWindlast = p_ReduzierteWindlast
        End Sub
    End Class

    Public Class Parameter
        Public Property Projektstandort As Projektstandort
        Public Property Modulparameter As Modulparameter
        Public Property Lastparameter As Lastparameter
        Public Property Gebaeudeparameter As Gebaeudeparameter
        Public Property Dachgeruest As Dachgeruest
        Public Property Feldparameter As Feldparameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Projektstandort As Projektstandort, ByVal p_Modulparameter As Modulparameter, ByVal p_Lastparameter As Lastparameter,
                       ByVal p_Gebaeudeparameter As Gebaeudeparameter, ByVal p_Dachgeruest As Dachgeruest, ByVal p_Feldparameter As Feldparameter)
            Projektstandort = p_Projektstandort
            Modulparameter = p_Modulparameter
            Lastparameter = p_Lastparameter
            Gebaeudeparameter = p_Gebaeudeparameter
            Dachgeruest = p_Dachgeruest
            Feldparameter = p_Feldparameter
        End Sub
    End Class

End Namespace

Namespace Global.velterex.dto.mounting.erg

    ''' <summary>
    ''' A product of the calculated parts list: SAP number, count, packing unit and, for rails cut
    ''' to length, the cut length in mm (0 for whole articles).
    ''' </summary>
    Public Class Produkt
        Public Property SAPNummer As String
        Public Property Anzahl As Double
        Public Property Verpackungseinheit As Double
        Public Property LaengeZuschnitt As Double

        Public Sub New()
        End Sub
    End Class

    Public Class Ergebnis
        Public Property Produkte As New List(Of Produkt)

        Public Sub New()
        End Sub
    End Class

End Namespace
