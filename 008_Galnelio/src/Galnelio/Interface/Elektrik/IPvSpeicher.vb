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
        ' Used by the roof-area estimate, modPVscout.43: the values a simulated storage
        ' is set up with.
        Sub setLadezustand_Prozent(ByVal p_Ladezustand_Prozent As Double)
        Sub setMaxLeistung_w(ByVal p_MaxLeistung_w As Double)
        Sub setLadewirkungsgrad(ByVal p_Ladewirkungsgrad As Double)
        Sub setEntladewirkungsgrad(ByVal p_Entladewirkungsgrad As Double)
        Sub setBezeichnung(ByVal p_Bezeichnung As String)
        ' Used by the manual re-wiring, GUI/Auslegung/UserManuelleNachverschaltung.5: the
        ' values an empty storage is set up with (capacity and usable capacity in Wh, shares, name).
        Property Size As Double
        Property SizeNutzbar As Double
        Property Wirkungsgrad As Double
        Property Entladetiefe As Double
        Property Bezeichnung As String
    End Interface

End Namespace
