Namespace Zenlalio.Modulfeld

    ' The two steps every module field overrides and that the east-west TRICF duo field lacks:
    ' the layout lays its base rails anew (.2); the rails it holds go to the roof.
    Partial Public Class TRICFduoOstWestAufstaenderung

        Public Overrides Sub setzeGestellsystem()
            Me.Schienen.Clear()
            Me.setzeBodenschienen()
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
        End Sub

        ''' <summary>
        ''' Trägt den Bereich für die Modulposition in die Übersicht der Bereiche ein (wie beim TRICF box
        ''' Ost/West); eine dort schon vermerkte Modul-ID bleibt erhalten (-1, wenn noch keine vermerkt ist).
        ''' </summary>
        Private Sub SetzeBereich(ByVal p_Koordinate As Point, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Dim modulID As Integer = -1
            If UebersichtBereiche IsNot Nothing AndAlso UebersichtBereiche.ContainsKey(p_Koordinate) Then
                modulID = UebersichtBereiche(p_Koordinate).Item2
            End If
            setzeDatenInUebersichtBereiche(p_Koordinate, p_Bereich, modulID)
        End Sub

        ''' <summary>
        ''' Setzt den Bereich (Eck, Rand, Stör) eines TRICF-Moduls, wie beim TRICF box Ost/West; andere Module tragen keinen Bereich.
        ''' </summary>
        Private Sub SetzeModulDerart(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Dim modulTRICF As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF = TryCast(p_Modul, Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            If modulTRICF IsNot Nothing Then modulTRICF.Bereich = p_Bereich
        End Sub

        ' The expansion joints the rails are cut at (.2): the system's, else the default the TRICF duo
        ' south field sets when it has none.
        Private ReadOnly Property Dehnungsfugen As Galnelio.Dachzeichnung.Data.Dehnungsfuge
            Get
                If Me.Gestellsystem.Dehnungsfuge Is Nothing Then Me.Gestellsystem.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0D, 100D, 0D, 18000D)
                Return Me.Gestellsystem.Dehnungsfuge
            End Get
        End Property

        ' A unit more than 5 m from its neighbours (setzeBereicheDerModule, .4): its disturbance marking for that state (.5).
        Private Sub AbstandGroesser5MeterDefinieren(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
            Me.StoerStellenUndSchneisseSetzen(p_Einheit, Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter)
        End Sub

        ' The set-back corners noted by ZurueckgesetzteEckenDefinierenOben/Unten (.4): each unit of the noted
        ' area (its IDfuerGesonderteBehandlung) gets its construction corners (GesonderteEckBreicheSetzen).
        Private Sub ZurueckgesetzteEckeSetzen(ByVal p_ID As Integer, ByVal p_Links As Boolean, ByVal p_Rechts As Boolean, ByVal p_Oben As Boolean, ByVal p_Unten As Boolean)
            For Each einheit In Me.PVGeneratorEinheiten.OfType(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)().Where(Function(e) e.IDfuerGesonderteBehandlung = p_ID)
                Me.GesonderteEckBreicheSetzen(einheit)
            Next
        End Sub

        ' Whether a unit's edge has the gap state the disturbance marking asks for (StoerStellenUndSchneisseSetzen, .5).
        Private Function RandAbstaendeBerechnen(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl, ByVal p_Rand As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende, ByVal p_BereichVorgabe As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende) As Boolean
            Return p_Rand = p_BereichVorgabe
        End Function

        ' The corner modules of a unit (GesonderteEckBreicheSetzen, Zenlalio.TRICFduoOstWestAufstaenderung.vb), as
        ' the TRICF box east-west field's corner split: the module stands for its position, and the
        ' construction corner takes the area as SetzeModulDerart sets it.
        Private Function SetzeEinheitenModulVektor(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Galnelio.Dachzeichnung.Controls.PVModul
            Return p_Modul
        End Function
        Private Sub KonstruktionsEckeHinzufuegen(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Me.SetzeModulDerart(p_Modul, p_Bereich)
        End Sub

        ''' <summary>
        ''' Das Modul des Feldes an Spalte und Reihe (IndexSpalte/IndexReihe, wie das Einteilen des Feldes sie setzt); Nothing, wenn dort keines liegt.
        ''' </summary>
        Private Function getModulAnPosition(ByVal p_Spalte As Integer, ByVal p_Reihe As Integer) As Galnelio.Dachzeichnung.Controls.PVModul
            Return Me.PvModule.FirstOrDefault(Function(pvm) pvm.IndexSpalte = p_Spalte AndAlso pvm.IndexReihe = p_Reihe)
        End Function

    End Class

End Namespace
