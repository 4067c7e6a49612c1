Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Kennwerte eines PV-Speichers, wie die Auslegung und die Speichersimulation sie lesen.
    ''' </summary>
    Public Interface IPvSpeicher
        Inherits Galnelio.Interface.Artikel.IArtikel

        ''' <summary>Gespeicherte Energie (Kapazität) in Wh.</summary>
        Property Energiespeicher As Double
        ''' <summary>Nutzbare Kapazität in Wh.</summary>
        Property Nutzkapazitaet As Double
        ''' <summary>Stunden im Jahr, für die der Ladezustand gezählt wird.</summary>
        Property StundenJahrSOC As Double
        ''' <summary>Stunden eines Zyklus, für die der Ladezustand gezählt wird.</summary>
        Property StundenZyklusSOC As Double
        Function getNennleistung_w() As Double
        Function getIstDeaktiviert() As Boolean
    End Interface

End Namespace
