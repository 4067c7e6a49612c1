' Members of the design's wiring and combination that the live parts of ModPVscout (44-47, 55, 68, 71,
' ModPVscout_Datenbanken, GUI/UserPVSpeicherErgebnis) call.

Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Used by ModPVscout.68: the optimizer stage the wiring runs with, whose optimizer
        ' article the technical checks read (the stage the design sets, Stufe).
        Public ReadOnly Property Kombination As Galnelio.Auslegung.Stufe.DCOptimierer
            Get
                Return Me.Stufe
            End Get
        End Property

        ' Used by ModPVscout.68: the modules assigned to the wiring (its module);
        ' Nothing while none is assigned, and then nothing is checked.
        Public ReadOnly Property PVZuordnung As Object
            Get
                Return Me.getPVModul()
            End Get
        End Property

        ' Used by ModPVScout.46: the roof the wiring's first terminal lies on.
        Public Function getDach() As Object
            If ModPVscout.g_projekt Is Nothing OrElse ModPVscout.g_projekt.Daecherliste Is Nothing Then Return Nothing
            Return ModPVscout.g_projekt.Daecherliste.getDachzeichnung(Me.getDachVonASKIndex(0))
        End Function

        ' Used by ModPVscout_Datenbanken, the distributor choice: the highest string
        ' current the system gives, the modules' short-circuit current at the highest module temperature.
        Public ReadOnly Property MaxSysStrInputCurrentCompensated As Double
            Get
                If Me.getPVModul() Is Nothing Then Return 0
                Return CDbl(Me.getPVModul().getIsc_A(ModPVscout.getMaxTemperaturModul_grad(), 1000D, False))
            End Get
        End Property

        ' Used by ModPVscout.44: the optimizer the design gave the wiring's stage can be
        ' kept when the stage holds an optimizer article (the optimizers hold no further limits).
        Public Function istOptimiererKompatibel() As Boolean
            Return Me.Stufe IsNot Nothing AndAlso Me.Stufe.Optimierer IsNot Nothing
        End Function

        ' Used by ModPVscout.55: the terminals of the wiring that get a cable.
        Public Function holeZuVerbindendenAnschlusskabeln() As List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            Dim liste As New List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            If Me.ArrAnschlussklemmen Is Nothing OrElse Me.ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return liste
            liste.AddRange(Me.ArrAnschlussklemmen.ArrAnschlussklemmen)
            Return liste
        End Function

        ' Used by ModPVscout.55, per metre of route: the voltage drop on a cable route of
        ' the tracker p_Index as a share of the string voltage, I·R / U at the modules' MPP, which the
        ' cabling dialog (FrmVerkabelung.setSpannungsabfallUndEnergieverluste) multiplies by the length and
        ' by 100 and marks red above 1 %.
        Public Function calcVerlusteModul(ByVal p_Strecke As Galnelio.Auslegung.Verkabelung.Strecke, ByVal p_startId As Object, ByVal p_endId As Object, ByVal p_Index As Integer) As Double
            If p_Strecke Is Nothing OrElse Me.getPVModulAnMPPT(p_Index) Is Nothing Then Return 0
            Dim modul As Galnelio.Artikel.PVModul = Me.getPVModulAnMPPT(p_Index)
            Dim spannung_V As Double = CDbl(modul.Umpp_V) * Me.getModuleProStringAmMPPT(p_Index)
            If spannung_V <= 0 Then Return 0
            Return CDbl(modul.Impp_A) * CDbl(p_Strecke.getWiderstand_Ohm()) / spannung_V
        End Function

    End Class

End Namespace

Namespace Galnelio.Auslegung.Kombination

    Partial Public Class Data

        ' Used by ModPVscout.71: the battery of the combination, its storage.
        Public Function getBatterie() As Galnelio.Artikel.PvSpeicher
            Return Me.getSpeicher()
        End Function

        ' Used by ModPVscout.44: whether the combination is a storage scenario, and the
        ' course of its storage from the simulation; held, False and Nothing until the simulation sets them.
        Public Property Szenario As Boolean
        Public Property Speicherverlauf As List(Of Double)

        Public Function getSzenario() As Boolean
            Return Me.Szenario
        End Function

        Public Function getSpeicherverlauf() As List(Of Double)
            Return Me.Speicherverlauf
        End Function

        ' Used by GUI/UserPVSpeicherErgebnis: the admissible generation power in W, the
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

        ' Used by GUI/UserPVSpeicherErgebnis: the storage energy available on the winter
        ' solstice day (Wh), the most work a year and its utilisation; held, 0 until a simulation sets them.
        Public Property E_verfuegbar As Double
        Public Property A_max_Jahr As Double
        Public Property A_max_Jahr_Auslastung As Double

    End Class

End Namespace

Namespace Galnelio.Auslegung.UebergabeParameter

    ''' <summary>
    ''' Übergabeparameter der DC-Optimierersuche (ModPVscout.DCOptimierer): Wechselrichter, PV-Modul, die
    ''' möglichen Optimierer und die kleinste Modulzahl eines Strangs. Geschrieben aus den Aufrufern.
    ''' </summary>
    Public Class UebergabeParamerter_DCOptimierer
        Public m_Wechselrichter As Global.PVscout.Artikel.Wechselrichter
        Public m_PVModul As Galnelio.Artikel.PVModul
        Public m_listeVonDCOptimierer As List(Of Galnelio.Interface.Elektrik.IDCOptimierer)
        Public m_MinAnzahlModule As Integer
    End Class

End Namespace

Namespace Galnelio.Auslegung.[Module].Suche

    ''' <summary>
    ''' Die Optimierersuche, die die Verschaltungssuche für einen Wechselrichter und ein Modul aufruft
    ''' (ModPVscout.DCOptimierer). Geschrieben aus den Aufrufern.
    ''' </summary>
    Public Delegate Function DCOptimierer(ByVal p_Parameter As Galnelio.Auslegung.UebergabeParameter.UebergabeParamerter_DCOptimierer) As Galnelio.Interface.Elektrik.IDCOptimierer

End Namespace

Namespace Galnelio.Auslegung.Kombination

    ''' <summary>
    ''' Speicherrechnung einer Kombination mit einem PV-Speicher (ModPVscout.45): Schritt für Schritt des
    ''' Erzeugungslastgangs (W je Zeitschritt) gegen den Verbrauchslastgang deckt die Erzeugung zuerst den
    ''' Verbrauch, der Überschuss lädt den Speicher (bis zu seiner nutzbaren Kapazität, mit dem
    ''' Ladewirkungsgrad), der Rest geht ins Netz; fehlender Verbrauch wird aus dem Speicher (mit dem
    ''' Entladewirkungsgrad), dann aus dem Netz gedeckt. Das Ergebnis ist eine Kopie der Kombination mit
    ''' Direktverbrauch, Einspeisung, Bezug, Speicherverlusten, Eigenverbrauchsquote und Autarkiegrad.
    ''' Geschrieben aus den Aufrufern.
    ''' </summary>
    Public Class BerechneAkku

        Private ReadOnly m_Kombination As Data
        Private ReadOnly m_Erzeugung As List(Of Double)
        Private ReadOnly m_Speicher As New List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
        Private ReadOnly m_Zeitschritt_h As Double
        Private ReadOnly m_Lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
        Private m_Ergebnisse As New List(Of Data)
        Private m_Verlaeufe As New List(Of AkkuSimulation)

        Public Sub New(ByVal p_Kombination As Data, ByVal p_Erzeugungslastgang As List(Of Double), ByVal p_Speicher As List(Of Galnelio.Interface.Elektrik.IPvSpeicher), ByVal p_ZeitschritteinheitMinuten As Double, ByVal p_Lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data, ByVal p_ZielEigenverbrauch As Double, ByVal p_ZielAutarkie As Double, ByVal p_MultiThread As Boolean, ByVal p_Verluste As Double, ByVal p_hatWr100 As Boolean)
            m_Kombination = p_Kombination
            m_Erzeugung = p_Erzeugungslastgang
            If p_Speicher IsNot Nothing Then m_Speicher.AddRange(p_Speicher)
            m_Zeitschritt_h = p_ZeitschritteinheitMinuten / 60
            m_Lastgang = p_Lastgang
        End Sub

        ''' <summary>
        ''' Rechnet jeden gewählten Speicher (ohne Speicher einmal ohne): das Ergebnis des ersten ist die Kombination selbst,
        ''' jedes weitere eine Kopie von ihr mit seinem Speicher.
        ''' </summary>
        Public Sub Berechne()
            m_Ergebnisse.Clear()
            m_Verlaeufe.Clear()
            If m_Kombination Is Nothing OrElse m_Erzeugung Is Nothing OrElse m_Lastgang Is Nothing OrElse m_Lastgang.Werte Is Nothing OrElse m_Zeitschritt_h <= 0 Then Return
            If m_Speicher.Count = 0 Then m_Speicher.Add(Nothing)
            For Each speicher As Galnelio.Interface.Elektrik.IPvSpeicher In m_Speicher
                Berechne(speicher, If(m_Ergebnisse.Count = 0, m_Kombination, m_Kombination.Copy()))
            Next
        End Sub

        Private Sub Berechne(ByVal p_Speicher As Galnelio.Interface.Elektrik.IPvSpeicher, ByVal p_Ergebnis As Data)
            Dim pvSpeicher As Galnelio.Artikel.PvSpeicher = TryCast(p_Speicher, Galnelio.Artikel.PvSpeicher)
            Dim kapazitaet_Wh As Double = 0
            Dim ladeWirkungsgrad As Double = 1
            Dim entladeWirkungsgrad As Double = 1
            If p_Speicher IsNot Nothing Then
                kapazitaet_Wh = If(p_Speicher.Nutzkapazitaet > 0, p_Speicher.Nutzkapazitaet, p_Speicher.Energiespeicher)
            End If
            If pvSpeicher IsNot Nothing Then
                If pvSpeicher.Ladewirkungsgrad > 0 Then ladeWirkungsgrad = pvSpeicher.Ladewirkungsgrad
                If pvSpeicher.Entladewirkungsgrad > 0 Then entladeWirkungsgrad = pvSpeicher.Entladewirkungsgrad
            End If

            Dim ladung_Wh, erzeugung_Wh, verbrauch_Wh, direkt_Wh, entladen_Wh, einspeisung_Wh, bezug_Wh, verlust_Wh As Double
            Dim schritte As Integer = If(m_Lastgang.Werte.Length = 0, 0, m_Erzeugung.Count)
            Dim verlauf As New AkkuSimulation(schritte)
            Dim k As Integer = 0
            For i As Integer = 0 To schritte - 1
                Dim pv As Double = Math.Max(0, m_Erzeugung(i)) * m_Zeitschritt_h
                Dim last As Double = 0
                ' Ein Lastgang mit weniger Werten als Schritten (die Monatsmittel eines Profils) gilt je Wert bis zum nächsten.
                If m_Lastgang.Werte.Length >= schritte Then
                    k = i
                Else
                    Do While k + 1 < m_Lastgang.Werte.Length AndAlso m_Lastgang.Werte(k + 1).Zeitpunkt <= m_Lastgang.Werte(0).Zeitpunkt.AddHours(i * m_Zeitschritt_h)
                        k += 1
                    Loop
                End If
                If m_Lastgang.Werte(k) IsNot Nothing Then last = Math.Max(0, m_Lastgang.Werte(k).Value_Watt_Strom) * m_Zeitschritt_h
                erzeugung_Wh += pv
                verbrauch_Wh += last

                Dim direkt As Double = Math.Min(pv, last)
                direkt_Wh += direkt

                Dim ueberschuss As Double = pv - direkt
                Dim laden As Double = Math.Min(ueberschuss, (kapazitaet_Wh - ladung_Wh) / ladeWirkungsgrad)
                ladung_Wh += laden * ladeWirkungsgrad
                verlust_Wh += laden * (1 - ladeWirkungsgrad)
                einspeisung_Wh += ueberschuss - laden

                Dim bedarf As Double = last - direkt
                Dim entladen As Double = Math.Min(bedarf, ladung_Wh * entladeWirkungsgrad)
                ladung_Wh -= entladen / entladeWirkungsgrad
                verlust_Wh += entladen / entladeWirkungsgrad - entladen
                entladen_Wh += entladen
                bezug_Wh += bedarf - entladen

                verlauf.Erzeugungslastkurve_W(i) = pv / m_Zeitschritt_h
                verlauf.Ergebnis.Lastgangdaten(i) = last / m_Zeitschritt_h
                verlauf.Ergebnis.m_Aufgenommen_W(i) = laden / m_Zeitschritt_h
                verlauf.Ergebnis.m_Abgegeben_W(i) = entladen / m_Zeitschritt_h
                verlauf.Ergebnis.m_PVDirekt_W(i) = direkt / m_Zeitschritt_h
                verlauf.Ergebnis.EigenverbrauchFehl_W(i) = (bedarf - entladen) / m_Zeitschritt_h
            Next
            m_Verlaeufe.Add(verlauf)
            m_Ergebnisse.Add(p_Ergebnis)

            p_Ergebnis.PVSpeicher = pvSpeicher
            p_Ergebnis.DirektVerbrauch_kWh = direkt_Wh / 1000
            p_Ergebnis.EingespeistNetz_kWh = einspeisung_Wh / 1000
            p_Ergebnis.BezogenNetz_kWh = bezug_Wh / 1000
            p_Ergebnis.SpeicherVerluste_kWh = verlust_Wh / 1000
            p_Ergebnis.EigenverbrauchsQuote_Absolut = If(erzeugung_Wh > 0, (direkt_Wh + entladen_Wh) / erzeugung_Wh, 0)
            p_Ergebnis.AutakieGrad_Absolut = If(verbrauch_Wh > 0, (direkt_Wh + entladen_Wh) / verbrauch_Wh, 0)
            p_Ergebnis.Eigenverbrauchsquote = p_Ergebnis.EigenverbrauchsQuote_Absolut
            p_Ergebnis.Autarkiequote = p_Ergebnis.AutakieGrad_Absolut
            ' Dieselbe Rechnung ohne Speicher: der Direktverbrauch bleibt, der Überschuss geht ins Netz.
            p_Ergebnis.DirektVerbrauchOhnePVSpeicher_kWh = direkt_Wh / 1000
            p_Ergebnis.EingespeisstNetzOhnePVSpeicher_kWh = (erzeugung_Wh - direkt_Wh) / 1000
            p_Ergebnis.BezogenNetzOhnePVSpeicher_kWh = (verbrauch_Wh - direkt_Wh) / 1000
            p_Ergebnis.EigenverbrauchsQuoteOhnePVSpeicher_Absolut = If(erzeugung_Wh > 0, direkt_Wh / erzeugung_Wh, 0)
            p_Ergebnis.AutakieGradOhnePVSpeicher_Absolut = If(verbrauch_Wh > 0, direkt_Wh / verbrauch_Wh, 0)
        End Sub

        ''' <summary>Die gerechnete Kombination (Nothing, wenn Lastgang oder Erzeugung fehlen).</summary>
        Public Function GetErgebnisEigenverbrauchsQuote(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Data
            Return getErgebnis(p_Verbraucher)
        End Function

        Public Function GetErgebnisAutakieGrad(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Data
            Return getErgebnis(p_Verbraucher)
        End Function

        ' Used by GUI/PVSpeicher (the storage filter and presentation): the result for a
        ' kind of consumer (that of the first storage), the best one (the highest self-consumption), the list of
        ' results (one per storage), and the course of each simulation step by step (W per step).
        Public Function getErgebnis(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Data
            Return m_Ergebnisse.FirstOrDefault()
        End Function

        Public Function getBestesErgebnis(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Data
            Return m_Ergebnisse.OrderByDescending(Function(e) e.EigenverbrauchsQuote_Absolut).FirstOrDefault()
        End Function

        Public Function GetErgebnisListe(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As List(Of Data)
            Return New List(Of Data)(m_Ergebnisse)
        End Function

        Public Function GetErgebnisListeAkkuSimulation() As List(Of AkkuSimulation)
            Return New List(Of AkkuSimulation)(m_Verlaeufe)
        End Function

        ''' <summary>Der Verlauf einer Speicherrechnung: die Erzeugung je Schritt und die Leistungen des Ergebnisses (W).</summary>
        Public Class AkkuSimulation
            Public Erzeugungslastkurve_W As Double()
            Public Ergebnis As AkkuSimulationsErgebnis

            Public Sub New(ByVal p_Schritte As Integer)
                ReDim Erzeugungslastkurve_W(Math.Max(0, p_Schritte) - 1)
                Ergebnis = New AkkuSimulationsErgebnis(p_Schritte)
            End Sub
        End Class

        ''' <summary>
        ''' Die Leistungen je Schritt (W): vom Speicher aufgenommen und abgegeben, von der PV direkt verbraucht,
        ''' der Verbrauch, den weder PV noch Speicher decken (EigenverbrauchFehl_W), und der Verbrauch selbst.
        ''' Die Rechnung unterscheidet die Verbraucher nicht, jede Art bekommt dieselben Werte.
        ''' </summary>
        Public Class AkkuSimulationsErgebnis
            Friend m_Aufgenommen_W As Double()
            Friend m_Abgegeben_W As Double()
            Friend m_PVDirekt_W As Double()
            Public EigenverbrauchFehl_W As Double()
            Public Lastgangdaten As Double()

            Public Sub New(ByVal p_Schritte As Integer)
                Dim n As Integer = Math.Max(0, p_Schritte) - 1
                ReDim m_Aufgenommen_W(n)
                ReDim m_Abgegeben_W(n)
                ReDim m_PVDirekt_W(n)
                ReDim EigenverbrauchFehl_W(n)
                ReDim Lastgangdaten(n)
            End Sub

            Public ReadOnly Property LeistungAufgenommenAkku_W(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Double()
                Get
                    Return m_Aufgenommen_W
                End Get
            End Property

            Public ReadOnly Property LeistungAbgegebenAkku_W(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Double()
                Get
                    Return m_Abgegeben_W
                End Get
            End Property

            Public ReadOnly Property LeistungAbgegebenPV_W(ByVal p_Verbraucher As Galnelio.Berechnung.Elektrik.VerbraucherArt) As Double()
                Get
                    Return m_PVDirekt_W
                End Get
            End Property
        End Class

    End Class

    ''' <summary>
    ''' Abschätzung, wie viele Module die Dachflächen für eine Indikation tragen (modPVscout.43). Die
    ''' Abschätzung hat hier keine Quelle und würde über ihre Aufrufer hinauswachsen; diese einfachste
    ''' arbeitende Form gibt jedem Dach die Modulzahl, die es höchstens trägt (die übergebenen
    ''' Dachinfos), nennt die übergebenen Speicher als gewählt und rechnet die ganze Leistung DC-seitig
    ''' (DCAnteil 1, ACAnteil 0). Geschrieben aus den Aufrufern.
    ''' </summary>
    Public Class AbschaetzungDachFlaeche

        Private ReadOnly m_Speicher As List(Of Galnelio.Interface.Elektrik.IPvSpeicher)
        Private ReadOnly m_Daecher As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        Private ReadOnly m_MitSpeicher As Boolean
        Private m_Ergebnis As AbschaetzungDachFlaecheErgebnis

        Public Sub New(ByVal p_Speicher As List(Of Galnelio.Interface.Elektrik.IPvSpeicher), ByVal p_Daecher As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo), ByVal p_Lastprofil As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data, ByVal p_Klima1 As Object, ByVal p_Klima2 As Object, ByVal p_Zeitschritt As Integer, ByVal p_Verguetung As Double, ByVal p_Strompreis As Double, ByVal p_Schalter As Boolean, ByVal p_Faktor As Double, ByVal p_MitSpeicher As Boolean)
            m_Speicher = p_Speicher
            m_Daecher = p_Daecher
            m_MitSpeicher = p_MitSpeicher
        End Sub

        Public Sub berechne()
            m_Ergebnis = New AbschaetzungDachFlaecheErgebnis
            m_Ergebnis.ModulVerteilung = m_Daecher
            m_Ergebnis.GewaehlteAkkus = New List(Of Galnelio.Artikel.PvSpeicher)
            If m_Speicher IsNot Nothing Then
                For Each speicher As Galnelio.Interface.Elektrik.IPvSpeicher In m_Speicher
                    If TypeOf speicher Is Galnelio.Artikel.PvSpeicher Then m_Ergebnis.GewaehlteAkkus.Add(DirectCast(speicher, Galnelio.Artikel.PvSpeicher))
                Next
            End If
            m_Ergebnis.ACAnteil = 0
            m_Ergebnis.DCAnteil = 1
        End Sub

        Public Function getErgebnis() As AbschaetzungDachFlaecheErgebnis
            Return m_Ergebnis
        End Function

    End Class

End Namespace

Namespace Galnelio.Auslegung.Kombination

    Partial Public Class DataList

        ' Used by the survey import, PVscout/Module.Main (g_projekt.Auslegung.DatenDachzeichnung
        ' = ..., then the roof view is shown and the drawing edited): the roof drawing of the design is the
        ' active roof drawing of the project; set, the drawing becomes (or replaces) a roof of the project.
        Public Property DatenDachzeichnung As Global.PVscout.Dachzeichnung.DatenDachzeichnung
            Get
                Return ModPVscout.getAktiveDachzeichnung()
            End Get
            Set(value As Global.PVscout.Dachzeichnung.DatenDachzeichnung)
                If value Is Nothing OrElse ModPVscout.g_projekt Is Nothing OrElse ModPVscout.g_projekt.Daecherliste Is Nothing Then Return
                ModPVscout.g_projekt.Daecherliste.aktualisiereDach(value)
            End Set
        End Property

    End Class

End Namespace

Namespace Galnelio.Typ

    ''' <summary>
    ''' Die Modelle der DC-Optimierer, nach denen die Optimiererdatenbank ein Modell sucht
    ''' (ModPVscout.46: DatabaseAktualisieren.getArtikelByModel, verglichen mit DCOptimizer.Typ).
    ''' Geschrieben aus den Aufrufern.
    ''' </summary>
    Public Enum DCOptimizerModel
        SOLAREDGE_P_3TH
    End Enum

End Namespace
