Namespace Galnelio.Auslegung

    ' Die Namen, unter denen Projekt, Ausdruck, ModPVscout und die Auslegungsseiten die Stufen und
    ' Summen des Datensatzes lesen. Die Stufen setzt Galnelio.Verschaltung.KonvertToVerschaltung aus
    ' der berechneten Verschaltung; hier werden sie nur unter diesen Namen gereicht.
    Partial Public Class Verschaltung

        ''' <summary>Der erste Modulverteiler (Stufe 1).</summary>
        Public Property Modulverbinder1 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe1
            End Get
            Set(value As Galnelio.Auslegung.Stufe.Modulverteiler)
                ModulverteilerStufe1 = value
            End Set
        End Property

        ''' <summary>Der zweite Modulverteiler (Stufe 2).</summary>
        Public Property Modulverbinder2 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe2
            End Get
            Set(value As Galnelio.Auslegung.Stufe.Modulverteiler)
                ModulverteilerStufe2 = value
            End Set
        End Property

        Public ReadOnly Property MV1 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe1
            End Get
        End Property

        Public ReadOnly Property MV2 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe2
            End Get
        End Property

        ''' <summary>Der DC-Freischalter vor dem Wechselrichter.</summary>
        Public Property DCFreischalter As Galnelio.Auslegung.Stufe.Freischalter
            Get
                Return DCFreischalterStufe
            End Get
            Set(value As Galnelio.Auslegung.Stufe.Freischalter)
                DCFreischalterStufe = value
            End Set
        End Property

        Public ReadOnly Property Freischalter As Galnelio.Auslegung.Stufe.Freischalter
            Get
                Return DCFreischalterStufe
            End Get
        End Property

        ''' <summary>Der Y-Stecker (die einzige Y-Stecker-Stufe des Datensatzes).</summary>
        Public Property StufeYStecker1 As Galnelio.Auslegung.Stufe.YStecker
            Get
                Return YStecker
            End Get
            Set(value As Galnelio.Auslegung.Stufe.YStecker)
                YStecker = value
            End Set
        End Property

        ''' <summary>Der eingestellte Leistungsfaktor cos phi der Verschaltung.</summary>
        Public Property CosPhi_Eingestellt As Decimal
            Get
                Return VerschaltungsLeistungsfaktor_cosPhi
            End Get
            Set(value As Decimal)
                VerschaltungsLeistungsfaktor_cosPhi = value
            End Set
        End Property

        ''' <summary>Summe der Stränge aller Anschlussklemmen.</summary>
        Public Function getAnzahlStraengeGesamt() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme IsNot Nothing Then summe += klemme.AnzStrings
            Next
            Return summe
        End Function

        ''' <summary>Summe der Module aller Anschlussklemmen (Stränge mal Module je Strang).</summary>
        Public Function getModuleAnzahl() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme IsNot Nothing Then summe += klemme.AnzStrings * klemme.AnzModuleProString
            Next
            Return summe
        End Function

        ' Die Werte je MPP-Tracker unter den Namen, unter denen die Prüfungen in ModPVscout sie lesen
        ' (Index = MPP-Tracker, wie getPVModulAnMPPT).

        ''' <summary>Das Modul am MPP-Tracker; ohne belegte Klemme dort das Modul der Verschaltung.</summary>
        Public ReadOnly Property Modul(Optional ByVal p_MPPT As Integer = 0) As Galnelio.Artikel.PVModul
            Get
                Dim modulAnMPPT As Galnelio.Artikel.PVModul = getPVModulAnMPPT(p_MPPT)
                If modulAnMPPT Is Nothing Then Return PVModul
                Return modulAnMPPT
            End Get
        End Property

        Public ReadOnly Property Strings(ByVal p_MPPT As Integer) As Integer
            Get
                Return getStringsAmMPPT(p_MPPT)
            End Get
        End Property

        Public ReadOnly Property ModuleProString(ByVal p_MPPT As Integer) As Integer
            Get
                Return getModuleProStringAmMPPT(p_MPPT)
            End Get
        End Property

        ''' <summary>Module am MPP-Tracker; ohne Tracker (-1) alle Module der Verschaltung.</summary>
        Public ReadOnly Property AnzahlModule(Optional ByVal p_MPPT As Integer = -1) As Integer
            Get
                If p_MPPT < 0 Then Return getModuleAnzahl()
                Return getAnzahlModuleAnMPPT(p_MPPT)
            End Get
        End Property

        Public Function getAusrichtung(ByVal p_MPPT As Integer) As Double
            Return getAusrichtungAnMPPT(p_MPPT)
        End Function

        Public Function getNeigung(ByVal p_MPPT As Integer) As Double
            Return getNeigungAnMPPT(p_MPPT)
        End Function

        Public Property ID As String
            Get
                Return getId()
            End Get
            Set(value As String)
                setId(value)
            End Set
        End Property

        ''' <summary>Die Optimierer-Stufe der Verschaltung (Nothing ohne Optimierer).</summary>
        Public Property Stufe As Galnelio.Auslegung.Stufe.DCOptimierer
            Get
                Return DCOptimierer
            End Get
            Set(value As Galnelio.Auslegung.Stufe.DCOptimierer)
                DCOptimierer = value
            End Set
        End Property

        Public Function getOptimizerBelegung() As Galnelio.Auslegung.Stufe.DCOptimierer
            Return DCOptimierer
        End Function

        ''' <summary>Das Modul der Verschaltung (wie setWechselrichter den Wechselrichter).</summary>
        Public Sub setModul(ByVal p_Modul As Galnelio.Artikel.PVModul)
            PVModul = p_Modul
        End Sub

        ''' <summary>Die Verschaltung rechnet mit einem angepassten Leistungsfaktor (cos phi unter 1).</summary>
        Public ReadOnly Property CosPhiAngepasst As Boolean
            Get
                Return VerschaltungsLeistungsfaktor_cosPhi < 1D
            End Get
        End Property

        ''' <summary>Der Hersteller des PV-Moduls der Verschaltung (leer ohne Modul).</summary>
        Public Function getHersteller() As String
            If PVModul Is Nothing Then Return String.Empty
            Return PVModul.Hersteller
        End Function

        ''' <summary>Die DC-Freischalter-Stufe der Verschaltung (Nothing ohne Freischalter).</summary>
        Public Function getFirstFreischalter() As Galnelio.Auslegung.Stufe.Freischalter
            Return DCFreischalterStufe
        End Function

        ' Die weiteren Stufen, die die Stückliste (Projekt) liest; Nothing, solange die Auslegung keine setzt.
        Public Property DCSicherung As Galnelio.Auslegung.Stufe.DCSicherung
        Public Property Ueberspannungsschutz As Galnelio.Auslegung.Stufe.Ueberspannungsschutz
        Public Property Energiezaehler As Galnelio.Auslegung.Stufe.Energiezaehler
        Public Property ACFreischalter As Galnelio.Auslegung.Stufe.Freischalter
        Public Property Generatoranschlusskasten As Galnelio.Auslegung.Stufe.Generatoranschlusskasten
        Public Property Einspeisemanagement As Galnelio.Auslegung.Stufe.Einspeisemanagement

        ' Die Stufen und Werte unter den Namen, unter denen Standardverkabelung (ModPVscout.10),
        ' Steckerliste (Projekt.11), DC-Plan, Ausdruck und Nachverschaltung sie lesen.

        ''' <summary>Die Anschlussklemmen hinter dem DC-Freischalter: die Stränge, die zu den Modulen gehen.</summary>
        Public ReadOnly Property AnschlussklemmeDCF As Galnelio.Auslegung.Anschlussklemme.DataList
            Get
                Return ArrAnschlussklemmen
            End Get
        End Property

        ''' <summary>Der PV-Generator der Verschaltung: seine Stränge an den Anschlussklemmen.</summary>
        Public Function getPVGenerator() As Galnelio.Auslegung.Anschlussklemme.DataList
            Return ArrAnschlussklemmen
        End Function

        Public ReadOnly Property PVGeneratorData As Galnelio.Auslegung.Anschlussklemme.Data()
            Get
                If ArrAnschlussklemmen Is Nothing Then Return Nothing
                Return ArrAnschlussklemmen.ArrAnschlussklemmen
            End Get
        End Property

        ''' <summary>Die Anschlussklemmen (die Stränge je MPP-Tracker) unter den Namen der Nachverschaltung.</summary>
        Public Property Anschlussklemmen As Galnelio.Auslegung.Anschlussklemme.DataList
            Get
                Return ArrAnschlussklemmen
            End Get
            Set(value As Galnelio.Auslegung.Anschlussklemme.DataList)
                ArrAnschlussklemmen = value
            End Set
        End Property

        Public Property StringListe As Galnelio.Auslegung.Anschlussklemme.DataList
            Get
                Return ArrAnschlussklemmen
            End Get
            Set(value As Galnelio.Auslegung.Anschlussklemme.DataList)
                ArrAnschlussklemmen = value
            End Set
        End Property

        ''' <summary>Die Stranggruppen: je Anschlussklemme ihre Stränge.</summary>
        Public ReadOnly Property Stranggruppen As List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            Get
                If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return Nothing
                Return New List(Of Galnelio.Auslegung.Anschlussklemme.Data)(ArrAnschlussklemmen.ArrAnschlussklemmen)
            End Get
        End Property

        Public ReadOnly Property DCF As Galnelio.Auslegung.Stufe.Freischalter
            Get
                Return DCFreischalterStufe
            End Get
        End Property

        Public ReadOnly Property YST As Galnelio.Auslegung.Stufe.YStecker
            Get
                Return YStecker
            End Get
        End Property

        Public ReadOnly Property Y_Stecker As Galnelio.Auslegung.Stufe.YStecker
            Get
                Return YStecker
            End Get
        End Property

        Public Function sindYSteckereVorhanden() As Boolean
            Return YStecker IsNot Nothing
        End Function

        Public Property Modulverteiler1 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe1
            End Get
            Set(value As Galnelio.Auslegung.Stufe.Modulverteiler)
                ModulverteilerStufe1 = value
            End Set
        End Property

        Public Property Modulverteiler2 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe2
            End Get
            Set(value As Galnelio.Auslegung.Stufe.Modulverteiler)
                ModulverteilerStufe2 = value
            End Set
        End Property

        Public ReadOnly Property ErsterMV As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe1
            End Get
        End Property

        Public ReadOnly Property ZweiterMV As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return ModulverteilerStufe2
            End Get
        End Property

        Public Function getFirstModulverteiler() As Galnelio.Auslegung.Stufe.Modulverteiler
            Return ModulverteilerStufe1
        End Function

        Public Function getSecondModulverteiler() As Galnelio.Auslegung.Stufe.Modulverteiler
            Return ModulverteilerStufe2
        End Function

        ''' <summary>Die Optimierer-Stufe (Nothing ohne Optimierer).</summary>
        Public ReadOnly Property Optimierer As Galnelio.Auslegung.Stufe.DCOptimierer
            Get
                Return DCOptimierer
            End Get
        End Property

        ''' <summary>Der Wechselrichter mit seinen Eingängen (den Anschlussklemmen), wie der DC-Plan ihn zeichnet.</summary>
        Public ReadOnly Property WR As Galnelio.Auslegung.Stufe.Wechselrichter
            Get
                If Wechselrichter Is Nothing Then Return Nothing
                Dim stufe As New Galnelio.Auslegung.Stufe.Wechselrichter
                stufe.Anzahl = 1
                stufe.Artikel = Wechselrichter
                If ArrAnschlussklemmen IsNot Nothing Then stufe.Eingaenge = ArrAnschlussklemmen.ArrAnschlussklemmen
                Return stufe
            End Get
        End Property

        ''' <summary>Der Wechselrichtertyp (der Artikel) der Verschaltung.</summary>
        Public ReadOnly Property WRTyp As Global.PVscout.Artikel.Wechselrichter
            Get
                Return Wechselrichter
            End Get
        End Property

        Public Function getWRTyp() As Global.PVscout.Artikel.Wechselrichter
            Return Wechselrichter
        End Function

        ''' <summary>Die PV-Speicher, mit denen der Wechselrichter sich kombinieren lässt (leer ohne Wechselrichter).</summary>
        Public ReadOnly Property KombinierbarePvSpeicher As List(Of String)
            Get
                If Wechselrichter Is Nothing OrElse Wechselrichter.KombinierbarePvSpeicher Is Nothing Then Return New List(Of String)
                Return Wechselrichter.KombinierbarePvSpeicher
            End Get
        End Property

        ''' <summary>True bei einem Strang-Wechselrichter.</summary>
        Public Function istStringVerschaltung() As Boolean
            Return Wechselrichter IsNot Nothing AndAlso Wechselrichter.istStrangWechselrichter()
        End Function

        ''' <summary>Bezeichnung, Nummer und Anzahl der Verschaltung, wie die Nachverschaltung sie setzt.</summary>
        Public Property Bezeichnung As String = String.Empty
        Public Property Nummer As Integer
        Public Property Wechselrichteranzahl As Integer = 1
        Public Property Anzahl As Integer = 1

        ''' <summary>Die Artikelnummer des PV-Speichers, mit dem die Verschaltung gerechnet ist (leer ohne).</summary>
        Public Property PvSpeicherArtikelnummer As String = String.Empty

        ''' <summary>True, wenn die technische Prüfung die Verschaltung zulässt (die Nachverschaltung setzt es).</summary>
        Public Property TechnischerStatusFlag As Boolean

        ''' <summary>Das Modul der Verschaltung.</summary>
        Public Function getModul() As Galnelio.Artikel.PVModul
            Return PVModul
        End Function

        ''' <summary>Die Typbezeichnung des Moduls der Verschaltung (leer ohne Modul).</summary>
        Public Function getTyp() As String
            If PVModul Is Nothing Then Return String.Empty
            Return PVModul.Typ
        End Function

        ''' <summary>Das Modul am MPP-Tracker; ohne belegte Klemme dort das Modul der Verschaltung.</summary>
        Public Function getPVModul(Optional ByVal p_MPPT As Integer = 0) As Galnelio.Artikel.PVModul
            Return Modul(p_MPPT)
        End Function

        ''' <summary>Das Modul an der Anschlussklemme p_KlemmenIndex (das der Verschaltung, wenn die Klemme keines trägt).</summary>
        Public Function getModulTyp(ByVal p_KlemmenIndex As Integer) As Galnelio.Artikel.PVModul
            If ArrAnschlussklemmen IsNot Nothing AndAlso ArrAnschlussklemmen.ArrAnschlussklemmen IsNot Nothing AndAlso p_KlemmenIndex >= 0 AndAlso p_KlemmenIndex < ArrAnschlussklemmen.ArrAnschlussklemmen.Length Then
                Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = ArrAnschlussklemmen.ArrAnschlussklemmen(p_KlemmenIndex)
                If klemme IsNot Nothing AndAlso TypeOf klemme.PVModul Is Galnelio.Artikel.PVModul Then Return DirectCast(klemme.PVModul, Galnelio.Artikel.PVModul)
            End If
            Return PVModul
        End Function

        Public Function getModuleProStrang(ByVal p_MPPT As Integer) As Integer
            Return getModuleProStringAmMPPT(p_MPPT)
        End Function

        Public Function getAnzahlStraenge(ByVal p_MPPT As Integer) As Integer
            Return getStringsAmMPPT(p_MPPT)
        End Function

        ''' <summary>Die Stränge am MPP-Tracker p_MPPT.</summary>
        Public Function getAnzahlStränge(ByVal p_MPPT As Integer) As Integer
            Return getStringsAmMPPT(p_MPPT)
        End Function

        ''' <summary>Die Stränge je MPP-Tracker des Wechselrichters (Index = Tracker).</summary>
        Public Function getAnzahlStränge() As List(Of Integer)
            Dim result As New List(Of Integer)
            If Wechselrichter Is Nothing Then Return result
            For mppt As Integer = 0 To Wechselrichter.AnzahlMppTracker - 1
                result.Add(getStringsAmMPPT(mppt))
            Next
            Return result
        End Function

        Public ReadOnly Property AnzahlStrings(ByVal p_MPPT As Integer) As Integer
            Get
                Return getStringsAmMPPT(p_MPPT)
            End Get
        End Property

