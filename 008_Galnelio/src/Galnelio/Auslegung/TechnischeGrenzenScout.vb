Imports Galnelio.Auslegung.ModAllgemein
Imports Galnelio.Datentypen
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Typ

Namespace Galnelio.Auslegung
''' <summary>
''' Calculates in the constructor the string and module limits for one module and inverter pair. Its
''' shared functions check a finished Verschaltung against the current and Tripower rules.
''' </summary>
Public Class TechnischeGrenzenScout
    Protected m_AuslegungsVariante As AuslegungsVarianten
    Protected m_PVModul As IPVModul
    Protected m_Wechselrichter As IWechselrichter
    Protected m_Einstrahlung_W_pro_qm As Decimal
    Protected m_minTemperatur_grad As Decimal
    Protected m_maxTemperatur_grad As Decimal
    Protected m_minAuslegung_prozent As Decimal
    Protected m_maxAuslegung_prozent As Decimal

    Protected m_MPPEingangeGebrueckt As Boolean

    'Minimaler/maximaler Verschaltungen
    Protected m_minAnzStrings As Integer
    Protected m_maxAnzStrings As Integer
    'Listet die maximale Anzahl an Straengen pro MPP Tracker
    Protected m_ListeMaxAnzStringsProMPPTracker As List(Of Integer)
    Protected m_minAnzModuleProString As Integer
    Protected m_maxAnzModuleProString As Integer
    Protected m_minAnzModuleAmWechselrichter As Integer
    Protected m_maxAnzModuleAmWechselrichter As Integer

    Public Sub New(p_PVModul As IPVModul, _
        p_Wechselrichter As IWechselrichter, _
        p_Einstrahlung_W_pro_qm As Decimal, _
        p_minTemperatur_grad As Decimal, _
        p_maxTemperatur_grad As Decimal, _
        p_minAuslegung_prozent As Decimal, _
        p_maxAuslegung_prozent As Decimal)
        ' Defaults to the general variant.
        Me.New(AuslegungsVarianten.ALLGEMEIN, p_PVModul, p_Wechselrichter, p_Einstrahlung_W_pro_qm, p_minTemperatur_grad, p_maxTemperatur_grad, p_minAuslegung_prozent, p_maxAuslegung_prozent)
    End Sub

    Public Sub New(p_AuslegungsVariante As AuslegungsVarianten, _
                   p_PVModul As IPVModul, _
                   p_Wechselrichter As IWechselrichter, _
                   p_Einstrahlung_W_pro_qm As Decimal, _
                   p_minTemperatur_grad As Decimal, _
                   p_maxTemperatur_grad As Decimal, _
                   p_minAuslegung_prozent As Decimal, _
                   p_maxAuslegung_prozent As Decimal)

        m_AuslegungsVariante = p_AuslegungsVariante

        m_PVModul = p_PVModul
        m_Wechselrichter = p_Wechselrichter

        ' Without an inverter the list stays Nothing. getMaxAnzStringsProMPPTracker then returns 0
        ' before it touches the list.
        If m_Wechselrichter IsNot Nothing Then
            'Setzung der Maximalen Strings pro Verschaltung
            m_ListeMaxAnzStringsProMPPTracker = New List(Of Integer)()
            'Auslegen auf 0
            For i As Integer = 0 To m_Wechselrichter.AnzahlMppTracker - 1
                ' Every tracker starts at 0. Only the SMA calculation overwrites these entries, so
                ' with ALLGEMEIN getMaxAnzStringsProMPPTracker always returns 0.
                m_ListeMaxAnzStringsProMPPTracker.Add(0)
            Next
        End If

        m_Einstrahlung_W_pro_qm = p_Einstrahlung_W_pro_qm
        m_minTemperatur_grad = p_minTemperatur_grad
        m_maxTemperatur_grad = p_maxTemperatur_grad

        m_minAuslegung_prozent = p_minAuslegung_prozent
        m_maxAuslegung_prozent = p_maxAuslegung_prozent

        ' The limits are calculated once here and only read afterwards. The calculation reads
        ' m_Wechselrichter and m_PVModul directly, so both must be set. Any unknown variant falls
        ' back to the general calculation.
        Select Case p_AuslegungsVariante
            Case ModAllgemein.AuslegungsVarianten.ALLGEMEIN
                calcTechnischeGrenzenDerVerschaltungAllgemein()
            Case ModAllgemein.AuslegungsVarianten.SMA
                calcTechnischeGrenzenDerVerschaltungSMA()
            Case Else
                calcTechnischeGrenzenDerVerschaltungAllgemein()
        End Select

    End Sub


