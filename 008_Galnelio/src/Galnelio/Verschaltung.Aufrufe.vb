Namespace Galnelio.Stufe

    Partial Public Class Modulverteiler

        ' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.12.vb): die Anschlussklemmen des
        ' Verteilers, die die Verschaltung durchläuft und zählt.
        Private ReadOnly m_Klemmen As New List(Of Global.Datentypen.Anschlussklemme)

        Public ReadOnly Property Klemmen As List(Of Global.Datentypen.Anschlussklemme)
            Get
                Return m_Klemmen
            End Get
        End Property

        Public ReadOnly Property AnzahlKlemmen As Integer
            Get
                Return m_Klemmen.Count
            End Get
        End Property

        Public ReadOnly Property Anzahl_Klemmen As Integer
            Get
                Return m_Klemmen.Count
            End Get
        End Property

    End Class

    Partial Public Class Freischalter

        ' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.8.vb): die weiteren gleichen
        ' Freischalter, die die Verschaltung je Modulverteiler der Stufe hinzufügt.
        Private ReadOnly m_Weitere As New List(Of Global.PVscout.Artikel.Freischalter)

        Public ReadOnly Property Weitere As List(Of Global.PVscout.Artikel.Freischalter)
            Get
                Return m_Weitere
            End Get
        End Property

    End Class

End Namespace

Namespace PVscout.Artikel

    Partial Public Class Freischalter

        ' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.8.vb): Merkmale des Freischalters,
        ' die die Auswahl prüft; gesetzt von den Daten, sonst False.
        Public Property IstZentralerFreischalter As Boolean
        Public Property IstSR_Filteranlage As Boolean

        ''' <summary>Die Abzweigstecker und -buchsen, die zum Freischalter gehören.</summary>
        Public ReadOnly Property Verbindungen As New Global.Galnelio.Auslegung.Verbindungsliste

        ''' <summary>Höchster Eingangsstrom (der Gesamtstrom des Freischalters).</summary>
        Public ReadOnly Property EingangsstromMax As Double
            Get
                Return CDbl(ImaxGesamt_A)
            End Get
        End Property

        ''' <summary>Höchste Eingangsspannung (die DC-Spannung des Freischalters).</summary>
        Public ReadOnly Property EingangsspannungMax As Double
            Get
                Return CDbl(UdcMax_V)
            End Get
        End Property

        ''' <summary>Eine Kopie des Freischalters.</summary>
        Public ReadOnly Property Kopie As Freischalter
            Get
                Return CType(Me.Copy(), Freischalter)
            End Get
        End Property

    End Class

End Namespace

Namespace Galnelio.Auslegung

    ''' <summary>
    ''' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.8.vb): Verbindungen eines Artikels,
    ''' nach Steckertyp abzufragen.
    ''' </summary>
    Public Class Verbindungsliste
        Inherits List(Of Galnelio.Artikel.Verbindung)

        ''' <summary>Die erste Verbindung des Steckertyps, sonst Nothing.</summary>
        Public Function getVerbindung(ByVal p_Steckertyp As Galnelio.Typ.Stecker) As Galnelio.Artikel.Verbindung
            For Each v As Galnelio.Artikel.Verbindung In Me
                If v IsNot Nothing AndAlso v.Steckertyp = p_Steckertyp Then Return v
            Next
            Return Nothing
        End Function

    End Class

End Namespace

Namespace Galnelio.Artikel

    Partial Public Class Modulverteiler

        ''' <summary>Höchster Eingangsstrom des Verteilers (sein MaxI).</summary>
        Public ReadOnly Property EingangstromMax As Double
            Get
                ' MaxI steht in A mal 1000 (die Einheit der Verteilersuche).
                Return MaxI / 1000
            End Get
        End Property

        ' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.8.vb): höchste Eingangsspannung
        ' des Verteilers; 0, bis die Daten sie setzen.
        Public Property EingangsspannungMax As Double

    End Class

End Namespace