#Region "Je interner Verschaltung (Dachfläche)"
        ''' <summary>Die Klemmen der internen Verschaltung (der Dachfläche) p_Index.</summary>
        Private Function getKlemmenAnInternerVerschaltung(ByVal p_Index As Integer) As List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            Dim result As New List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return result
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.InterneVerschaltungsIndex = p_Index Then result.Add(klemme)
            Next
            Return result
        End Function

        ''' <summary>Wie viele verschiedene interne Verschaltungen (Dachflächen) an den Klemmen liegen.</summary>
        Public Function getAnzahlUnterschiedlicherInternerVerschaltungen() As Integer
            Dim indizes As New List(Of Integer)
            If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return 0
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.AnzStrings > 0 AndAlso Not indizes.Contains(klemme.InterneVerschaltungsIndex) Then indizes.Add(klemme.InterneVerschaltungsIndex)
            Next
            Return indizes.Count
        End Function

        ''' <summary>Die interne Verschaltung (Dachfläche) der ersten Klemme am MPP-Tracker; -1 ohne Klemme.</summary>
        Public Function getInterneVerschaltungIndexAnMPPT(ByVal p_MPPT As Integer) As Integer
            Dim klemmen As List(Of Galnelio.Auslegung.Anschlussklemme.Data) = getKlemmenAnMPPT(p_MPPT)
            If klemmen.Count = 0 Then Return -1
            Return klemmen(0).InterneVerschaltungsIndex
        End Function

        Public Function getNeigungAnInternerVerschaltung(ByVal p_Index As Integer) As Double
            Dim klemmen As List(Of Galnelio.Auslegung.Anschlussklemme.Data) = getKlemmenAnInternerVerschaltung(p_Index)
            If klemmen.Count = 0 Then Return 0
            Return klemmen(0).Neigung
        End Function

        Public Function getAusrichtungAnInternerVerschaltung(ByVal p_Index As Integer) As Double
            Dim klemmen As List(Of Galnelio.Auslegung.Anschlussklemme.Data) = getKlemmenAnInternerVerschaltung(p_Index)
            If klemmen.Count = 0 Then Return 0
            Return klemmen(0).Ausrichtung
        End Function

        Public Function getPVModulAnInternerVerschaltungen(ByVal p_Index As Integer) As Galnelio.Artikel.PVModul
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In getKlemmenAnInternerVerschaltung(p_Index)
                If TypeOf klemme.PVModul Is Galnelio.Artikel.PVModul Then Return DirectCast(klemme.PVModul, Galnelio.Artikel.PVModul)
            Next
            Return PVModul
        End Function

        ''' <summary>Die Dachfläche (interne Verschaltung) der Anschlussklemme p_ASKIndex; -1 ohne Klemme.</summary>
        Public Function getDachVonASKIndex(ByVal p_ASKIndex As Integer) As Integer
            If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing OrElse p_ASKIndex < 0 OrElse p_ASKIndex >= ArrAnschlussklemmen.ArrAnschlussklemmen.Length Then Return -1
            If ArrAnschlussklemmen.ArrAnschlussklemmen(p_ASKIndex) Is Nothing Then Return -1
            Return ArrAnschlussklemmen.ArrAnschlussklemmen(p_ASKIndex).InterneVerschaltungsIndex
        End Function
