Namespace RALLATIX.Modulfeld

    ' How a fastening point holds the fence: the one-layer clamp field sets its points as middle
    ' clamps (written from that caller, KlemmenEinlagig.vb).
    Public Enum enumRafterPointFenceMountingType
        Mittelklemme
    End Enum

    ' Members the two-layer RALLATIX clamp field calls and that no file declares; written from its
    ' callers. Limits and counts with no source in the drawing are held (0 until set).
    Partial Public Class KlemmenZweilagig

        Private Function hatModule(ByVal p_Dachelement As Object) As Boolean
            Return Me.AnzahlModule > 0
        End Function

        ' The steps of the layout: the ground rails and the carrier rails with the field's own
        ' routines (.2.vb, .3.vb); the fastening points at the rails' crossings with the roof members.
        Private Sub GrundschieneAusrichten()
            Me.setzeGrundSchienen()
        End Sub
        Private Sub ModultraegerschieneAusrichten()
            Me.setzeModultraegerSchienen()
        End Sub
        Private Sub BefestigungsPunkteAusrichten()
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, Me.DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.DatenZeichnung.BreiteDachkonstruktion_cm)
        End Sub
        ' The fastening follows the roof members laid; no other substrate is chosen.
        Private Sub BefestigungAufUntergrundWählen()
        End Sub
        ' The modules whose rails must be lengthened are marked with the field's own check, as the
        ' other fields end.
        Private Sub SchienenVerlängern()
            Me.fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        Private Function anzahlDachbefestigungen(ByVal p_Befestigungspunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)) As Integer
            Return p_Befestigungspunkte.Count
        End Function

        Private ReadOnly Property Anzahl100Befestigungen As Integer
            Get
                Return Me.BefestigungsPunkte.Count
            End Get
        End Property
        Private ReadOnly Property anzahlEndklemmen110 As Integer
            Get
                Return Me.anzahlEndklemmen
            End Get
        End Property
        Public Property Anzahl100Klammerstücke As Integer

        Public Property maxAbstandDachziegelhaken As Double
        Public Property verhältnisKLOderModul As Double
        Public Property Flaechenverwendung As Single
        Public Property columnName As String = String.Empty
        Public Property MinimaleBreiteDK_m As Double
        Public Property MaximaleBreiteDK_m As Double
        Public Property MinimaleLaengeDK_m As Double
        Public Property MaximaleLaengeDK_m As Double
        Public Property AbstandZweiterModultraeger_mm As Double

        ' Written from KlemmenZweilagig.3.vb: C-clamps lay the carrier rails along the module rows
        ' instead of the columns; off unless set. The configuration is the field's mounting system.
        Public Property UseCClamps As Boolean
        Private Function GetConfiguration() As Global.PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem
            Return Me.Gestellsystem
        End Function
        ' Either fastener sits at the fastening points of the rails' crossings with the roof members.
        Private Sub SetzeCClamps()
            Me.BefestigungsPunkteAusrichten()
        End Sub
        Private Sub SetzeHalteklammern()
            Me.BefestigungsPunkteAusrichten()
        End Sub

        ' The roofing of the drawing: its roof construction; the 35° group and the vertical
        ' covering are held.
        Public Class Eindeckungsdaten
            Public Property istVertikal As Boolean
        End Class
        Public Class Dachmaterialdaten
            Public Property getGruppe35grad As Boolean
            Public ReadOnly Property Eindeckung As New Eindeckungsdaten
            Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        End Class
        Private ReadOnly Property Dachmaterial As Dachmaterialdaten
            Get
                Return New Dachmaterialdaten With {.Dachkonstruktion = Me.DatenZeichnung.DachkonstruktionTyp}
            End Get
        End Property

    End Class

End Namespace

Namespace PVscout.Gestellsystem.RALLATIX
    ' Written from the two-layer clamp field's callers (RALLATIX/Modulfeld/KlemmenZweilagig.6.vb):
    ' distance from the module edge to the field edge; held.
    Partial Public Class ZweilagigesKlemmsystem
        Public Property AbstandModulkanteUndModulrand_m As Decimal

        ' Written from KlemmenZweilagig.3.vb: the gap between modules (the mid clamp's, as
        ' HorizontalAbstand_m gives it upright) and the carrier rail's width, both in mm; whether
        ' the field's C-clamps are used is the field's choice.
        Public ReadOnly Property ModulAbstand As Decimal
            Get
                Return Me.HorizontalAbstand_m(True) * 1000D
            End Get
        End Property
        Public ReadOnly Property Schienenbreite As Decimal
            Get
                Return Me.SchienenbreiteZweindimensional_m * 1000D
            End Get
        End Property
        Public Function VerwendetCClamps(ByVal p_UseCClamps As Boolean) As Boolean
            Return p_UseCClamps
        End Function
    End Class
End Namespace
