Namespace Galnelio.Artikel

    ' Used by the callers of IPvSpeicher's setters (modPVscout.43): a storage set up for a simulation
    ' holds its state of charge and its maximum power; the efficiencies and the label are its own.
    Partial Public Class PvSpeicher

        ''' <summary>Ladezustand zu Beginn der Simulation in %.</summary>
        Public Property Ladezustand_Prozent As Double

        ''' <summary>Höchste Lade- und Entladeleistung in W.</summary>
        Public Property MaxLeistung_w As Double

        Public Sub setLadezustand_Prozent(ByVal p_Ladezustand_Prozent As Double) Implements Galnelio.Interface.Elektrik.IPvSpeicher.setLadezustand_Prozent
            Ladezustand_Prozent = p_Ladezustand_Prozent
        End Sub

        Public Sub setMaxLeistung_w(ByVal p_MaxLeistung_w As Double) Implements Galnelio.Interface.Elektrik.IPvSpeicher.setMaxLeistung_w
            MaxLeistung_w = p_MaxLeistung_w
        End Sub

        Public Sub setLadewirkungsgrad(ByVal p_Ladewirkungsgrad As Double) Implements Galnelio.Interface.Elektrik.IPvSpeicher.setLadewirkungsgrad
            Ladewirkungsgrad = p_Ladewirkungsgrad
        End Sub

        Public Sub setEntladewirkungsgrad(ByVal p_Entladewirkungsgrad As Double) Implements Galnelio.Interface.Elektrik.IPvSpeicher.setEntladewirkungsgrad
            Entladewirkungsgrad = p_Entladewirkungsgrad
        End Sub

        Public Sub setBezeichnung(ByVal p_Bezeichnung As String) Implements Galnelio.Interface.Elektrik.IPvSpeicher.setBezeichnung
            Bezeichnung = p_Bezeichnung
        End Sub

        ' Used by ModPVscout.71, the battery of a combination: how many storage units
        ' stand in parallel and in series (held, 0 until set), and the capacity in Ah (the capacity in Wh
        ' over the nominal voltage; 0 without a nominal voltage).
        Public Property AnzahlParallel As Integer
        Public Property AnzahlSeriel As Integer

        Public ReadOnly Property AjustGesamtkapazitaetAuf20stunden_Ampere As Double
            Get
                If Nennspannung <= 0 Then Return 0
                Return Kapazitaet / Nennspannung
            End Get
        End Property

    End Class

End Namespace