#End Region

        ''' <summary>
        ''' Verhältnis der PV-Leistung (STC) zur DC-Nennleistung des Wechselrichters in Prozent: 5 kWp an
        ''' 5000 W geben 100 %. Die Schalter und der Wert der Aufrufer (Speichernutzung, Eigenverbrauch,
        ''' Lastprofil bzw. Leistungsfaktor) ändern das Verhältnis der Leistungen nicht.
        ''' </summary>
        Public Function getLeistungsverhaeltnis_prozent(ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, Optional ByVal p_Wert As Double = 0) As Double
            If Wechselrichter Is Nothing OrElse Wechselrichter.PdcNenn_W <= 0 Then Return 0
            Return CDbl(getGesamtPVLeistung_W()) / CDbl(Wechselrichter.PdcNenn_W) * 100.0
        End Function

        ''' <summary>Die Auslastung des Wechselrichters: PV-Leistung (STC) durch seine DC-Nennleistung.</summary>
        Public Function getAuslastung() As Double
            Return getLeistungsverhaeltnis_prozent(False, False) / 100.0
        End Function

        Public Function copy() As Verschaltung
            Return DirectCast(Me.MemberwiseClone(), Verschaltung)
        End Function
        ''' <summary>Die Verschaltung je MPP-Tracker (Modul, Lage, Strangkonfiguration).</summary>
        Public Property TrackerVerschaltung As New Galnelio.Auslegung.TrackerVerschaltung

        ''' <summary>Die Auslegungszeile zeichnet bei gesetztem Wert die Variante mit Y-Stecker (doPaintVerschaltung).</summary>
        Public Property NurWechselrichter As Boolean
    End Class

End Namespace
