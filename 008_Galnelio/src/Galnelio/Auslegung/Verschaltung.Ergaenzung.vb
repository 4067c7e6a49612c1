Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.7, ZeigeMppTrackerWerteAn):
        ' die Stränge der Verschaltung je MPP-Tracker des Wechselrichters.

        ''' <summary>Die Strangbelegung: je MPP-Tracker des Wechselrichters die Anzahl seiner Stränge.</summary>
        Public ReadOnly Property Strings As StrangAnzahlen
            Get
                Return New StrangAnzahlen(Me)
            End Get
        End Property

        ''' <summary>Der Strang am MPP-Tracker p_MPPT (Nothing, wenn dort keiner hängt).</summary>
        Public ReadOnly Property MppTrackerString(ByVal p_MPPT As Integer) As MppTrackerStrang
            Get
                If Strings(p_MPPT) <= 0 OrElse Modul(p_MPPT) Is Nothing Then Return Nothing
                Return New MppTrackerStrang With {.Strom = Modul(p_MPPT).Impp_A}
            End Get
        End Property

        Public Class StrangAnzahlen
            ''' <summary>Je MPP-Tracker die Anzahl der Stränge (Index = Tracker).</summary>
            Public ReadOnly Property AnzahlMPPStrings As Integer()

            Public Sub New(ByVal p_Verschaltung As Verschaltung)
                Dim anzahlTracker As Integer = 0
                If p_Verschaltung.Wechselrichter IsNot Nothing AndAlso p_Verschaltung.Wechselrichter.ListMPPTracker IsNot Nothing Then
                    anzahlTracker = p_Verschaltung.Wechselrichter.ListMPPTracker.Count
                End If
                Dim anzahlen(anzahlTracker - 1) As Integer
                For mppt As Integer = 0 To anzahlTracker - 1
                    anzahlen(mppt) = p_Verschaltung.Strings(mppt)
                Next
                AnzahlMPPStrings = anzahlen
            End Sub
        End Class

        Public Class MppTrackerStrang
            ''' <summary>Der Strom des Strangs (MPP-Strom seines Moduls) in A.</summary>
            Public Property Strom As Decimal
        End Class

        ' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.6, FuelleMppTrackerListView).

        ''' <summary>Der Modulwechselrichter der Verschaltung: ihr Wechselrichter, wenn er einer ist, sonst Nothing.</summary>
        Public ReadOnly Property Mikrowechselrichter As Global.PVscout.Artikel.Wechselrichter
            Get
                If Wechselrichter IsNot Nothing AndAlso Wechselrichter.IstModulWechselrichter Then Return Wechselrichter
                Return Nothing
            End Get
        End Property

        ''' <summary>Die Belegung der Stränge: je Anschlussklemme ihre Stränge mit ihren Modulen.</summary>
        Public ReadOnly Property Strangbelegung As StrangBelegungen
            Get
                Return New StrangBelegungen(Me)
            End Get
        End Property

        ''' <summary>Ein Strang: der MPP-Tracker, an dem er hängt, und seine Module.</summary>
        Public Class Strang
            Public Property MppTrackerIndex As Integer
            Public ReadOnly Property [Module] As New List(Of Galnelio.Artikel.PVModul)
        End Class

        ''' <summary>Die Stränge der Verschaltung aus ihren Anschlussklemmen (AnzStrings Stränge zu AnzModuleProString Modulen).</summary>
        Public Class StrangBelegungen
            Public ReadOnly Property Stränge As Strang()

            Public Sub New(ByVal p_Verschaltung As Verschaltung)
                Dim liste As New List(Of Strang)
                Dim klemmen As Galnelio.Auslegung.Anschlussklemme.DataList = p_Verschaltung.getAnschlussklemmen()
                If klemmen IsNot Nothing AndAlso klemmen.ArrAnschlussklemmen IsNot Nothing Then
                    For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In klemmen.ArrAnschlussklemmen
                        If klemme Is Nothing Then Continue For
                        Dim modul As Galnelio.Artikel.PVModul = TryCast(klemme.PVModul, Galnelio.Artikel.PVModul)
                        If modul Is Nothing Then modul = p_Verschaltung.PVModul
                        For i As Integer = 1 To klemme.AnzStrings
                            Dim strang As New Strang With {.MppTrackerIndex = klemme.MPPT}
                            For m As Integer = 1 To klemme.AnzModuleProString
                                strang.[Module].Add(modul)
                            Next
                            liste.Add(strang)
                        Next
                    Next
                End If
                Stränge = liste.ToArray()
            End Sub

            ''' <summary>Der Strang p_Index hat Module.</summary>
            Public Function IstStrangBelegt(ByVal p_Index As Integer) As Boolean
                Return p_Index >= 0 AndAlso p_Index < Stränge.Length AndAlso Stränge(p_Index).[Module].Count > 0
            End Function

            Public Function GetModuleImStrang(ByVal p_Index As Integer) As List(Of Galnelio.Artikel.PVModul)
                If p_Index < 0 OrElse p_Index >= Stränge.Length Then Return New List(Of Galnelio.Artikel.PVModul)
                Return Stränge(p_Index).[Module]
            End Function

            ''' <summary>Alle Module in den Strängen (p_NurBelegte: nur die belegter Stränge, hier dieselben).</summary>
            Public Function GetAnzahlModule(ByVal p_NurBelegte As Boolean) As Integer
                Dim anzahl As Integer = 0
                For Each s As Strang In Stränge
                    anzahl += s.[Module].Count
                Next
                Return anzahl
            End Function
        End Class

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/Auslegung/UserManuelleNachverschaltung.8, CheckKobinationTechinsch;
        ''' Module.VerschaltungNeuBerechnen): die technische Prüfung der Verschaltung, die die Auslegung nimmt
        ''' (ModPVscout.checkVerschaltungTechnisch: Leerlaufspannung, MPP-Spannung und -Strom aller MPP-Tracker bei
        ''' den Auslegungstemperaturen). Ohne Wechselrichter False.
        ''' </summary>
        Public ReadOnly Property IsTechnischGueltig As Boolean
            Get
                If Wechselrichter Is Nothing OrElse Wechselrichter.ListMPPTracker Is Nothing Then Return False
                Return Global.ModPVscout.checkVerschaltungTechnisch(Me)
            End Get
        End Property

        ' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserPVGeneratorInfo, updateInfos).

        ''' <summary>Die Verschaltung hat einen Wechselrichter und belegte Klemmen.</summary>
        Public ReadOnly Property isWechselrichterUndVerschaltungVorhanden As Boolean
            Get
                Return Wechselrichter IsNot Nothing AndAlso getModuleAnzahl() > 0
            End Get
        End Property

        ''' <summary>
        ''' Die meisten Module je Strang am MPP-Tracker, deren Leerlaufspannung (p_Uoc_V je Modul) die größte
        ''' Eingangsspannung des Wechselrichters nicht übersteigt (0 ohne Wechselrichter oder Spannung).
        ''' </summary>
        Public Function getMaxAnzahModulelProStrangAnMpptMitDCOptimizer(ByVal p_MPPT As Integer, ByVal p_Uoc_V As Decimal) As Integer
            If Wechselrichter Is Nothing OrElse p_Uoc_V <= 0D Then Return 0
            Return CInt(Math.Floor(Wechselrichter.UdcMax_V / p_Uoc_V))
        End Function

    End Class

End Namespace
