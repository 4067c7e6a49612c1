' Builds a PV storage filter from the panel's check boxes, combo boxes and text boxes, and moves
' selections between string lists and two list views: lvListe for storage units and lvHersteller
' for manufacturers. Each storage row in lvListe has an embedded inverter-package combo box found
' by the name "C_ArtikelnummerWR" plus the row text. getPVSpeicherFilterVonGUI pulls the chosen
' manufacturers and the chosen storage/inverter article numbers through getGewaehlteHersteller and
' getGewaehlteWechselrichterArtikelnummern, which in turn uses getGewaehltePVSpeicher and
' getWechselrichterpakete. Selections use the text form "storage|inverter", which
' checkeCheckboxenPVSpeicherListView splits again to restore check marks and combo choices.
Imports Galnelio.Artikel

Imports Galnelio.Typ
Imports Galnelio.Artikel.Laenderfreigabe
Imports Galnelio.Helper
Imports Galnelio.Auslegung
Imports System.Collections.Generic
Imports GUI.Verschattung
Imports Galnelio.Serialisation


Imports Galnelio.[Interface]
Imports Galnelio.[Interface].Elektrik
Imports Galnelio.Practices
Imports Galnelio
Imports Galnelio.Berechnung
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Sprache
Imports Galnelio.Wirtschaftlichkeit
Imports Velterex
Imports System.Linq
Imports GUI.PVSpeicher.Einstellungen

Imports Galnelio.Controls



