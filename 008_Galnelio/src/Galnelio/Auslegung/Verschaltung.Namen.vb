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

    End Class

End Namespace
