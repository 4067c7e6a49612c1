' Members of the design's wiring and combination that the live parts of ModPVscout (44-47, 55, 68, 71,
' ModPVscout_Datenbanken, GUI/UserPVSpeicherErgebnis) call and that no file declares; written from their
' callers only.

Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Written from its callers (ModPVscout.68): the optimizer stage the wiring runs with, whose optimizer
        ' article the technical checks read (the stage the design sets, Stufe).
        Public ReadOnly Property Kombination As Galnelio.Auslegung.Stufe.DCOptimierer
            Get
                Return Me.Stufe
            End Get
        End Property

        ' Written from its callers (ModPVscout.68): the modules assigned to the wiring (its module);
        ' Nothing while none is assigned, and then nothing is checked.
        Public ReadOnly Property PVZuordnung As Object
            Get
                Return Me.getPVModul()
            End Get
        End Property

        ' Written from its callers (ModPVScout.46): the roof the wiring's first terminal lies on.
        Public Function getDach() As Object
            If ModPVscout.g_projekt Is Nothing OrElse ModPVscout.g_projekt.Daecherliste Is Nothing Then Return Nothing
            Return ModPVscout.g_projekt.Daecherliste.getDachzeichnung(Me.getDachVonASKIndex(0))
        End Function

        ' Written from its callers (ModPVscout_Datenbanken, the distributor choice): the highest string
        ' current the system gives, the modules' short-circuit current at the highest module temperature.
        Public ReadOnly Property MaxSysStrInputCurrentCompensated As Double
            Get
                If Me.getPVModul() Is Nothing Then Return 0
                Return CDbl(Me.getPVModul().getIsc_A(ModPVscout.getMaxTemperaturModul_grad(), 1000D, False))
            End Get
        End Property

        ' Written from its callers (ModPVscout.44): the optimizer the design gave the wiring's stage can be
        ' kept when the stage holds an optimizer article (the optimizers hold no further limits).
        Public Function istOptimiererKompatibel() As Boolean
            Return Me.Stufe IsNot Nothing AndAlso Me.Stufe.Optimierer IsNot Nothing
        End Function

        ' Written from its callers (ModPVscout.55): the terminals of the wiring that get a cable.
        Public Function holeZuVerbindendenAnschlusskabeln() As List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            Dim liste As New List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            If Me.ArrAnschlussklemmen Is Nothing OrElse Me.ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return liste
            liste.AddRange(Me.ArrAnschlussklemmen.ArrAnschlussklemmen)
            Return liste
        End Function

        ' Written from its callers (ModPVscout.55, per metre of route): the power lost on a cable route of
        ' the tracker p_Index in W, P = I²·R with the modules' MPP current and the route's resistance.
        Public Function calcVerlusteModul(ByVal p_Strecke As Galnelio.Auslegung.Verkabelung.Strecke, ByVal p_startId As Object, ByVal p_endId As Object, ByVal p_Index As Integer) As Double
            If p_Strecke Is Nothing OrElse Me.getPVModulAnMPPT(p_Index) Is Nothing Then Return 0
            Dim strom_A As Double = CDbl(Me.getPVModulAnMPPT(p_Index).Impp_A)
            Return strom_A * strom_A * CDbl(p_Strecke.getWiderstand_Ohm())
        End Function

    End Class

End Namespace

Namespace Galnelio.Auslegung.Kombination

    Partial Public Class Data

        ' Written from its callers (ModPVscout.71): the battery of the combination, its storage.
        Public Function getBatterie() As Galnelio.Artikel.PvSpeicher
            Return Me.getSpeicher()
        End Function

        ' Written from its callers (ModPVscout.44): whether the combination is a storage scenario, and the
        ' course of its storage from the simulation; held, False and Nothing until the simulation sets them.
        Public Property Szenario As Boolean
        Public Property Speicherverlauf As List(Of Double)

        Public Function getSzenario() As Boolean
            Return Me.Szenario
        End Function

        Public Function getSpeicherverlauf() As List(Of Double)
            Return Me.Speicherverlauf
        End Function

        ' Written from its callers (GUI/UserPVSpeicherErgebnis): the admissible generation power in W, the
        ' PV power of the combination, and that power per kWh of the storage's capacity (0 without storage).
        Public ReadOnly Property P_ZUL As Double
            Get
                Return Me.getGesamtPVLeistung_W(False)
            End Get
        End Property

        Public ReadOnly Property P_ZUL_pro_C As Double
            Get
                If Me.getSpeicher() Is Nothing OrElse Me.getSpeicher().Kapazitaet <= 0 Then Return 0
                Return P_ZUL / (Me.getSpeicher().Kapazitaet / 1000)
            End Get
        End Property

        ' Written from its callers (GUI/UserPVSpeicherErgebnis): the storage energy available on the winter
        ' solstice day (Wh), the most work a year and its utilisation; held, 0 until a simulation sets them.
        Public Property E_verfuegbar As Double
        Public Property A_max_Jahr As Double
        Public Property A_max_Jahr_Auslastung As Double

    End Class

End Namespace
