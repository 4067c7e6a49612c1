' Fills the result list views of a rack-system utilisation view from the current hook and profile
' choices. The four-argument routine clears the profile list, runs the hook step, then either the
' support-profile step or the rail step depending on a checkbox, and finishes with the statics
' step. The hook step passes every non-empty block collection from the hook list to the
' connector-utilisation object and selects the matching hook rows. The rail step checks only the
' rail rows whose tag is the given profile type. Both steps do nothing while the section object is
' missing or has no loads.
Imports Galnelio
Imports Galnelio.ListView
Imports Calnovia
Imports Calnovia.Auslegung
Imports Calnovia.Artikel
Imports Calnovia.Statik
Imports Calnovia.Statik.Auflast
Imports Calnovia.Statik.Nachweise
Imports Calnovia.Statik.Einwirkung
Imports Calnovia.Statik.Querschnittstragfähigkeit
Imports Calnovia.Statik.Reaktionskräfte
Imports Calnovia.Auslegung.Haupt.Benutzer.Gestellsystem
Imports Calnovia.Statik.Kombination
Imports Calnovia.Typ
Imports Galnelio.Sprache
Imports Calnovia.Statik.Interface

Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Eigenschaften"

    ''' <summary>
    ''' The hook step must run first, because it fills the connector-utilisation object that the
    ''' later steps and the statics step read from.
    ''' </summary>
    Private Sub schreibeWerteSchienenBFM(ByVal p_mitAufliegen As Boolean, _
                                    ByVal Dachhaken As Calnovia.Artikel.Haken, _
                                    ByVal TraegerProfilArt As Calnovia.Typ.TraegerProfilArt, _
                                    ByVal TraegerProfilArtGt As Calnovia.Typ.TraegerProfilArt)
        Me.listViewProfil.Items.Clear()
        ' hacken
        Me.schreibeWerteSchienenBFM(Dachhaken)
        ' schienen oder Schienen und Trägeprofil
        If Me.CBTragprofilbefestigung.Checked Then
            ' The checkbox decides whether the rails are written together with a support profile
            ' or on their own.
            Me.schreibeWerteTrageprofil(TraegerProfilArt, TraegerProfilArtGt)
        Else
            Me.schreibeWerteSchienen(TraegerProfilArt, TraegerProfilArtGt)
        End If
        ' statik Gestellsystem
        Me.schreibeStatikGestellsystem(True, p_mitAufliegen)
    End Sub

    ''' <summary>
    ''' Every row tag in the hook list is assumed to be a Collection(Of Block). Its first element is
    ''' cast to IEinzel, so a non-empty collection is expected.
    ''' </summary>
    Private Sub schreibeWerteSchienenBFM(ByVal Dachhaken As Calnovia.Artikel.Haken)
        ' Variablen für Iteration definieren
        Dim Item, ItemHak As System.Windows.Forms.ListViewItem
        Dim Index, startIndex, endIndex As Integer


        ' Alle fest montierten auswählen
        Me.listViewVerlaufSchienen.Items.Clear()
        ' When there is no section object or it has no loads, only the rail progress list is
        ' cleared.
        If Not ModulQuerschnittsklasse Is Nothing Then
            If Me.getModulQuerschnittsklasse.Auflasten.Count > 0 Then
                For Each Item In Me.listViewHaken.Items

                    ' Empty block collections are skipped, so hinzufügen receives only collections
                    ' that have at least one block.
                    If CType(Item.Tag, Collection(Of Block)).Count > 0 Then
                        Me.getUserverbinderauslastung.hinzufügen(CType(Item.Tag, Collection(Of Block)))
                    End If
                Next


                ' With this checkbox set, only the first hook row is selected, and only if its
                ' first block has a cross-section.
                If Me.CBVollschutzhacken.Checked Then
                    If Not CType(CType(Me.listViewHaken.Items(0).Tag, Collection(Of Block))(0), [Interface].IEinzel).Querschnitt Is Nothing Then
                        Me.listViewHaken.Items(0).Selected = True
                        ' Selected is set to False and then to True, so each selection ends with
                        ' the property changing from False to True, even if it was already True.
                        Me.getUserverbinderauslastung.selected = False
                        Me.getUserverbinderauslastung.selected = True
                    End If
                Else
                    ' Anfangsindex und Endindex bestimmen
                    If Not Dachhaken Is Nothing Then
                        ' Example: with BlockAnzahlMit = 3, rows 0 to 2 are checked. At 0 or
                        ' below, row 0 is still visited, so the hook list needs at least one row.
                        If getOberfläche.BlockAnzahlMit > 0 Then
                            startIndex = 0
                            endIndex = getOberfläche.BlockAnzahlMit - 1
                        Else
                            startIndex = 0
                            endIndex = 0
                        End If

                        ' Alle diesem Dachhaken zugehörigen Hakenitems selecten
                        Index = startIndex
                        Do While Index <= endIndex
                            Item = Me.listViewHaken.Items.Item(Index)
                            If Not CType(CType(Item.Tag, Collection(Of Block))(0), [Interface].IEinzel).Querschnitt Is Nothing Then

                                ' The match uses reference identity (Is) with the passed hook
                                ' object, not an equality of values.
                                If CType(CType(Item.Tag, Collection(Of Block))(0), [Interface].IEinzel).Querschnitt Is Dachhaken Then
                                    Item.Selected = True
                                    Me.getUserverbinderauslastung.selected = False
                                    Me.getUserverbinderauslastung.selected = True
                                End If
                            End If

                            ' Inkrement Index
                            Index = Index + 1
                        Loop

                    Else
                        ' Without a hook, the first Blöcke.Count rows are selected, which assumes
                        ' the hook list has at least that many rows.
                        If Me.getUserverbinderauslastung.Blöcke.Count > 0 Then
                            For Index = 0 To Me.getUserverbinderauslastung.Blöcke.Count - 1
                                ItemHak = Me.listViewHaken.Items(Index)
                                ItemHak.Selected = True
                                Me.getUserverbinderauslastung.selected = False
                                Me.getUserverbinderauslastung.selected = True
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub schreibeWerteSchienen(ByVal TraegerProfilArt As Calnovia.Typ.TraegerProfilArt, ByVal TraegerProfilArtGt As Calnovia.Typ.TraegerProfilArt)

        ' Variablen für Iteration definieren
        Dim Item As System.Windows.Forms.ListViewItem
        Dim Index, startIndex, endIndex As Integer


        ' The guard tests the field itself but counts the loads through the getter.
        If Not Me.ModulQuerschnittsklasse Is Nothing Then
            If Me.getModulQuerschnittsklasse.Auflasten.Count = 0 Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If


        ' Alle fest montierten auswählen
        Me.listViewVerlaufSchienen.Items.Clear()

        ' Anfangsindex und Endindex bestimmen
        If Not TraegerProfilArt Is Nothing Then
            startIndex = 0
            endIndex = Me.listViewSchienen.Items.Count - 1

            ' For an empty rail list endIndex is -1, so the loop is skipped.
            If endIndex >= startIndex Then

                Index = startIndex
                Do While Index <= endIndex
                    Item = Me.listViewSchienen.Items.Item(Index)
                    ' Index is increased before the Continue Do, so the loop still moves on when a
                    ' row is skipped.
                    Index = Index + 1
                    ' Only rows whose tag is the same profile object are checked; every other row
                    ' is unchecked.
                    If Not CType(Item.Tag, Calnovia.Typ.TraegerProfilArt) Is TraegerProfilArt Then
                        Item.Checked = False
                        Continue Do
                    End If

                    Item.Checked = True
                    ' Checked rows get the standard control colour, while unchecked rows keep
                    ' their current background.
                    Item.BackColor = SystemColors.Control

                Loop
            End If

        Else
            ' This is the same fallback as in the hook step: with no profile type, the first
            ' Blöcke.Count hook rows are selected.
            If Me.getUserverbinderauslastung.Blöcke.Count > 0 Then
                For Index = 0 To Me.getUserverbinderauslastung.Blöcke.Count - 1
                    Item = Me.listViewHaken.Items(Index)
                    Item.Selected = True
                    Me.getUserverbinderauslastung.selected = False
                    Me.getUserverbinderauslastung.selected = True
                Next
            End If
        End If

    End Sub

#End Region

End Class
