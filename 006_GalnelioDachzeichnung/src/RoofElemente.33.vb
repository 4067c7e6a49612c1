' Regroups the roof's PV modules into rectangular module fields and numbers them, keeping the
' settings of fields that survive the regrouping. ModuleSortierenSpaltenweise snapshots the
' current m_ListeModulFelder into m_ModulFelderOld, orders m_ListePVModule column by column and
' builds one-column fields from vertically adjoining modules of equal size. FelderSortieren joins
' at most one pair of stacked fields per call and then redraws the panel. FelderNummerieren reads
' m_ModulFelderOld, so the snapshot must be taken first. It copies settings from old fields onto
' matching new ones, orders the fields top to bottom and left to right, and sets each ID to its
' list position.
Imports Microsoft.Win32
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Member"
#End Region
#Region "Funktionen"

#Region "-- Modulsortierung --"

    ''' <summary>
    ''' Rebuilds m_ListeModulFelder in three passes: snapshot the old fields, sort the modules, then
    ''' walk the sorted modules and either extend a field downward or open a new one. Every field
    ''' created here has Spalten = 1, so wider blocks exist only as separate columns after this
    ''' method.
    ''' </summary>
    Public Sub ModuleSortierenSpaltenweise()
        Dim PVmod As PVModul
        Dim ListPVmod As List(Of PVModul)
        Dim FließenderIndexPro As Integer '/ Durchläuft den Index der alten Felder
        Dim PVindex As Integer '/ Durchläuft den Index der PV-Module
        Dim ListIndex As Integer '/ Durchläuft den Index der sortierten PV-Module
        Dim SortIndex As Integer
        Dim FeldIndex As Integer
        'Hilfsmittel
        Dim FeldTemp As Controls.ModulField
        Dim FeldNeu As Controls.ModulField
        Dim FeldNeuSpalte As Controls.ModulField

        'Die alten m_ModulFelder nehmen und sichern
        m_ModulFelderOld = New List(Of ModulField)
        ' FelderNummerieren later compares the new fields against this snapshot to carry over
        ' Hakenname, Bezeichnung and the other settings.
        For FließenderIndexPro = 0 To m_ListeModulFelder.Count - 1
            m_ModulFelderOld.Add(m_ListeModulFelder(FließenderIndexPro))
            m_ModulFelderOld(FließenderIndexPro).Markiert = True
            m_ModulFelderOld(FließenderIndexPro).Hakenname = m_ListeModulFelder(FließenderIndexPro).Hakenname
            m_ModulFelderOld(FließenderIndexPro).Bezeichnung = m_ListeModulFelder(FließenderIndexPro).Bezeichnung
        Next

        m_ListeModulFelder = New List(Of ModulField)

        'Die PV-Module von links nach rechts und von oben nach unten sortieren
        ListPVmod = New List(Of PVModul)
        ' Insertion sort by X ascending, then by Y ascending within the same X, so each column is
        ' visited top to bottom before the next column. Example: modules at (0,1720), (1000,0),
        ' (0,0) end up ordered (0,0), (0,1720), (1000,0).
        For PVindex = 0 To m_ListePVModule.Count - 1
            If PVindex = 0 Then
                ListPVmod.Add(m_ListePVModule(PVindex))
            Else
                For ListIndex = 0 To ListPVmod.Count - 1
                    If m_ListePVModule(PVindex).positionInMM.X < ListPVmod(ListIndex).positionInMM.X Then
                        ListPVmod.Insert(ListIndex, m_ListePVModule(PVindex))
                        Exit For
                    ElseIf m_ListePVModule(PVindex).positionInMM.Y < ListPVmod(ListIndex).positionInMM.Y And m_ListePVModule(PVindex).positionInMM.X = ListPVmod(ListIndex).positionInMM.X Then
                        ListPVmod.Insert(ListIndex, m_ListePVModule(PVindex))
                        Exit For
                    ElseIf ListIndex = ListPVmod.Count - 1 Then
                        ' Appending at the last index also ends the loop, because the For bound
                        ' was fixed before the Add.
                        ListPVmod.Add(m_ListePVModule(PVindex))
                    End If
                Next
            End If
        Next

        'Die sortierten PV-Module den Feldern zuweisen
        For SortIndex = 0 To ListPVmod.Count - 1
            PVmod = ListPVmod(SortIndex)
            If SortIndex = 0 Then
                'Das erste Feld anlegen
                FeldTemp = New ModulField
                FeldTemp.Top_mm = PVmod.positionInMM.Y
                FeldTemp.Bottom_mm = PVmod.positionInMM.Y + PVmod.sizeInMM.Height
                FeldTemp.Left_mm = PVmod.positionInMM.X
                FeldTemp.Right_mm = PVmod.positionInMM.X + PVmod.sizeInMM.Width
                FeldTemp.Spalten = 1
                FeldTemp.Reihen = 1
                FeldTemp.ModulAbmessungen_mm = PVmod.sizeInMM
                FeldTemp.Abstand_mm = GetAbstand_mm(PVmod)
                FeldTemp.arrPVmodule.Add(PVmod.ID)
                FeldTemp.Ausrichtung = PVmod.Ausrichtung
                m_ListeModulFelder.Add(FeldTemp)
            Else
                ' Fields are tried in creation order. The first field whose left edge and module
                ' size fit, and whose next free row starts exactly at the module's Y, takes the
                ' module.
                For FeldIndex = 0 To m_ListeModulFelder.Count - 1
                    If PVmod.positionInMM.X = m_ListeModulFelder(FeldIndex).Left_mm Then
                        ' A field with another module size in the same column is skipped unless it
                        ' is the last field, in which case the module opens a new field.
                        If PVmod.sizeInMM = m_ListeModulFelder(FeldIndex).ModulAbmessungen_mm OrElse FeldIndex = m_ListeModulFelder.Count - 1 Then
                            ' The expected Y is Top_mm plus Reihen steps of module height plus
                            ' vertical gap. Example: Top_mm 0, height 1700, gap 20 and Reihen 1
                            ' expect Y = 1720; after the add Reihen is 2 and the next module must
                            ' sit at 3440. The comparison is exact, so a module off by any
                            ' fraction starts a new field, which FelderSortieren can later join
                            ' within its 1.5 mm tolerance.
                            If PVmod.sizeInMM = m_ListeModulFelder(FeldIndex).ModulAbmessungen_mm AndAlso PVmod.positionInMM.Y = m_ListeModulFelder(FeldIndex).Top_mm + (PVmod.sizeInMM.Height + GetAbstand_mm(PVmod).Height) * m_ListeModulFelder(FeldIndex).Reihen Then
                                'Das PV-Modul liegt direkt unter dem Feld
                                m_ListeModulFelder(FeldIndex).AddModul(PVmod)
                                ' Reihen must grow here because the next module's expected Y is
                                ' computed from it.
                                m_ListeModulFelder(FeldIndex).Reihen = m_ListeModulFelder(FeldIndex).Reihen + 1
                                m_ListeModulFelder(FeldIndex).Bottom_mm = PVmod.positionInMM.Y + PVmod.sizeInMM.Height
                                Exit For
                            ElseIf FeldIndex = m_ListeModulFelder.Count - 1 Then
                                'Gleiche Spalte, aber kein Anschluss: neues Feld
                                FeldNeu = New ModulField
                                ' Reached when the last field shares the module's left edge but
                                ' its size differs or the rows do not connect; the new field
                                ' starts at the module's own Y.
                                FeldNeu.Top_mm = PVmod.positionInMM.Y
                                FeldNeu.Bottom_mm = PVmod.positionInMM.Y + PVmod.sizeInMM.Height
                                FeldNeu.Left_mm = PVmod.positionInMM.X
                                FeldNeu.Right_mm = PVmod.positionInMM.X + PVmod.sizeInMM.Width
                                FeldNeu.Spalten = 1
                                FeldNeu.Reihen = 1
                                FeldNeu.ModulAbmessungen_mm = PVmod.sizeInMM
                                FeldNeu.arrPVmodule.Add(PVmod.ID)
                                FeldNeu.Abstand_mm = GetAbstand_mm(PVmod)
                                FeldNeu.Ausrichtung = PVmod.Ausrichtung
                                m_ListeModulFelder.Add(FeldNeu)
                            End If
                        End If
                    ElseIf FeldIndex = m_ListeModulFelder.Count - 1 Then
                        'Neue Spalte: neues Feld
                        FeldNeuSpalte = New ModulField
                        ' Reached when the last field has a different left edge and no earlier
                        ' field took the module, for example for the first module of a new column.
                        FeldNeuSpalte.Top_mm = PVmod.positionInMM.Y
                        FeldNeuSpalte.Bottom_mm = PVmod.positionInMM.Y + PVmod.sizeInMM.Height
                        FeldNeuSpalte.Left_mm = PVmod.positionInMM.X
                        FeldNeuSpalte.Right_mm = PVmod.positionInMM.X + PVmod.sizeInMM.Width
                        FeldNeuSpalte.Spalten = 1
                        FeldNeuSpalte.Reihen = 1
                        FeldNeuSpalte.ModulAbmessungen_mm = PVmod.sizeInMM
                        FeldNeuSpalte.arrPVmodule.Add(PVmod.ID)
                        FeldNeuSpalte.Abstand_mm = GetAbstand_mm(PVmod)
                        FeldNeuSpalte.Ausrichtung = PVmod.Ausrichtung
                        m_ListeModulFelder.Add(FeldNeuSpalte)
                    End If
                Next
            End If
        Next

        ListPVmod = Nothing
    End Sub

    ''' <summary>
    ''' Folds a later field j into an earlier field i when both have the same module size, left edge
    ''' and Spalten, and j's Top_mm lies within 1.5 mm of the row after i's last row. Example: i
    ''' with Top_mm 0, Reihen 2, height 1700 and gap 20 ends its grid at 3440, so j at Top_mm 3439
    ''' joins and i gets Reihen 2 plus j's Reihen. One call joins only one pair, so further pairs
    ''' need further calls.
    ''' </summary>
    Private Sub FelderSortieren()
        Dim FließenderIndexProm As Integer    '/ Durchläuft den Index der Felder
        Dim FließenderIndexEinzeln As Integer '/ Durchläuft den Index der Vergleichsfelder
        Dim FließenderIndexPV As Integer      '/ Durchläuft den Index der PV-Module

        For FließenderIndexProm = 0 To m_ListeModulFelder.Count - 1
            For FließenderIndexEinzeln = FließenderIndexProm + 1 To m_ListeModulFelder.Count - 1
                If m_ListeModulFelder(FließenderIndexProm).ModulAbmessungen_mm = m_ListeModulFelder(FließenderIndexEinzeln).ModulAbmessungen_mm Then
                    If m_ListeModulFelder(FließenderIndexProm).Top_mm <> m_ListeModulFelder(FließenderIndexEinzeln).Top_mm Then
                        'Das Vergleichsfeld schließt unten an das Feld an
                        If Math.Abs(m_ListeModulFelder(FließenderIndexProm).Top_mm + m_ListeModulFelder(FließenderIndexProm).Reihen * (m_ListeModulFelder(FließenderIndexProm).ModulAbmessungen_mm.Height + m_ListeModulFelder(FließenderIndexProm).Abstand_mm.Height) - m_ListeModulFelder(FließenderIndexEinzeln).Top_mm) <= 1.5F Then
                            If m_ListeModulFelder(FließenderIndexProm).Left_mm = m_ListeModulFelder(FließenderIndexEinzeln).Left_mm Then
                                If m_ListeModulFelder(FließenderIndexProm).Spalten = m_ListeModulFelder(FließenderIndexEinzeln).Spalten Then
                                    'Die beiden Felder zusammenführen
                                    m_ListeModulFelder(FließenderIndexProm).Reihen = m_ListeModulFelder(FließenderIndexProm).Reihen + m_ListeModulFelder(FließenderIndexEinzeln).Reihen
                                    m_ListeModulFelder(FließenderIndexProm).Bottom_mm = Math.Max(m_ListeModulFelder(FließenderIndexProm).Bottom_mm, m_ListeModulFelder(FließenderIndexEinzeln).Bottom_mm)
                                    For FließenderIndexPV = 0 To m_ListeModulFelder(FließenderIndexEinzeln).arrPVmodule.Count - 1
                                        m_ListeModulFelder(FließenderIndexProm).arrPVmodule.Add(m_ListeModulFelder(FließenderIndexEinzeln).arrPVmodule(FließenderIndexPV))
                                    Next
                                    ' Removing j shifts the later indices, so the method returns
                                    ' right away instead of continuing both loops over a changed
                                    ' list. Only j's rows, bottom edge and module IDs move to i.
                                    m_ListeModulFelder.RemoveAt(FließenderIndexEinzeln)
                                    Me.Invalidate()
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Transfers settings from matching old fields, sorts the fields by Top_mm and then left to
    ''' right, and writes IDs 0 to n-1 in that order. It reads m_ModulFelderOld, which
    ''' ModuleSortierenSpaltenweise fills.
    ''' </summary>
    Private Sub FelderNummerieren()
        Dim ListeModulFelderMAIN As List(Of Controls.ModulField)
        Dim FließenderIndexProm As Integer      '/ Durchläuft den Index der alten Felder
        Dim FließenderIndexEinzeln As Integer   '/ Durchläuft den Index der Felder
        Dim FließenderIndexPro As Integer       '/ Durchläuft den Index der Felder beim Sortieren
        Dim FließenderIndexInnerhalb As Integer '/ Durchläuft den Index der sortierten Felder
        Dim FeldIndex As Integer
        Dim Nummerierung As Integer = 0

        'Die Eigenschaften der alten Felder übernehmen
        For FließenderIndexProm = 0 To m_ModulFelderOld.Count - 1
            ' Each old field gives its settings to the first new field that IstGleich accepts and
            ' then stops. If several old fields match the same new field, the last one's values
            ' remain. FeldIDalt records the old field's index in the snapshot.
            For FließenderIndexEinzeln = 0 To m_ListeModulFelder.Count - 1
                If m_ModulFelderOld(FließenderIndexProm).IstGleich(m_ListeModulFelder(FließenderIndexEinzeln)) Then
                    m_ListeModulFelder(FließenderIndexEinzeln).Markiert = False
                    m_ListeModulFelder(FließenderIndexEinzeln).FeldIDalt = FließenderIndexProm
                    m_ListeModulFelder(FließenderIndexEinzeln).Hakenname = m_ModulFelderOld(FließenderIndexProm).Hakenname
                    m_ListeModulFelder(FließenderIndexEinzeln).Bezeichnung = m_ModulFelderOld(FließenderIndexProm).Bezeichnung
                    m_ListeModulFelder(FließenderIndexEinzeln).Wechselrichter = m_ModulFelderOld(FließenderIndexProm).Wechselrichter
                    m_ListeModulFelder(FließenderIndexEinzeln).StringNummer = m_ModulFelderOld(FließenderIndexProm).StringNummer
                    m_ListeModulFelder(FließenderIndexEinzeln).Farbe = m_ModulFelderOld(FließenderIndexProm).Farbe
                    m_ListeModulFelder(FließenderIndexEinzeln).Beschriftung = m_ModulFelderOld(FließenderIndexProm).Beschriftung
                    Exit For
                End If
            Next
        Next

        'Die Felder von oben nach unten und von links nach rechts sortieren
        ListeModulFelderMAIN = New List(Of Controls.ModulField)
        ' Each field is placed exactly once, by an insert or by the append at the last index. The
        ' sorted list therefore has the same count, so the copy-back loop below can index both
        ' lists alike.
        For FließenderIndexPro = 0 To m_ListeModulFelder.Count - 1
            If ListeModulFelderMAIN.Count = 0 Then
                ListeModulFelderMAIN.Add(m_ListeModulFelder(FließenderIndexPro))
            Else
                For FließenderIndexInnerhalb = 0 To ListeModulFelderMAIN.Count - 1
                    If ListeModulFelderMAIN(FließenderIndexInnerhalb).Top_mm > m_ListeModulFelder(FließenderIndexPro).Top_mm Then
                        ListeModulFelderMAIN.Insert(FließenderIndexInnerhalb, m_ListeModulFelder(FließenderIndexPro))
                        Exit For
                    ElseIf ListeModulFelderMAIN(FließenderIndexInnerhalb).Top_mm = m_ListeModulFelder(FließenderIndexPro).Top_mm AndAlso ListeModulFelderMAIN(FließenderIndexInnerhalb).Left_mm >= m_ListeModulFelder(FließenderIndexPro).Right_mm Then
                        ' For equal Top_mm, a field goes before an entry only if that entry starts
                        ' at or right of the field's Right_mm. Example: a new field spanning 0 to
                        ' 1700 goes before an existing field at Left_mm 2000 with the same top.
                        ' Overlapping fields keep scanning to a later position.
                        ListeModulFelderMAIN.Insert(FließenderIndexInnerhalb, m_ListeModulFelder(FließenderIndexPro))
                        Exit For
                    ElseIf FließenderIndexInnerhalb = ListeModulFelderMAIN.Count - 1 Then
                        ListeModulFelderMAIN.Add(m_ListeModulFelder(FließenderIndexPro))
                    End If
                Next
            End If
        Next

        'Die sortierten Felder übernehmen und nummerieren
        For FeldIndex = 0 To m_ListeModulFelder.Count - 1
            ' Entries are replaced position by position, so the list object itself is kept.
            m_ListeModulFelder(FeldIndex) = ListeModulFelderMAIN(FeldIndex)
            If m_ListeModulFelder(FeldIndex).IstNeu Then
                ' Fields that IstNeu reports as new get FeldIDalt -1 regardless of what the
                ' transfer loop set.
                m_ListeModulFelder(FeldIndex).FeldIDalt = -1
            End If
            ' IDs follow the top-to-bottom, left-to-right order, start at 0 and have no gaps.
            m_ListeModulFelder(FeldIndex).ID = FeldIndex
        Next
    End Sub

#End Region

#End Region

End Class
