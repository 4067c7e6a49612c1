' Sorts the field's PV modules into columns by the X of their first point, then runs four
' classification passes over every module: normal, edge, corner and grid areas, in that order.
' Each pass finishes over the whole field before the next starts, so a later pass can read values
' that earlier passes left on other modules. The corner check records its result in the area
' overview at a (column, row) point and reports whether a corner area was assigned.
Option Strict On
Option Explicit On
Option Infer On

Imports Galnelio.Dachzeichnung.Funktionen
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Commons
Imports Galnelio.Statik
Imports Galnelio.Lastberechnung
Imports Galnelio.Sprache
Imports Galnelio.Auslegung.Code
Imports Galnelio.Berechnung
Imports Galnelio.Tools.Math
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.CommonsInterface
Imports Obrotor.Ballastberechnung

Imports Galnelio
Imports PVscout.Gestellsystem

Namespace Zenlalio.Modulfeld

Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methoden"

    ''' <summary>
    ''' Modules that are not PVModulTRICF are skipped in every pass, but they still count toward the
    ''' group sizes and shift the indices of the modules after them.
    ''' </summary>
    Private Sub setzeBereicheDerModuleAlt()

        ' Groups use the exact X value, so modules whose X differs even slightly form separate
        ' groups. For example, X values 0, 0 and 1 give two groups: the first holds two modules
        ' and the second holds one.
        Dim moduleNachSpalteNachZeile = (From p In Me.PvModule
                                         Order By p.PositionModulGleichNordsuedAusrichtungErsterPunkt.X
                                         Group By Spalte = p.PositionModulGleichNordsuedAusrichtungErsterPunkt.X Into Group
                                         Order By Spalte).ToDictionary(Function(g) g.Spalte, Function(g) g.Group.ToList)

        ' Each pass builds the same data. In the example above, the first group's modules get
        ' AnzahlModuleSenkrecht = 2, AnzahlModuleWaagrecht = 2, IndexReihe = 1, and IndexSpalte =
        ' 1 and 2.
        For spaltenIndex As Integer = 0 To moduleNachSpalteNachZeile.Count - 1
            Dim pvModuleZeile As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = moduleNachSpalteNachZeile.Values.ElementAtOrDefault(spaltenIndex)
            For reihenIndex As Integer = 0 To pvModuleZeile.Count - 1
                If TypeOf pvModuleZeile(reihenIndex) Is Dachzeichnung.Controls.PVModulTRICF Then
                    Dim pvm As Dachzeichnung.Controls.PVModulTRICF = DirectCast(pvModuleZeile(reihenIndex), Dachzeichnung.Controls.PVModulTRICF)
                    Dim daten As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                    daten.AnzahlModuleSenkrecht = moduleNachSpalteNachZeile.Count
                    daten.AnzahlModuleWaagrecht = pvModuleZeile.Count
                    ' Both indices are 1-based. The outer loop over X groups feeds IndexReihe, and
                    ' the position inside a group feeds IndexSpalte.
                    daten.IndexReihe = spaltenIndex + 1
                    daten.IndexSpalte = reihenIndex + 1
                    PruefeUndSetzeNormalBereich(pvm, daten)
                End If
            Next
        Next

        ' The edge pass runs only after the normal pass has covered every module.
        For spaltenIndex As Integer = 0 To moduleNachSpalteNachZeile.Count - 1
            Dim pvModuleZeile As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = moduleNachSpalteNachZeile.Values.ElementAtOrDefault(spaltenIndex)
            For reihenIndex As Integer = 0 To pvModuleZeile.Count - 1
                If TypeOf pvModuleZeile(reihenIndex) Is Dachzeichnung.Controls.PVModulTRICF Then
                    Dim pvm As Dachzeichnung.Controls.PVModulTRICF = DirectCast(pvModuleZeile(reihenIndex), Dachzeichnung.Controls.PVModulTRICF)
                    Dim daten As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                    daten.AnzahlModuleSenkrecht = moduleNachSpalteNachZeile.Count
                    daten.AnzahlModuleWaagrecht = pvModuleZeile.Count
                    daten.IndexReihe = spaltenIndex + 1
                    daten.IndexSpalte = reihenIndex + 1
                    PruefeUndSetzeRandBereich(pvm, daten)
                End If
            Next
        Next

        ' The corner pass comes third. Its boolean result is discarded here.
        For pvModuleMitSpaltenIndex As Integer = 0 To moduleNachSpalteNachZeile.Count - 1
            Dim pvModuleZeile As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = moduleNachSpalteNachZeile.Values.ElementAtOrDefault(pvModuleMitSpaltenIndex)
            For pvModulMitMitReihenIndexIndex As Integer = 0 To pvModuleZeile.Count - 1
                If TypeOf pvModuleZeile(pvModulMitMitReihenIndexIndex) Is Dachzeichnung.Controls.PVModulTRICF Then
                    Dim pvm As Dachzeichnung.Controls.PVModulTRICF = DirectCast(pvModuleZeile(pvModulMitMitReihenIndexIndex), Dachzeichnung.Controls.PVModulTRICF)
                    Dim daten As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                    daten.AnzahlModuleSenkrecht = moduleNachSpalteNachZeile.Count
                    daten.AnzahlModuleWaagrecht = pvModuleZeile.Count
                    daten.IndexReihe = pvModuleMitSpaltenIndex + 1
                    daten.IndexSpalte = pvModulMitMitReihenIndexIndex + 1
                    PruefeUndSetzeEckBereich(pvm, daten)
                End If
            Next
        Next

        ' The grid pass runs last, after the corner pass has finished for all modules.
        For pvModuleMitSpaltenIndex As Integer = 0 To moduleNachSpalteNachZeile.Count - 1
            Dim pvModuleZeile As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = moduleNachSpalteNachZeile.Values.ElementAtOrDefault(pvModuleMitSpaltenIndex)
            For pvModulMitMitReihenIndexIndex As Integer = 0 To pvModuleZeile.Count - 1
                If TypeOf pvModuleZeile(pvModulMitMitReihenIndexIndex) Is Dachzeichnung.Controls.PVModulTRICF Then
                    Dim pvm As Dachzeichnung.Controls.PVModulTRICF = DirectCast(pvModuleZeile(pvModulMitMitReihenIndexIndex), Dachzeichnung.Controls.PVModulTRICF)
                    Dim daten As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                    daten.AnzahlModuleSenkrecht = moduleNachSpalteNachZeile.Count
                    daten.AnzahlModuleWaagrecht = pvModuleZeile.Count
                    daten.IndexReihe = pvModuleMitSpaltenIndex + 1
                    daten.IndexSpalte = pvModulMitMitReihenIndexIndex + 1
                    PruefeUndSetzeRasterBereich(pvm, daten)
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Returns True if the module's own column index is one of the corner columns, or if one of the
    ''' first three modules by Y in those columns already has RasterBereich Eck.
    ''' </summary>
    Private Function PruefeUndSetzeEckBereich(ByVal p_pvm As Dachzeichnung.Controls.PVModulTRICF, _
                                              ByVal p_Modulfeldaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten) As Boolean
        Dim Reihe As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
        Dim pvModulVergleich As Dachzeichnung.Controls.PVModulTRICF
        Dim gefundeneSpalten As List(Of Integer)
        Dim istEckbereichZugewiesen As Boolean
        Dim position As System.Drawing.Point

        istEckbereichZugewiesen = False
        ' The point stores the column index as X and the row index as Y. It is the key under which
        ' every outcome of this method is written to the overview.
        position = New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)

        ' The corner columns depend only on the number of modules in the current group.
        gefundeneSpalten = getSpaltenLinkerUndRechterEckRandbereich(p_Modulfeldaten.AnzahlModuleWaagrecht)
        ' CInt rounds each X coordinate to the nearest integer (ties go to even) before comparing
        ' it with the column list. Sorting by Y makes index 0 the module with the smallest Y.
        Reihe = (From p In Me.PvModule Where gefundeneSpalten.Contains(CInt(p.PositionModulGleichNordsuedAusrichtungErsterPunkt.X)) _
                                   Order By p.PositionModulGleichNordsuedAusrichtungErsterPunkt.Y Select p).ToList


        ' If no module stands in a corner column, the method skips straight to recording with area
        ' number 0.
        If Reihe.Count > 0 Then
            ' This compares the 1-based position within the group against the same list that was
            ' used to filter by X coordinate above.
            If gefundeneSpalten.Contains(p_Modulfeldaten.IndexSpalte) Then
                Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck
                pvModulVergleich = p_pvm

                setzeDatenInUebersichtBereiche(position, pvModulVergleich.RasterBereich, pvModulVergleich.RasterBereichNummer)
                istEckbereichZugewiesen = True
            Else
                Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Normal
            End If
            ' Only indices 0 to 2 are examined, so at most the first three modules by Y count. The
            ' first TRICF module found with Eck ends the loop. This can write to the overview a
            ' second time for the same position.
            For index As Integer = 0 To Reihe.Count - 1
                If TypeOf Reihe(index) Is Dachzeichnung.Controls.PVModulTRICF AndAlso index <= 2 _
                        AndAlso index < Reihe.Count Then
                    pvModulVergleich = DirectCast(Reihe(index), Dachzeichnung.Controls.PVModulTRICF)
                    If pvModulVergleich.RasterBereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck Then

                        setzeDatenInUebersichtBereiche(position, pvModulVergleich.RasterBereich, pvModulVergleich.RasterBereichNummer)
                        istEckbereichZugewiesen = True
                        Exit For
                    End If
                End If
            Next
        Else
            ' Bereich is not assigned on this path, so the enum's default value is recorded.
            setzeDatenInUebersichtBereiche(position, Bereich, 0)
        End If

        ' False means neither the module's own column nor the first three modules matched.
        Return istEckbereichZugewiesen
    End Function


#End Region

End Class

End Namespace
