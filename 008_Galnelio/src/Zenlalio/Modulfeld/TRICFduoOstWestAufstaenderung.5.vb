' Marks photovoltaic modules of generator units as interference areas and records units that need
' separate treatment. StoerStellenUndSchneisseSetzen checks a unit's edges with
' RandAbstaendeBerechnen and sends every affected module ID to BereichInModulSetzen, which changes
' only the matching PVModulTRICF modules. GesondertenBereichVermerken tags every unit that lies
' inside a rectangle with the next free index of the given list. It returns that index together
' with four edge flags.
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methods"
    ''' <summary>
    ''' A Nothing unit is ignored. Each edge that RandAbstaendeBerechnen reports as true sets the
    ''' unit's modules to Bereich.Stoer.
    ''' </summary>
    Private Sub StoerStellenUndSchneisseSetzen(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl, ByVal p_BereichVorgabe As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende)
        If p_Einheit Is Nothing Then
            Return
        End If

        ' The right edge is checked only when the left edge returns False, so at most one side
        ' edge is evaluated as true.
        If RandAbstaendeBerechnen(p_Einheit, p_Einheit.RandEinheitLinks, p_BereichVorgabe) Then
            For Each Modul In p_Einheit.PV_Module
                BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
            Next
        ElseIf RandAbstaendeBerechnen(p_Einheit, p_Einheit.RandEinheitRechts, p_BereichVorgabe) Then
            For Each Modul In p_Einheit.PV_Module
                BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
            Next
        End If

        ' A hit on the top edge also marks the modules of the left and right neighbours, when they
        ' exist. Those neighbours are cast to BasisEinheit to reach their modules.
        If RandAbstaendeBerechnen(p_Einheit, p_Einheit.RandEinheitOben, p_BereichVorgabe) Then
            For Each Modul In p_Einheit.PV_Module
                BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
            Next
            If p_Einheit.hatRechtenNachbar Then
                For Each Modul In CType(p_Einheit.RechterNachbar, BasisEinheit).PV_Module
                    BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
                Next
            End If
            If p_Einheit.hatLinkenNachbar Then
                For Each Modul In CType(p_Einheit.LinkerNachbar, BasisEinheit).PV_Module
                    BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
                Next
            End If
        End If

        ' This check runs independently of the top edge. A module hit by both edges is set to the
        ' same value twice, which changes nothing.
        If RandAbstaendeBerechnen(p_Einheit, p_Einheit.RandEinheitUnten, p_BereichVorgabe) Then
            For Each Modul In p_Einheit.PV_Module
                BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
            Next
            If p_Einheit.hatRechtenNachbar Then
                For Each Modul In CType(p_Einheit.RechterNachbar, BasisEinheit).PV_Module
                    BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
                Next
            End If
            If p_Einheit.hatLinkenNachbar Then
                For Each Modul In CType(p_Einheit.LinkerNachbar, BasisEinheit).PV_Module
                    BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
                Next
            End If
        End If
    End Sub


    Private Sub BereichInModulSetzen(ByVal p_ModulID As Integer, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
        ' ToList takes a snapshot of the matches before any module is changed. An ID with no match
        ' leaves everything unchanged.
        For Each Modul In PvModule.Where(Function(x) x.ID = p_ModulID).Select(Function(x) x).ToList()
            ' Modules that are not PVModulTRICF are skipped without any error.
            Dim module_ = TryCast(Modul, Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            If module_ IsNot Nothing Then module_.BereichSetzen(p_Bereich)
        Next
    End Sub

    Private Function GesondertenBereichVermerken(ByVal p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))), ByVal p_ObereBegrenzung_cm As Double, _
                                                 ByVal p_UntereBegrenzung_cm As Double, ByVal p_LinkeBegrenzung_cm As Double, ByVal p_RechteBegrenzung_cm As Double, _
                                                 ByVal p_Links As Boolean, ByVal p_Rechts As Boolean, ByVal p_Oben As Boolean, ByVal p_Unten As Boolean) As KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))


        ' A unit counts only if its bounding rectangle lies fully inside the limits, with the
        ' limits themselves included. A unit that only partly overlaps is left out. Grouping by
        ' Min_X only sets the visiting order, because every group receives the same ID.
        Dim Gruppen = PVGeneratorEinheiten.Where(Function(x) x.RechteckBegrenzung.Max_X <= p_RechteBegrenzung_cm AndAlso x.RechteckBegrenzung.Min_X >= p_LinkeBegrenzung_cm) _
                  .Where(Function(x) x.RechteckBegrenzung.Max_Y <= p_ObereBegrenzung_cm AndAlso x.RechteckBegrenzung.Min_Y >= p_UntereBegrenzung_cm) _
                  .OrderBy(Function(x) x.RechteckBegrenzung.Min_X).GroupBy(Function(x) x.RechteckBegrenzung.Min_X).OrderBy(Function(x) x.Key) _
                  .ToDictionary(Function(x) x.Key, Function(y) y.ToList)

        ' The ID is the list's current count. It is not added to the list here. For example, with
        ' three entries, every matching unit gets 3 and the returned key is 3. With an empty list,
        ' the ID is 0.
        Dim AnzahlBereiche = p_GesonderteModulbereiche.Count

        For Laufkreis As Integer = 0 To Gruppen.Count - 1
            Dim Gruppe = Gruppen.Values(Laufkreis)
            For Iterator As Integer = 0 To Gruppe.Count - 1
                Dim p_Einheit = TryCast(Gruppe(Iterator), PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
                If p_Einheit IsNot Nothing Then
                    p_Einheit.IDfuerGesonderteBehandlung = AnzahlBereiche
                End If
            Next
        Next


        ' The flags are stored in the order left, right, top, bottom as Item1 to Item4.
        Dim Moduleinschnitt = New Tuple(Of Boolean, Boolean, Boolean, Boolean)(p_Links, p_Rechts, p_Oben, p_Unten)
        Dim LeoffsetModule = New KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))(AnzahlBereiche, Moduleinschnitt)
        Return LeoffsetModule
    End Function
#End Region

End Class
End Namespace
