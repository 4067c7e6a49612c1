' Builds the rack-system part of a bill of materials for a roof through
' ModPVscout.addArtikelZuStueckliste under Projekt.StuecklistenNameGestellsystem. It adds one
' support article per rail, looked up by the Stuetzenname of the first module field that rail
' refers to, and one substructure item per module field. Two Boolean lists, one entry per module
' field, hold left and right flags. A nested pass compares each field with the fields after it by
' their Top_mm and Bottom_mm edges.
Namespace Calnovia.Statik

    Public Class StuecklisteAufstaenderung

        ''' <summary>
        ''' Writes every item straight into p_bill. RoofElemente1 must already hold its rails and
        ''' module fields, since fields are read by position.
        ''' </summary>
        Public Shared Sub calcBillOfMaterials(ByRef p_bill As Galnelio.Stueckliste.BillOfMaterials, p_Dach As Galnelio.Dachzeichnung.UserRoofComplete)

            Dim Querschiene As Galnelio.Dachzeichnung.Controls.Rail

            Dim StuetzenTypID, ElementDickeAufstaenderung As Integer

            Dim BesondereStuetzenRechts As List(Of Boolean)
            Dim BesondereStuetzenLinks As List(Of Boolean)

            ' p_Dach.ID is used as the group ID for rail supports and as the last constructor
            ' argument of every item built here.
            ElementDickeAufstaenderung = p_Dach.ID

            ' Stuetzen je Querschiene
            For Each Querschiene In p_Dach.RoofElemente1.ListeSchienen

                ' modulfeldIDList(0) is both the field ID in the bill and an index into
                ' ListeModulFelder, so each rail needs at least one entry that is a valid position
                ' in the field list.
                ModPVscout.addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameGestellsystem, ElementDickeAufstaenderung, Querschiene.modulfeldIDList(0),
                                                   New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                                                     1,
                                                                                                     1,
                                                                                                     ModPVscout.getStuetzeAusDB(p_Dach.RoofElemente1.ListeModulFelder(Querschiene.modulfeldIDList(0)).Stuetzenname),
                                                                                                     ElementDickeAufstaenderung),
                                                   True)

            Next

            StuetzenTypID = p_Dach.ID

            BesondereStuetzenLinks = New List(Of Boolean)
            BesondereStuetzenRechts = New List(Of Boolean)

            ' Gives both flag lists exactly one entry per module field so they share its indexes;
            ' only the first field starts with its left flag set, and all right flags start
            ' cleared.
            For index = 0 To p_Dach.RoofElemente1.ListeModulFelder.Count - 1

                If index = 0 Then
                    BesondereStuetzenLinks.Add(True)
                Else
                    BesondereStuetzenLinks.Add(False)
                End If

                BesondereStuetzenRechts.Add(False)

            Next

            For roofElement = 0 To p_Dach.RoofElemente1.ListeModulFelder.Count - 1

                Dim aktuellesModulfeld As Galnelio.Dachzeichnung.Controls.ModulField

                ' The substructure item below uses article 396004 with a second argument of 2 *
                ' (ModuleUebereinander + 1); a field with 3 modules stacked gives 8.
                aktuellesModulfeld = p_Dach.RoofElemente1.ListeModulFelder(roofElement)

                'Unterkonstruktionen
                ModPVscout.addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameGestellsystem, StuetzenTypID, aktuellesModulfeld.ID,
                                                   New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                                                     2 * (aktuellesModulfeld.ModuleUebereinander + 1),
                                                                                                     1,
                                                                                                     ModPVscout.getUnterkonstruktionAusDB(396004),
                                                                                                     ElementDickeAufstaenderung),
                                                   True)

                ' Sets the current field's left flag once it has been processed, so later
                ' comparisons see it as set.
                If Not BesondereStuetzenLinks(roofElement) Then
                    BesondereStuetzenLinks(roofElement) = True
                End If

                ' A set right flag skips the comparison with later fields for this field.
                If BesondereStuetzenRechts(roofElement) Then
                    Continue For
                End If

                ' Each Continue For inside this loop moves on to the next later field, not to the
                ' next roofElement.
                For LetzteStuetze = roofElement + 1 To p_Dach.RoofElemente1.ListeModulFelder.Count - 1

                    ' Darueber liegende
                    If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Top_mm >= aktuellesModulfeld.Bottom_mm Then

                        ' Together with the block below, this matches a later field whose Top_mm
                        ' lies within QuerschieneAbstandToleranz_mm of the current Bottom_mm; with
                        ' Bottom 1000 and tolerance 20, Top values from 980 to 1020 match.
                        If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Top_mm - p_Dach.RoofElemente1.QuerschieneAbstandToleranz_mm <= aktuellesModulfeld.Bottom_mm Then

                            If Not BesondereStuetzenLinks(LetzteStuetze) Then
                                Continue For
                            End If

                        End If

                    End If

                    If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Top_mm <= aktuellesModulfeld.Bottom_mm Then

                        If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Top_mm + p_Dach.RoofElemente1.QuerschieneAbstandToleranz_mm >= aktuellesModulfeld.Bottom_mm Then

                            If Not BesondereStuetzenLinks(LetzteStuetze) Then
                                Continue For
                            End If

                        End If

                    End If

                    ' Darunter liegende
                    If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Bottom_mm <= aktuellesModulfeld.Bottom_mm Then

                        ' Same tolerance window applied to the later field's Bottom_mm, so it
                        ' matches fields whose lower edge is level with the current one; these
                        ' checks test the right flag instead of the left.
                        If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Bottom_mm + p_Dach.RoofElemente1.QuerschieneAbstandToleranz_mm >= aktuellesModulfeld.Bottom_mm Then

                            If Not BesondereStuetzenRechts(LetzteStuetze) Then
                                Continue For
                            End If

                        End If

                    End If

                    If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Bottom_mm >= aktuellesModulfeld.Bottom_mm Then

                        If p_Dach.RoofElemente1.ListeModulFelder(LetzteStuetze).Bottom_mm - p_Dach.RoofElemente1.QuerschieneAbstandToleranz_mm <= aktuellesModulfeld.Bottom_mm Then

                            If Not BesondereStuetzenRechts(LetzteStuetze) Then
                                Continue For
                            End If

                        End If

                    End If

                Next

            Next

        End Sub
    End Class

End Namespace