#Region "Eigenschaften"
    ''' <summary>
    ''' Auslegungsvariante: Im Moment gibt es SMA Verschaltung
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AuslegungsVariante As AuslegungsVarianten
        Get
            Return m_AuslegungsVariante
        End Get
    End Property

    Public ReadOnly Property PVModul As IPVModul
        Get
            Return m_PVModul
        End Get
    End Property

    Public ReadOnly Property Wechselrichter As IWechselrichter
        Get
            Return m_Wechselrichter
        End Get
    End Property

    Public ReadOnly Property Einstrahlung_W_pro_qm As Decimal
        Get
            Return m_Einstrahlung_W_pro_qm
        End Get
    End Property

    'Bruttotemperaturen
    Public ReadOnly Property minTemperatur_grad As Decimal
        Get
            Return m_minTemperatur_grad
        End Get
    End Property

    Public ReadOnly Property maxTemperatur_grad As Decimal
        Get
            Return m_maxTemperatur_grad
        End Get
    End Property

    Public ReadOnly Property minAuslegung_prozent As Decimal
        Get
            Return m_minAuslegung_prozent
        End Get
    End Property

    Public ReadOnly Property maxAuslegung_prozent As Decimal
        Get
            Return m_maxAuslegung_prozent
        End Get
    End Property
    'Minimaler/maximaler Verschaltungen
    Public ReadOnly Property minAnzStrings As Integer
        Get
            Return m_minAnzStrings
        End Get
    End Property

    Public ReadOnly Property maxAnzStrings As Integer
        Get
            Return m_maxAnzStrings
        End Get
    End Property

    Public ReadOnly Property minAnzModuleProString As Integer
        Get
            Return m_minAnzModuleProString
        End Get
    End Property

    Public ReadOnly Property maxAnzModuleProString As Integer
        Get
            Return m_maxAnzModuleProString
        End Get
    End Property

    Public ReadOnly Property minAnzModuleAmWechselrichter As Integer
        Get
            Return m_minAnzModuleAmWechselrichter
        End Get
    End Property

    Public ReadOnly Property maxAnzModuleAmWechselrichter As Integer
        Get
            Return m_maxAnzModuleAmWechselrichter
        End Get
    End Property


#End Region