Namespace Galnelio

    Partial Public Class Verschaltung

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.8.vb): ob der Strang (Verschaltung.Strang)
        ''' seine Anschlussklemmen gespiegelt verteilt; gesetzt von der Auslegung, sonst False.
        ''' </summary>
        Partial Public Class StrangDaten
            Public Property IsGespiegelteAnschlussklemmenverteilung As Boolean
        End Class

        ''' <summary>Anzahl der String-Eingänge am MPP-Tracker p_Index des Wechselrichters (0 ohne ihn).</summary>
        Friend Shared Function AnzahlStringsBeiMPPT(ByVal p_Wechselrichter As Object, ByVal p_Index As Integer) As Integer
            Dim wr As Galnelio.[Interface].Elektrik.IWechselrichter = TryCast(p_Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter)
            If wr Is Nothing OrElse wr.ListMPPTracker Is Nothing Then Return 0
            If p_Index < 0 OrElse p_Index >= wr.ListMPPTracker.Count OrElse wr.ListMPPTracker(p_Index) Is Nothing Then Return 0
            Return wr.ListMPPTracker(p_Index).MaxAnzahlStrings
        End Function

    End Class

End Namespace

Namespace Galnelio.Artikel

    Partial Public Class PVModul

        ''' <summary>Das Zellenmaterial des Moduls (Galnelio/Verschaltung.11.vb fragt es so ab).</summary>
        Public ReadOnly Property d_Zellenmaterial As Galnelio.Typ.Zellenmaterial
            Get
                Return Zellenmaterial
            End Get
        End Property

        ''' <summary>
        ''' Wirkungsgrad des Moduls als Anteil, wo er sich nicht aus Strom, Spannung und Fläche
        ''' rechnen lässt: der bei STC (Galnelio/Verschaltung.10.vb).
        ''' </summary>
        Public Function calcWirkungsgrad(ByVal p_Temperatur As Decimal, ByVal p_EinstrahlungsKlasse As Decimal) As Decimal
            Return ETA_STC_absolut
        End Function

    End Class

End Namespace

