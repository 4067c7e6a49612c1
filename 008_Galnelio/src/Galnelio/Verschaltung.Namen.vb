Namespace Galnelio

' Die Namen, unter denen die Ertragsrechnung der Verschaltung (Verschaltung.10) die Abriegelung,
' den Leistungsfaktor und die Leistung des Generators liest.
Partial Public Class Verschaltung

    ''' <summary>Die Abriegelung des Wechselrichters in Prozent (100 = keine).</summary>
    Public Property AbriegelungProzent As Double
        Get
            Return Abriegelung_Wechselrichter_Prozent
        End Get
        Set(value As Double)
            Abriegelung_Wechselrichter_Prozent = value
        End Set
    End Property

    ''' <summary>Die Abriegelung als Faktor: 70 % geben 0,7; 1 heißt keine Abriegelung.</summary>
    Public Function getAbriegelungFaktor() As Double
        Return Abriegelung_Wechselrichter_Prozent / 100.0
    End Function

    ''' <summary>Der Faktor, mit dem der Wechselrichter seine Leistung stellt: der eingestellte cos phi.</summary>
    Public ReadOnly Property WechselrichterFaktor As Decimal
        Get
            Return LeistungsfaktorCosPhi_absolut
        End Get
    End Property

    ''' <summary>
    ''' Die MPP-Leistung aller Module der Verschaltung bei der Einstrahlung p_EinstrahlungsKlasse
    ''' (W/m²) und der Temperatur p_Temperatur_grad, wie calcEnergieAngebot_W sie rechnet:
    ''' Modulanzahl mal Impp mal Vmpp.
    ''' </summary>
    Public Function PmppString(ByVal p_EinstrahlungsKlasse As Integer, ByVal p_Temperatur_grad As Decimal) As Decimal
        If Me.PVModul Is Nothing Then Return Decimal.Zero
        Return berechneAnzahlPVModule() * Me.PVModul.calcImpp(p_Temperatur_grad, p_EinstrahlungsKlasse, False) * Me.PVModul.calcVmpp(p_Temperatur_grad, p_EinstrahlungsKlasse, False)
    End Function

    Private m_Verbindungssystem As Typ.Anschluss

    ''' <summary>
    ''' Das Steckersystem der Verschaltung (Verschaltung.17 gibt es an die Y-Stecker-Varianten
    ''' weiter); ungesetzt das DC-Anschlusssystem des Moduls.
    ''' </summary>
    Public Property Verbindungssystem As Typ.Anschluss
        Get
            If m_Verbindungssystem Is Nothing AndAlso PVModul IsNot Nothing Then Return PVModul.TypDCAnschluss
            Return m_Verbindungssystem
        End Get
        Set(value As Typ.Anschluss)
            m_Verbindungssystem = value
        End Set
    End Property

    ''' <summary>
    ''' Hängt eine Modulverteiler-Stufe an: die erste füllt Stufe 1, die nächste Stufe 2 (die
    ''' Verteiler der zweiten Ebene hinter denen der ersten).
    ''' </summary>
    Public Sub AddeModulverteiler(ByVal p_Stufe As Galnelio.Stufe.Modulverteiler)
        If m_ModulverteilerStufe1 Is Nothing Then
            m_ModulverteilerStufe1 = p_Stufe
        Else
            m_ModulverteilerStufe2 = p_Stufe
        End If
    End Sub

    ' Die Stufen und Werte unter den Namen, unter denen Auslegung, Ausdruck und Kombination sie lesen.

    ''' <summary>
    ''' Die Verschaltung, wie sie gerade steht, für die Tabelle der Auslegung: mit eigenen
    ''' Anschlussklemmen, denn die Suche (VerschaltungAufEinenMPP) setzt die Klemmen danach für den
    ''' nächsten Versuch zurück, und Copy teilt die Klemmenliste.
    ''' </summary>
    Public ReadOnly Property Debuginfo As Verschaltung
        Get
            Dim stand As Verschaltung = Me.Copy()
            If m_arrAnschlussklemmen IsNot Nothing Then stand.ArrAnschlussklemmen = m_arrAnschlussklemmen.Copy()
            Return stand
        End Get
    End Property

    Private m_InitialStrings As Double = -1

    ''' <summary>
    ''' Die Module, mit denen die Verschaltung in die Tabelle der Auslegung geht (ihr Schlüssel
    ''' Position-Modulanzahl); ungesetzt die angeschlossenen Module.
    ''' </summary>
    Public Property InitialStrings As Double
        Get
            If m_InitialStrings < 0 Then
                If m_arrAnschlussklemmen Is Nothing Then Return 0
                Return m_arrAnschlussklemmen.getGesamtmodulanzahl()
            End If
            Return m_InitialStrings
        End Get
        Set(value As Double)
            m_InitialStrings = value
        End Set
    End Property

    Public Property DCFreischalter As Galnelio.Stufe.Freischalter
        Get
            Return DCFreischalterStufe
        End Get
        Set(value As Galnelio.Stufe.Freischalter)
            DCFreischalterStufe = value
        End Set
    End Property

    Public Property StufeYStecker1 As Galnelio.Stufe.YStecker
        Get
            Return m_YSteckerStufe
        End Get
        Set(value As Galnelio.Stufe.YStecker)
            m_YSteckerStufe = value
        End Set
    End Property

    Public Property Modulverteiler1 As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe1
        End Get
        Set(value As Galnelio.Stufe.Modulverteiler)
            m_ModulverteilerStufe1 = value
        End Set
    End Property

    Public Property Modulverteiler2 As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe2
        End Get
        Set(value As Galnelio.Stufe.Modulverteiler)
            m_ModulverteilerStufe2 = value
        End Set
    End Property

    Public ReadOnly Property MV1 As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe1
        End Get
    End Property

    Public ReadOnly Property MV2 As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe2
        End Get
    End Property

    ''' <summary>Die Modulverteiler der ersten Stufe.</summary>
    Public ReadOnly Property Stufe1 As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe1
        End Get
    End Property

    ''' <summary>Das Modul der Verschaltung; sie hat einen Modultyp, so trägt jeder Tracker und jedes Dach dasselbe.</summary>
    Public Function getPVModul(Optional ByVal p_Index As Integer = 0) As Artikel.PVModul
        Return getPVModulAnMPPT(p_Index)
    End Function

    ''' <summary>
    ''' Gültig ist eine Verschaltung, deren Wechselrichter und Module gesetzt sind und an deren
    ''' Anschlussklemmen Stränge liegen.
    ''' </summary>
    Public Function istVerschaltungGueltig() As Boolean
        If Me.Wechselrichter Is Nothing OrElse Me.PVModul Is Nothing OrElse m_arrAnschlussklemmen Is Nothing Then Return False
        Return m_arrAnschlussklemmen.getAnzahlStraenge() > 0
    End Function

    ''' <summary>
    ''' Die Grenzwerte der Auslegung, an denen die Suche nach Freischaltern und Modulverteilern misst:
    ''' die Modultemperaturen des Standorts des Projekts (MinTemperatur für die Leerlaufspannung,
    ''' MaxTemperatur für den Strom).
    ''' </summary>
    Private Shared ReadOnly Property Grenzwerte As Galnelio.Standort.Standort
        Get
            Return g_projekt.Standort
        End Get
    End Property

    ''' <summary>Die MPP-Spannung des Moduls p_Modul bei der Temperatur und Einstrahlung (PVModul.calcVmpp).</summary>
    Private Shared Function calcVmpp(ByVal p_Modul As Artikel.PVModul, ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, ByVal p_Einstrahlungsabhaengig As Boolean) As Decimal
        Return p_Modul.calcVmpp(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
    End Function

    ''' <summary>Die Stränge, die an der Anschlussklemme p_Klemme schon liegen (0 ohne Klemme).</summary>
    Private Function getAnzahlReststrings(ByVal p_Klemme As Integer) As Integer
        If m_arrAnschlussklemmen Is Nothing Then Return 0
        Dim klemme As Global.Datentypen.Anschlussklemme = m_arrAnschlussklemmen.gib_Klemme(p_Klemme)
        If klemme Is Nothing Then Return 0
        Return klemme.AnzahlStrings
    End Function

    ''' <summary>Die Strangzuordnung der Verschaltung: ihre Anschlussklemmen mit Strängen und Modulen je Strang.</summary>
    Public ReadOnly Property Strangzuordnung As Global.Datentypen.Anschlussklemmenliste
        Get
            Return m_arrAnschlussklemmen
        End Get
    End Property

    ''' <summary>
    ''' Die Strangzuordnung als Schlüssel in der Form der Verschaltungstabelle, "Zuordnung-Modulanzahl":
    ''' je belegter Klemme "Stränge x Module je Strang", durch "_" getrennt, dann "-" und die Module
    ''' aller Stränge (2 Stränge zu 10 und 1 zu 9 Modulen: "2x10_1x9-29"). Einstrahlung und
    ''' Temperatur gehen nicht in den Schlüssel ein.
    ''' </summary>
    Public Function getStrangzuordnungVerkettetAlsString(ByVal p_arrEinstrahlung() As Integer, ByVal p_arrMittTemperatur() As Decimal) As String
        If m_arrAnschlussklemmen Is Nothing OrElse m_arrAnschlussklemmen.getStrangZuordnungAlsArray() Is Nothing Then Return "-0"
        Dim teile As New List(Of String)
        For Each klemme As Global.Datentypen.Anschlussklemme In m_arrAnschlussklemmen.getStrangZuordnungAlsArray()
            If klemme IsNot Nothing AndAlso klemme.Strangzahl * klemme.ModulanzahlJeStrang <> 0 Then teile.Add(klemme.Strangzahl & "x" & klemme.ModulanzahlJeStrang)
        Next
        Return String.Join("_", teile) & "-" & m_arrAnschlussklemmen.getGesamtmodulanzahl()
    End Function

    ''' <summary>Der Modulverteiler der ersten Stufe unter dem Namen, unter dem die Suche nach Verteilern ihn setzt.</summary>
    Public Property Modulverteilerliste As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe1
        End Get
        Set(value As Galnelio.Stufe.Modulverteiler)
            m_ModulverteilerStufe1 = value
        End Set
    End Property

    ''' <summary>Beendet die Suche über die Anzahl der Modulverteiler vorzeitig, wenn gesetzt.</summary>
    Public Property DoKlemmenunabhaengierenNachtraegeliches As Boolean

    Private m_MehrEingaengeAlsSysteme As Boolean
    Private m_Aufteilung As Decimal

    ''' <summary>True, wenn der Wechselrichter mehr Eingänge hat als das Projekt Systeme.</summary>
    Public ReadOnly Property MehrEingaengeAlsSysteme As Boolean
        Get
            Return m_MehrEingaengeAlsSysteme
        End Get
    End Property

    Public Sub setMehrEingaengeAlsSysteme(ByVal p_Wert As Boolean)
        m_MehrEingaengeAlsSysteme = p_Wert
    End Sub

    ''' <summary>Die Aufteilung der Leistung: bei mehr Eingängen als Systemen die Anzahl der Eingänge.</summary>
    Public ReadOnly Property Aufteilung As Decimal
        Get
            Return m_Aufteilung
        End Get
    End Property

    Public Sub setAufteilung(ByVal p_Aufteilung As Decimal)
        m_Aufteilung = p_Aufteilung
    End Sub

End Class


End Namespace
