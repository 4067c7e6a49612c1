Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Ballast of a module as the roof drawing shows it: count, label, colour and the values at
    ''' its sides (Double.MinValue marks a side without a value).
    ''' </summary>
    Public Interface IBallastierung
        Inherits System.ICloneable, System.IEquatable(Of IBallastierung), System.Xml.Serialization.IXmlSerializable
        ReadOnly Property Anzahl As Integer
        ReadOnly Property Beschriftung As String
        ReadOnly Property Color As System.Drawing.Color
        ReadOnly Property Lila As Double
        ReadOnly Property Rauch As Double
        ReadOnly Property Blau As Double
        ReadOnly Property Orange As Double
        ReadOnly Property Gelb As Double
        Property Ballast_kg() As Double
        Property Ballast_Verteilt_Links_kg() As Double
        Property Ballast_Verteilt_Oben_kg() As Double
        Property Ballast_Verteilt_Rechts_kg() As Double
        Property Ballast_Verteilt_Unten_kg() As Double
        ''' <summary>Ballast category, its marking colour and the note the ballast fields set and read.</summary>
        Property Kategorie() As Integer
        Property KennzeichnungsFarbe() As System.Drawing.Color
        Property Zusatz() As String
        ReadOnly Property ContextmenuAnzeigen() As Boolean
    End Interface

End Namespace