Namespace Galnelio.Typ

    Public Module ZellenmaterialErweiterung

        ''' <summary>True, wenn das Zellenmaterial der gefragte Typ ist.</summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function BeinhaltetZellenmaterialTyp(ByVal p_Material As Zellenmaterial, ByVal p_Typ As Zellenmaterial) As Boolean
            Return p_Material = p_Typ
        End Function

    End Module

End Namespace

Namespace Galnelio

    Partial Public Class Verschaltung

        ' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.4.vb, .7.vb, .9.vb): was die Suche der
        ' technisch möglichen Verschaltungen (calcKombinationen, calcVerschaltungen) aufruft.

        ''' <summary>
        ''' Auslastungsfaktor der Verschaltungssuche: fillHashtable rechnet die Strangzahl nur bei einem
        ''' Faktor unter 1 um; die Auslegung setzt keinen, die Anlage wird voll ausgelastet (1).
        ''' </summary>
        Private Shared Function getAuslastungsfaktor() As Decimal
            Return 1D
        End Function

        ''' <summary>
        ''' Eine hochskalierte Kombination in die Kombinationsliste des Dachs übernehmen, mit der Prüfung
        ''' der Phasenschieflast (KombinationListe.addKombinationAndCheckUnsymmetrie); True, wenn sie
        ''' aufgenommen wurde.
        ''' </summary>
        Private Shared Function hinzufuegenZuKombiListe(ByRef p_kombiListe As KombinationListe, ByVal p_Kombination As Kombination, ByVal p_DachID As Integer, ByVal p_PhasenSchieflastGroesser4600Wbeachten As Boolean, ByVal p_PhasenSchieflastManuellBeachten As Boolean, ByVal p_PhasenSchieflastManuellWert As Decimal) As Boolean
            If p_kombiListe Is Nothing Then p_kombiListe = New KombinationListe
            Return p_kombiListe.addKombinationAndCheckUnsymmetrie(p_Kombination, p_DachID, p_PhasenSchieflastGroesser4600Wbeachten, p_PhasenSchieflastManuellBeachten, p_PhasenSchieflastManuellWert)
        End Function

        ''' <summary>Die Anlage (mit ihren Wetterdaten), zu der die Verschaltung gehört; Nothing, bis sie gesetzt wird.</summary>
        Public Property Anlage As Object

        ''' <summary>Die Strangliste der Verschaltung; istVerschaltbarNichtMultiString setzt sie vor dem Neuaufbau zurück.</summary>
        Public Property Stringliste As IList

        ''' <summary>Die MPP-Trackerliste der Verschaltung; istVerschaltbarNichtMultiString setzt sie vor dem Neuaufbau zurück.</summary>
        Public Property MPPTrackerliste As IList

        ''' <summary>
        ''' Die Standardverschaltung: jeder Strang mit p_anzPVModuleProString Modulen an einer eigenen
        ''' Anschlussklemme des (einen) MPP-Trackers.
        ''' </summary>
        Private Shared Sub addStandardVerschaltung(ByRef p_ver As Verschaltung, ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_DCFreischalterErforderlich As Boolean)
            verteileStraengeAufKlemmen(p_ver, p_anzPVModuleProString, p_anzStrings)
        End Sub

        ''' <summary>
        ''' Mehr Stränge als Eingänge am Multistring-Wechselrichter, hinter einem DC-Freischalter: die
        ''' Stränge werden reihum auf die Eingänge verteilt, p_anzParallel Stränge laufen parallel.
        ''' </summary>
        Private Shared Sub addVerschaltungMitDCFreischalter(ByRef p_ver As Verschaltung, ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_anzParallel As Integer)
            verteileStraengeAufKlemmen(p_ver, p_anzPVModuleProString, p_anzStrings)
        End Sub

        ''' <summary>
        ''' Mehr Stränge als Eingänge am Multistring-Wechselrichter ohne Freischalter: die Stränge werden
        ''' reihum auf die Eingänge verteilt, p_anzParallel Stränge laufen parallel.
        ''' </summary>
        Private Shared Sub addMoeglicheVerschaltung(ByRef p_ver As Verschaltung, ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_anzParallel As Integer, ByVal p_DCFreischalterErforderlich As Boolean)
            verteileStraengeAufKlemmen(p_ver, p_anzPVModuleProString, p_anzStrings)
        End Sub

        ''' <summary>
        ''' Mehr Stränge als Eingänge an einem Wechselrichter ohne Multistring: die Stränge werden
        ''' reihum auf seine Eingänge gelegt (parallel an derselben Klemme).
        ''' </summary>
        Private Shared Sub detElekVerschaltmoeglichkeiten(ByRef p_ver As Verschaltung, ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_anzParallel As Integer)
            verteileStraengeAufKlemmen(p_ver, p_anzPVModuleProString, p_anzStrings)
        End Sub

        ''' <summary>
        ''' Legt p_anzStrings Stränge zu p_anzPVModuleProString Modulen reihum auf die Anschlussklemmen
        ''' des Wechselrichters (MPP-Tracker 0); mehr Stränge als Klemmen liegen parallel an einer Klemme.
        ''' </summary>
        Private Shared Sub verteileStraengeAufKlemmen(ByVal p_ver As Verschaltung, ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer)
            Dim anzKlemmen As Integer = Math.Max(1, p_ver.Wechselrichter.AnzahlStrings)
            p_ver.Anschlussklemmen.resetAnschlussklemmen(anzKlemmen - 1)
            For i As Integer = 0 To Math.Min(anzKlemmen, p_anzStrings) - 1
                ' Klemme i trägt jeden anzKlemmen-ten Strang: 5 Stränge auf 2 Klemmen geben 3 und 2.
                p_ver.Anschlussklemmen.setAnschlussklemme(anzKlemmen - 1, i, p_anzPVModuleProString, (p_anzStrings - i + anzKlemmen - 1) \ anzKlemmen, 0)
            Next
        End Sub

    End Class

End Namespace