Namespace GUI.PVSpeicher


Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


    ''' <summary>
    ''' Has two modes. When checkRoPvSpeicher is checked, only the Roseffekt flag and a manufacturer
    ''' list taken from the project's inverters are set. Otherwise every filter value is read from
    ''' the controls and passed to the full constructor.
    ''' </summary>
    Private Function getPVSpeicherFilterVonGUI() As Galnelio.PVGenerator.FilterPVSpeicher

        Dim DB As Galnelio.Typ.Datenbank
        ' Stays ALLE unless ComboBoxKommunikation has a selection.
        DB = Galnelio.Typ.Datenbank.ALLE

        Dim pvSpeicherFilter As Galnelio.PVGenerator.FilterPVSpeicher = Nothing


        ' Land is Nothing when the project has no active country, and only the second branch
        ' passes it on.
        Dim Land As Galnelio.Artikel.Laenderfreigabe.Land
        If (g_projekt.ActiveLand IsNot Nothing) Then
            Land = g_projekt.ActiveLand
        Else
            Land = Nothing
        End If

        Dim erweiterterFilter As Boolean = False


        ' When checkSpeichertyp is unchecked, the type stays an empty string, and the constructor
        ' receives that string through CStr.
        Dim SpeicherTyp As Object = ""
        If (checkSpeichertyp.Checked) Then
            SpeicherTyp = ComboBoxSpeichertyp.SelectedItem
        End If


        If (ComboBoxKommunikation.SelectedItem IsNot Nothing) Then
            DB = CType(ComboBoxKommunikation.SelectedItem, Galnelio.Typ.Datenbank)
        End If

        Try
            If (checkRoPvSpeicher.Checked) Then
                pvSpeicherFilter = New Galnelio.PVGenerator.FilterPVSpeicher
                pvSpeicherFilter.Roseffekt = True
                ' The deactivate box overrides the flag that was just set, so checking both boxes
                ' yields Roseffekt = False.
                If (cbDeaktiviereRoEffekt.Checked) Then
                    pvSpeicherFilter.Roseffekt = False
                End If
                pvSpeicherFilter.PVSpeicherHerstellerFilterListe = New List(Of String)

                ' Only the first combination is examined. Each circuit whose inverter lists at
                ' least one combinable storage adds that inverter's manufacturer, so the list can
                ' hold the same manufacturer more than once. A list that is Nothing and an empty
                ' list are both skipped.
                For Each k As Galnelio.Auslegung.Verschaltung In CType(g_projekt.kombination(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
                    If (CType(k.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher Is Nothing) Then
                        Continue For
                    End If
                    If (CType(k.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher.Count > 0) Then
                        pvSpeicherFilter.PVSpeicherHerstellerFilterListe.Add(CStr(k.Wechselrichter.Hersteller))
                    Else
                        Continue For
                    End If
                Next

            Else
                ' The three decision combos become True only when their selection equals
                ' Entscheidung.JA. The manufacturer list is empty unless cbHerstellerPVSpeicher is
                ' checked, and erweiterterFilter is passed as False.
                pvSpeicherFilter = New Galnelio.PVGenerator.FilterPVSpeicher(CStr(SpeicherTyp),
                                                                    textBoxKapazitaetVon.getValueAsDecimal(0),
                                                                    textBoxKapazitaetBis.getValueAsDecimal(0),
                                                                    checkAc.Checked, CBool(IIf(CType(comboMinimal.SelectedItem, Galnelio.Typ.Base) = Galnelio.Typ.Entscheidung.JA, True, False)),
                                                                    cb3Phasensystem.Checked,
                                                                    CBool(IIf(CType(comboEntscheidungB.SelectedItem, Galnelio.Typ.Base) = Galnelio.Typ.Entscheidung.JA, True, False)),
                                                                checkEigenverbrauchsOptimiert.Checked,
                                                                CType(selectPvSpeicherSystem.SelectedItem, Galnelio.Typ.PVSpeicherBerechnungssystem),
                                                                checkCoupling.Checked, textBoxKapazitaetEnergieWandler.getValueAsInteger(0),
                                                                checkBattery.Checked,
                                                                getGewaehlteWechselrichterArtikelnummern(),
                                                                getGewaehlteHersteller, checkTieftemperaturnutzung.Checked, False, Land,
                                                                erweiterterFilter,
                                                                CBool(IIf(CType(comboEntscheidungC.SelectedItem, Galnelio.Typ.Base) = Galnelio.Typ.Entscheidung.JA, True, False)),
                                                                checkBalkonmodul.Checked, DB)

            End If

        Catch ex As Exception
            Throw
        End Try
        ' If building the filter throws, the exception reaches the caller. If no branch produced a
        ' filter, an unconfigured default filter is returned, so callers never receive Nothing.
        If pvSpeicherFilter Is Nothing Then
            Return New Galnelio.PVGenerator.FilterPVSpeicher()
        End If
        Return pvSpeicherFilter

    End Function

    ''' <summary>
    ''' With Nothing or an empty list, every row whose Tag is a PvSpeicher is checked and all other
    ''' rows are unchecked. Otherwise entries may have the form "storage|inverter". For example,
    ''' "S1|W7" checks the row for S1 and selects the package whose article number is W7 in that
    ''' row's combo box.
    ''' </summary>
    Public Sub checkeCheckboxenPVSpeicherListView(p_CheckedArtikelnummerListe As List(Of String))


        'Checks article
        If (p_CheckedArtikelnummerListe Is Nothing OrElse p_CheckedArtikelnummerListe.Count <= 0) Then
            For Each item As ListViewItem In lvListe.Items
                Dim a As Galnelio.Artikel.PvSpeicher = TryCast(item.Tag, Galnelio.Artikel.PvSpeicher)
                If (a Is Nothing) Then
                    item.Checked = False
                Else
                    item.Checked = True
                End If
            Next
        Else

            ' The first list holds only the storage parts, which decide the check marks. The
            ' second keeps the full pair strings, which decide the combo selections.
            Dim listeArtikelnummerOhneWR As New List(Of String)
            Dim listeArtikelnummerMitWR As New List(Of String)
            For Each artikelnummerUndWR As String In p_CheckedArtikelnummerListe
                If (artikelnummerUndWR.IndexOf("|") <> -1) Then
                    listeArtikelnummerOhneWR.Add(artikelnummerUndWR.Split("|"c)(0))
                    listeArtikelnummerMitWR.Add(artikelnummerUndWR)
                Else
                    listeArtikelnummerOhneWR.Add(artikelnummerUndWR)
                End If
            Next

            For Each item As ListViewItem In lvListe.Items
                Dim a As Galnelio.Artikel.PvSpeicher = TryCast(item.Tag, Galnelio.Artikel.PvSpeicher)
                If (a Is Nothing) Then
                    item.Checked = False
                Else
                    ' Matching is exact against the part before the pipe.
                    item.Checked = (listeArtikelnummerOhneWR.IndexOf(a.Artikelnummer) <> -1)
                    If (item.Checked) Then
                        Try

                            ' Any exception from the control lookup, the cast or the package cast
                            ' is written to the console, and the row stays checked.
                            Dim CBox As Galnelio.Controls.ComboBox = TryCast(lvListe.GetEmbeddedControl("C_ArtikelnummerWR" & item.Text).Control, Galnelio.Controls.ComboBox)
                            If (CBox IsNot Nothing) Then
                                Dim idxItem As Integer = 0
                                ' Every combo entry is compared, so if several match, the last
                                ' match decides SelectedIndex. If none match, the selection is
                                ' left unchanged.
                                For Each itemCB In CBox.Items


                                    If (listeArtikelnummerMitWR.IndexOf(a.Artikelnummer & "|" & CType(itemCB, PVscout.Artikel.Wechselrichterpaket).Artikelnummer) <> -1) Then
                                        CBox.SelectedIndex = idxItem

                                    End If
                                    idxItem += 1
                                Next
                            End If
                        Catch ex As Exception

                            Console.WriteLine(ex.Message & " : " & ex.StackTrace)
                        End Try

                    End If
                End If
            Next


        End If
    End Sub

    ''' <summary>
    ''' Nothing or an empty list clears every manufacturer check. Otherwise a row is checked only
    ''' when its text equals a list entry exactly, comparing case-sensitively.
    ''' </summary>
    Public Sub checkeCheckboxenHerstellerListView(p_CheckedHerstellerListe As List(Of String))
        If (p_CheckedHerstellerListe Is Nothing OrElse p_CheckedHerstellerListe.Count <= 0) Then
            For Each item As ListViewItem In lvHersteller.Items
                item.Checked = False
            Next
        Else
            Try
                For Each item As ListViewItem In lvHersteller.Items
                    If (p_CheckedHerstellerListe.IndexOf(item.Text) <> -1) Then
                        item.Checked = True
                    Else
                        item.Checked = False
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty list when lvHersteller has no rows or when cbHerstellerPVSpeicher is
    ''' unchecked. Unchecking that box therefore switches off manufacturer filtering without losing
    ''' the individual check marks.
    ''' </summary>
    Public Function getGewaehlteHersteller() As List(Of String)
        Dim Result As New List(Of String)

        If (lvHersteller.Items.Count = 0) Then Return Result

        If (cbHerstellerPVSpeicher.Checked) Then

            For Each item As ListViewItem In lvHersteller.Items
                If (item.Checked) Then
                    Result.Add(item.Text)
                End If
            Next
        End If
        Return Result

    End Function


    ''' <summary>
    ''' Unlike getGewaehltePVSpeicher, this ignores whether lvListe is enabled.
    ''' </summary>
    Public Function getGewaehltePVSpeicherChecked() As Boolean
        For Each item As ListViewItem In lvListe.Items
            If (item.Checked) Then

                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' A disabled storage list yields an empty result, even if rows are checked. For each checked
    ''' row, GetStartarticle is called late-bound on the row's Tag.
    ''' </summary>
    Public Function getGewaehltePVSpeicher() As List(Of IPvSpeicher)
        Dim Result As New List(Of IPvSpeicher)
        If (lvListe.Enabled = False) Then Return Result
        For Each item As ListViewItem In lvListe.Items
            If (item.Checked) Then
                Result.Add(item.Tag.GetStartarticle())
            End If
        Next

        Return Result

    End Function

    ''' <summary>
    ''' Returns the selected entry of the embedded combo box for the first checked row with the
    ''' given article number, or Nothing when no checked row matches.
    ''' </summary>
    Public Function getWechselrichterpakete(pArtikelnummer As String) As PVscout.Artikel.Wechselrichterpaket
        For Each item As ListViewItem In lvListe.Items
            If item.Checked = False Then
                Continue For
            End If

            If (CType(item.Tag, [Interface].Elektrik.IPvSpeicher).Artikelnummer <> pArtikelnummer) Then
                Continue For
            Else
                Dim embC As Galnelio.Controls.ListView.EmbeddedControl = lvListe.GetEmbeddedControl("C_ArtikelnummerWR" & item.Text)
                Return CType(embC.Control, System.Windows.Forms.ComboBox).SelectedItem
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Produces the same "storage|inverter" strings that checkeCheckboxenPVSpeicherListView splits.
    ''' A pair is written only when inverter display is enabled, packages exist and the row's combo
    ''' has a selection; otherwise only the storage number is added.
    ''' </summary>
    Public Function getGewaehlteWechselrichterArtikelnummern() As List(Of String)
        Dim Result As New List(Of String)
        ' Each returned storage must be a Galnelio.Artikel.PvSpeicher, or this loop's conversion
        ' throws.
        For Each speicher As Galnelio.Artikel.PvSpeicher In getGewaehltePVSpeicher()
            If (ModStyleVerwaltung.zeigeSpeicherWechselrichterAn AndAlso ModPVscout.getWechselrichterpakete() IsNot Nothing) Then
                Dim wechselrichterpaket As Object = getWechselrichterpakete(speicher.Artikelnummer)
                If Not wechselrichterpaket Is Nothing Then
                    ' For example, storage "S1" with package "W7" gives "S1|W7".
                    Result.Add(speicher.Artikelnummer & "|" & wechselrichterpaket.Artikelnummer)
                Else
                    Result.Add(speicher.Artikelnummer)
                End If
            Else
                Result.Add(speicher.Artikelnummer)
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Counts the checked manufacturer rows and writes the count into the first column header,
    ''' creating the column if the list has none. With three checks, the header becomes the
    ''' translated "tHersteller" text followed by " :3". Any exception here is swallowed.
    ''' </summary>
    Private Sub setColumnHersteller()
        Dim c As Integer = 0
        For Each item As ListViewItem In lvHersteller.Items
            If (item Is Nothing) Then Continue For
            If (item.Checked) Then
                c += 1
            End If
        Next
        Try
            If (lvHersteller.Columns.Count = 0) Then
                lvHersteller.AddColumn(New Galnelio.Controls.ColumnHeader())
            End If

            If (c <> 0) Then
                lvHersteller.Columns(0).Text = Sprache.getText("tHersteller") & " :" & c & ""
            Else
                ' With no checks, the header uses the text for an empty key instead of a count.
                lvHersteller.Columns(0).Text = Sprache.getText("tHersteller") & " :" & Sprache.getText("") & ""
            End If

            ' The column width follows the list view width minus 100.
            lvHersteller.Columns(0).Width = lvHersteller.Width - 100
        Catch ex As Exception
        End Try


    End Sub
End Class
End Namespace