#Region "Shared Funktionen"

    ''' <summary>
    ''' Kontrolliert alle bisher berechneten technischen Grenzen gegen die übergebenen
    ''' Verschaltungsdaten
    ''' </summary>
    ''' <param name="p_TechnischeGrenzen"></param>
    ''' <param name="p_Verschaltung"></param>
    ''' <param name="p_anzStringsParallel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function checkAlleTechnischenGrenzenEingehalten(ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, p_PVModul As IPVModul, ByVal p_Verschaltung As Galnelio.Verschaltung, ByVal p_anzStringsParallel As Integer) As Boolean

        Dim AC As Boolean
        Dim DC As Boolean
        Dim Strom As Boolean
        Dim SMATripower As Boolean

        Dim l_IMPP_A As Decimal

        AC = True
        ' The current is taken at the maximum temperature of p_TechnischeGrenzen, but from
        ' p_PVModul, not from p_TechnischeGrenzen.PVModul.
        l_IMPP_A = p_PVModul.getIMpp_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm, False)
        DC = True
        Strom = False
        SMATripower = False

        Strom = MaximalerStromJeEingangBeachtet(l_IMPP_A, p_PVModul, p_Verschaltung)

        SMATripower = BeimSMATripowerDer2MPPBeschalten(p_Verschaltung)

        ' The result is False only when a tracker's string current exceeds its limit or a Tripower
        ' leaves the second tracker empty.
        Return (AC And DC And Strom And SMATripower)
    End Function

    ''' <summary>
    ''' Prueft ob bei einem Tripower Wechselrichter der 2. MPP-Tracker beschaltet wurde.
    ''' Da bei der SMA Tripower einige Strings dem 2. MPP-Tracker absichtlich weggelassen
    ''' werden, kann es folgende Faelle geben:
    ''' - Wechselrichter ist kein Tripower, dann wird kein weiterer String auf 2. MPP verschaltet
    ''' - Wechselrichter ist Tripower mit 1 MPP, dann wir kein weiterer String auf 2. MPP verschaltet
    ''' - Wechselrichter ist Tripower mit 2 MPP, dann kann der 1. und 2. String auf den 2. MPP 
    '''   verschaltet werden.
    ''' </summary>
    ''' <param name="p_Verschaltung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BeimSMATripowerDer2MPPBeschalten(ByVal p_Verschaltung As Galnelio.Verschaltung) As Boolean

        If p_Verschaltung IsNot Nothing Then
            If p_Verschaltung.Wechselrichter IsNot Nothing Then
                If ModPVscout.IstSMATripowerWechselrichter(p_Verschaltung.Wechselrichter) Then
                    'Ist ein SMA Tripower
                    If p_Verschaltung.berechneAnzahlStraenge() >= 3 Then
                        ' Index 1 is the second MPP tracker. With 3 or more strings it must carry
                        ' at least one. Example: 3 strings all on tracker 0 returns False.
                        If p_Verschaltung.berechneAnzahlStraenge(1) > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        'Nicht genuegend Straenge vorhanden, um den 2. MPP zu Beschalten
                        Return True
                    End If
                Else
                    'Kein Tripower
                    Return True
                End If

            End If
        End If
        ' If the Verschaltung or its inverter is Nothing, the check passes.
        Return True

    End Function

    ''' <summary>
    ''' Prueft, ob fuer die Verschaltung die maximale Leistung je Eingang beachtet wurde.
    ''' </summary>
    ''' <param name="p_MaximaleLeistungJeEingangBeachten"></param>
    ''' <param name="p_MaximalesAuslegungsverhaeltnis_prozent"></param>
    ''' <param name="p_PVModul"></param>
    ''' <param name="p_Verschaltung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MaximaleLeistungJeEingangBeachtet(ByVal p_MaximaleLeistungJeEingangBeachten As Boolean, ByVal p_MaximalesAuslegungsverhaeltnis_prozent As Decimal, p_PVModul As IPVModul, ByVal p_Verschaltung As Galnelio.Verschaltung) As Boolean
        Dim i As Integer
        Dim l_MPPTracker As MPPTracker

        ' If any input is Nothing, or the flag is False, the check passes.
        If p_PVModul IsNot Nothing Then
            If p_Verschaltung IsNot Nothing Then
                If p_Verschaltung.Wechselrichter IsNot Nothing Then
                    If p_MaximaleLeistungJeEingangBeachten Then
                        If p_Verschaltung.Wechselrichter.ListMPPTracker IsNot Nothing Then
                            For i = 0 To p_Verschaltung.Wechselrichter.ListMPPTracker.Count - 1
                                ' Every entry of ListMPPTracker must be an MPPTracker, or CType
                                ' throws.
                                l_MPPTracker = CType(p_Verschaltung.Wechselrichter.ListMPPTracker(i), MPPTracker)

                                If l_MPPTracker IsNot Nothing Then
                                    ' The module power is taken at Pmpp_W without temperature.
                                    ' Example: 20 * 300 W = 6000 W against a PdcMax of 5000 W at
                                    ' 110 % (5500 W) returns False.
                                    If p_Verschaltung.berechneAnzahlModule(i) * p_PVModul.Pmpp_W > l_MPPTracker.PdcMax_W * p_MaximalesAuslegungsverhaeltnis_prozent / 100 Then
                                        Return False
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Prueft, ob fuer die Verschaltung der maximale Strom je Anschluss beachtet wurde.
    ''' Hier gehen wir davon aus, dass der Entwickler schon von sich aus dafuer sorgt,
    ''' dass nicht je PV-Modul zwei Anschluesse verschaltet werden
    ''' </summary>
    ''' <param name="p_PVModulImpp_A"></param>
    ''' <param name="p_PVModul"></param>
    ''' <param name="p_Verschaltung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MaximalerStromJeEingangBeachtet(ByVal p_PVModulImpp_A As Decimal, p_PVModul As IPVModul, ByVal p_Verschaltung As Galnelio.Verschaltung) As Boolean
        Dim i As Integer

        If p_PVModul IsNot Nothing Then
            If p_Verschaltung IsNot Nothing Then
                If p_Verschaltung.Wechselrichter IsNot Nothing Then
                    If p_Verschaltung.Wechselrichter.ListMPPTracker IsNot Nothing Then
                        For i = 0 To p_Verschaltung.Wechselrichter.ListMPPTracker.Count - 1

                            If p_Verschaltung.Wechselrichter.ListMPPTracker(i) IsNot Nothing Then
                                ' Parallel strings add their current. Example: 3 strings * 9 A =
                                ' 27 A against an IdcMax_A of 25 A returns False. Trackers that
                                ' are Nothing are skipped.
                                If p_Verschaltung.berechneAnzahlStraenge(i) * p_PVModulImpp_A > p_Verschaltung.Wechselrichter.ListMPPTracker(i).IdcMax_A Then
                                    Return False
                                End If
                            End If

                        Next
                    End If
                End If
            End If
        End If

        Return True
    End Function


#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Gibt zurück ob, beachteMaximaleLeistungProEingang gesetzt werden kann,
    ''' oder nicht, da ein Parallelbetrieb nicht möglich ist
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function beachteMaximaleLeistungProEingang() As Boolean
        If Wechselrichter Is Nothing Then
            Return False
        Else
            ' A power limit per input only applies when the inverter has more than one MPP
            ' tracker.
            Return Wechselrichter.AnzahlMppTracker > 1
        End If
    End Function

#End Region

#Region "Berechnung der technischen Grenzen"

    ''' <summary>
    ''' Hoechstanzahl der Strings je Eingang eines Wechselrichters
    ''' </summary>
    ''' <param name="p_IndexMPPTracker"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getMaxAnzStringsProMPPTracker(ByVal p_IndexMPPTracker As Integer) As Integer
        If Wechselrichter Is Nothing Then
            Return 0
        Else
            ' An index at or past the tracker count returns 0. A negative index makes the List
            ' throw.
            If p_IndexMPPTracker >= Wechselrichter.AnzahlMppTracker Then
                Return 0
            Else
                Return m_ListeMaxAnzStringsProMPPTracker(p_IndexMPPTracker)
            End If

        End If

    End Function


    ''' <summary>
    ''' Allgemeine Berechnung der technischen Grenzen
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub calcTechnischeGrenzenDerVerschaltungAllgemein()

        ' Floor and Ceiling run before the Integer assignment, so the conversion never rounds. The
        ' modules per string are Floor of the smallest of UdcMax / Uoc, UmaxSystem / Uoc and
        ' UmppMax / Umpp, all at the minimum temperature. Example: 1000 V / 45 V = 22.2 gives 22.
        ' The minimum is Ceiling(UmppMin / Umpp at the maximum temperature). Example: 150 V / 28 V
        ' = 5.36 gives 6. The string count is Floor(IdcMax * trackers / Impp). Example: 12 A * 2 /
        ' 9 A = 2.67 gives 2.
        m_minAnzStrings = 1

        'Maximale Anzahl der Module pro String wird bei der Temperatur m_minTemperatur_grad berechnet,
        'da VOC dann am hoechsten ist
        'Limitation durch maximale Eingangsspannung am Wechselrichter
        m_maxAnzModuleProString = Math.Floor(m_Wechselrichter.UdcMax_V / m_PVModul.getUoc_V(m_minTemperatur_grad, m_Einstrahlung_W_pro_qm, False))

        'Limitation durch maximale Systemspannung des PV-Moduls
        m_maxAnzModuleProString = Math.Min(m_maxAnzModuleProString, CInt(Math.Floor(m_PVModul.UmaxSystem_V / m_PVModul.getUoc_V(m_minTemperatur_grad, m_Einstrahlung_W_pro_qm, False))))

        'Limitation durch maximale MPP-Spannung am Wechselrichter
        m_maxAnzModuleProString = Math.Min(m_maxAnzModuleProString, CInt(Math.Floor(m_Wechselrichter.UmppMax_V / m_PVModul.getUmpp_V(m_minTemperatur_grad, m_Einstrahlung_W_pro_qm, False))))

        'Minimale Anzahl Module pro String wird bei der Temperatur m_maxTemperatur_grad berechnet
        m_minAnzModuleProString = Math.Ceiling(m_Wechselrichter.UmppMin_V / m_PVModul.getUmpp_V(m_maxTemperatur_grad, m_Einstrahlung_W_pro_qm, False))

        'Limitiert durch den maximalen Eingangsstrom
        m_maxAnzStrings = Math.Floor(m_Wechselrichter.getIdcMax_A() * m_Wechselrichter.AnzahlMppTracker / m_PVModul.getIMpp_A(m_maxTemperatur_grad, m_Einstrahlung_W_pro_qm, False))

        ' Strang inverters are sized on PacNenn_VA and the others on PacMax_VA. Example: 5000 VA
        ' at 120 % with 250 W modules allows Floor(6000 / 250) = 24 modules.
        If Wechselrichter.istStrangWechselrichter Then
            'Minimale Anzahl der Module am Wechselrichter
            m_minAnzModuleAmWechselrichter = Math.Ceiling(((m_Wechselrichter.PacNenn_VA * m_minAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
            'Maximale Anzahl der Module am Wechselrichter
            m_maxAnzModuleAmWechselrichter = Math.Floor(((m_Wechselrichter.PacNenn_VA * m_maxAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
        Else
            'Minimale Anzahl der Module am Wechselrichter
            m_minAnzModuleAmWechselrichter = Math.Ceiling(((m_Wechselrichter.PacMax_VA * m_minAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
            'Maximale Anzahl der Module am Wechselrichter
            m_maxAnzModuleAmWechselrichter = Math.Floor(((m_Wechselrichter.PacMax_VA * m_maxAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
        End If

    End Sub

    ''' <summary>
    ''' Berechnung der TechnischenGrenzen fuer den Sonderfall einer SMA Tripower
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub calcTechnischeGrenzenDerVerschaltungSMA()
        Dim i As Integer

        m_minAnzStrings = 1

        '
        'Maximale Anzahl der Module in Reihe setzen
        '
        m_maxAnzModuleProString = Math.Floor(m_Wechselrichter.UdcMax_V / m_PVModul.getUoc_V(m_minTemperatur_grad, m_Einstrahlung_W_pro_qm, False))

        ' After the system voltage limit, the MPP voltage limit uses Umpp at a fixed 15 degrees,
        ' not at m_minTemperatur_grad. The string count uses the inverter's IdcMax without
        ' multiplying by the number of trackers. The per-tracker list gets Floor(getIdcMax_A(i) /
        ' Impp) for each tracker.
        m_maxAnzModuleProString = Math.Min(m_maxAnzModuleProString, CInt(Math.Floor(m_PVModul.UmaxSystem_V / m_PVModul.getUoc_V(m_minTemperatur_grad, m_Einstrahlung_W_pro_qm, False))))

        'Hier wird die maximale Anzahl der Module pro String aufgrund der maximalen MPP-Spannung des Wechselrichters
        'bei 15 Grad begrenzt
        m_maxAnzModuleProString = Math.Min(m_maxAnzModuleProString, CInt(Math.Floor(m_Wechselrichter.UmppMax_V / m_PVModul.getUmpp_V(15, m_Einstrahlung_W_pro_qm, False))))
        '
        'Minimale Anzahl der Module in Reihe der Strings
        'Hier ist die Minimale Anzahl der Module pro String die Mindestanzahl der Module
        'bis die minimale Eingangsspannung des MPP-Trackers erreicht ist
        m_minAnzModuleProString = Math.Ceiling(m_Wechselrichter.UmppMin_V / m_PVModul.getUmpp_V(m_maxTemperatur_grad, m_Einstrahlung_W_pro_qm, False))

        'Maximale Anzahl der Strings
        m_maxAnzStrings = Math.Floor(m_Wechselrichter.getIdcMax_A() / m_PVModul.getIMpp_A(m_maxTemperatur_grad, m_Einstrahlung_W_pro_qm, False))

        '
        'Maximale Anzahl der Strings je MPP-Tracker
        '
        For i = 0 To m_Wechselrichter.AnzahlMppTracker - 1
            'Die erlaubte Anzahl an Strings wird jedem MPP-Tracker zugewiesen
            m_ListeMaxAnzStringsProMPPTracker(i) = Math.Floor(m_Wechselrichter.getIdcMax_A(i) / m_PVModul.getIMpp_A(m_maxTemperatur_grad, m_Einstrahlung_W_pro_qm, False))
        Next

        ' Here Strang inverters are sized on PacMax_VA and the others on PacNenn_VA, the reverse
        ' of calcTechnischeGrenzenDerVerschaltungAllgemein. Example: PacMax 5000 VA, 80 % to 120
        ' %, Pmpp 250 W gives a minimum of Ceiling(4000 / 250) = 16 and a maximum of Floor(6000 /
        ' 250) = 24 modules.
        If Wechselrichter.istStrangWechselrichter Then
            'Minimale Anzahl der Module am Wechselrichter bestimmen
            m_minAnzModuleAmWechselrichter = Math.Ceiling(((m_Wechselrichter.PacMax_VA * m_minAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
            'Maximale Anzahl der Module am Wechselrichter bestimmen
            m_maxAnzModuleAmWechselrichter = Math.Floor(((m_Wechselrichter.PacMax_VA * m_maxAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
        Else
            'Minimale Anzahl der Module am Wechselrichter bestimmen
            m_minAnzModuleAmWechselrichter = Math.Ceiling(((m_Wechselrichter.PacNenn_VA * m_minAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
            'Maximale Anzahl der Module am Wechselrichter bestimmen
            m_maxAnzModuleAmWechselrichter = Math.Floor(((m_Wechselrichter.PacNenn_VA * m_maxAuslegung_prozent) / 100) / m_PVModul.Pmpp_W)
        End If

    End Sub

#End Region

End Class
End Namespace
