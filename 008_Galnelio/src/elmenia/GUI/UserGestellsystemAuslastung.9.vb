' Refreshes the utilisation column of the two list views on the rack-system screen, one listing
' rails and one listing base supports. Each pass takes the project and PV module from the parent
' FrmGestellsystem, the current roof drawing from ModPVscout, the snow and wind load pair for that
' roof, the roof's wind zone and a BFM count from the system type. It then walks the items tagged
' with a Schienentyp and writes or clears their second column. The path without statics works out
' a standardDach flag, resets the lists and then runs the single-distance pass.
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem
Imports Galnelio.Konverter
Imports Galnelio.Typ
Imports elmenia.Typ
Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

#Region "Funktionen"

#Region "mit Statik"
    ''' <summary>
    ''' Two-distance pass: rail items pair with abstandGrundSchiene_m and base-support items with
    ''' abstandBFM_m. The single-argument overload below uses abstandBFM_m for both lists.
    ''' </summary>
    Private Sub BerechneAuslastungSchienen(ByVal abstandBFM_m As Decimal, ByVal abstandGrundSchiene_m As Decimal)
        Dim schneelast_kN_pro_m2 As Decimal

        Dim windlast_kN_pro_m2 As Decimal

        Dim dachZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = Nothing

        Dim projekt As Projekt

        Dim schnee_und_windlast As Tuple(Of Decimal, Decimal)

        Dim modul As Galnelio.Artikel.PVModul

        Dim windzoneModule As Decimal

        Dim anzahlBfm As Integer

        ' Parent (the FrmGestellsystem that holds this screen) must be set before any list is
        ' touched.
        projekt = CType(Me.Parent, FrmGestellsystem).Projekt

        ' The roof is fetched on every call instead of being held in a field, so each pass works
        ' on whatever roof is current at that moment.
        dachZeichnung = ModPVscout.getAktuellesDach()

        ' The pair is unpacked as snow load in Item1 and wind load in Item2, both in kN per m².
        schnee_und_windlast = getSchneeLastAmBodenUndWindlast_kN_pro_m2(projekt, dachZeichnung)

        windlast_kN_pro_m2 = schnee_und_windlast.Item2

        schneelast_kN_pro_m2 = schnee_und_windlast.Item1

        ' Same cast as for the project, so a Parent that is not a FrmGestellsystem fails here as
        ' well.
        modul = CType(Me.Parent, FrmGestellsystem).PVModul

        ' getAktuellesDach must return a drawing here, because reading WindzoneModule on Nothing
        ' throws.
        windzoneModule = dachZeichnung.Windzone

        ' anzahlBfm is 2 only for ELMENIA_ZWEILAGIG; every other system type keeps 1.
        anzahlBfm = 1
        If (Me.gestellsystemTyp = GestellsystemManager.ELMENIA_ZWEILAGIG) Then
            anzahlBfm = 2
        End If

        'jetzt gehen wird die vorhandenen listview runter und rechnen je nach Degradationswert die Auslastung aus:
        For Each listViewItemSchiene As ListViewItem In Me.listViewSchienenHalterPosition.Items

            ' TypeOf is False for a Nothing Tag or any other type, so such items keep their
            ' columns untouched.
            If TypeOf listViewItemSchiene.Tag Is Schienentyp Then

                Dim schiene As Schienentyp = CType(listViewItemSchiene.Tag, Schienentyp)

                Dim auslastung As Double = 0

                ' In this overload the rail list takes the base-rail distance, not the BFM
                ' distance.
                Dim abstand_m As Double = abstandGrundSchiene_m

                ' A new, empty sub-item is made for each item, so assigning it in the clearing
                ' branch blanks the column rather than keeping old text.
                Dim subItem As New ListViewItem.ListViewSubItem

                ' A utilisation of zero or less clears the item's earlier result. Values up to and
                ' including 100 are shown as a number, for example 85 gives "85" followed by the
                ' Language.Value(62) text. Anything above 100 shows the Language.Value(282494)
                ' text instead.
                If auslastung > 0 Then

                    If auslastung <= 100 Then

                        subItem.Text = auslastung.ToString() & Language.Value(62)

                    Else

                        subItem.Text = Language.Value(282494)

                    End If

                    ' A ListViewItem's first sub-item is the item text itself, so a count of 1
                    ' means there is no result column yet. Add creates it; otherwise index 1 is
                    ' overwritten, so repeated passes never stack columns.
                    If listViewItemSchiene.SubItems.Count = 1 Then

                        listViewItemSchiene.SubItems.Add(subItem)

                    Else

                        listViewItemSchiene.SubItems(1) = subItem

                    End If

                ElseIf listViewItemSchiene.SubItems.Count > 1 Then

                    ' Items with only the text column are left alone here because there is no
                    ' earlier result to clear.
                    listViewItemSchiene.SubItems(1) = subItem

                End If

            End If

        Next


        ' Same formatting and column rules as the rail loop, applied to the base-support list.
        For Each listviewitemGrundtraeger As ListViewItem In Me.listViewGrundTraegerHalterPosition.Items

            If TypeOf listviewitemGrundtraeger.Tag Is Schienentyp Then

                Dim grundtraeger As Schienentyp = CType(listviewitemGrundtraeger.Tag, Schienentyp)

                Dim auslastung As Double = 0

                ' Base supports pair with the BFM distance in both overloads.
                Dim abstand_m As Double = abstandBFM_m

                Dim subItem As New ListViewItem.ListViewSubItem

                If auslastung > 0 Then

                    If auslastung <= 100 Then

                        subItem.Text = auslastung.ToString() & Language.Value(62)

                    Else

                        subItem.Text = Language.Value(282494)

                    End If

                    If listviewitemGrundtraeger.SubItems.Count = 1 Then

                        listviewitemGrundtraeger.SubItems.Add(subItem)

                    Else

                        listviewitemGrundtraeger.SubItems(1) = subItem

                    End If

                ElseIf listviewitemGrundtraeger.SubItems.Count > 1 Then

                    listviewitemGrundtraeger.SubItems(1) = subItem

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Single-distance pass: both the rail and the base-support list pair with abstandBFM_m.
    ''' </summary>
    Private Sub BerechneAuslastungSchienen(ByVal abstandBFM_m As Decimal)
        Dim schneelast_kN_pro_m2 As Decimal

        Dim windlast_kN_pro_m2 As Decimal

        Dim dachZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = Nothing

        Dim projekt As Projekt

        Dim schnee_und_windlast As Tuple(Of Decimal, Decimal)

        Dim modul As Galnelio.Artikel.PVModul

        Dim windzoneModule As Decimal

        Dim anzahlBfm As Integer

        ' Parent must already be a FrmGestellsystem. If it is Nothing, reading Projekt throws a
        ' NullReferenceException; if it is any other type, CType throws an InvalidCastException.
        projekt = CType(Me.Parent, FrmGestellsystem).Projekt

        dachZeichnung = ModPVscout.getAktuellesDach()

        schnee_und_windlast = getSchneeLastAmBodenUndWindlast_kN_pro_m2(projekt, dachZeichnung)

        windlast_kN_pro_m2 = schnee_und_windlast.Item2

        schneelast_kN_pro_m2 = schnee_und_windlast.Item1

        modul = CType(Me.Parent, FrmGestellsystem).PVModul

        ' As in the other overload, a Nothing roof drawing throws here.
        windzoneModule = dachZeichnung.Windzone

        anzahlBfm = 1
        ' Same rule as the other overload: 2 for ELMENIA_ZWEILAGIG, otherwise 1.
        If (Me.gestellsystemTyp = GestellsystemManager.ELMENIA_ZWEILAGIG) Then
            anzahlBfm = 2
        End If

        'jetzt gehen wird die vorhandenen listview runter und rechnen je nach Degradationswert die Auslastung aus:

        'Schienen:

        For Each listviewItemSchiene As ListViewItem In Me.listViewSchienenHalterPosition.Items

            If TypeOf listviewItemSchiene.Tag Is Schienentyp Then

                Dim schiene As Schienentyp = CType(listviewItemSchiene.Tag, Schienentyp)

                Dim auslastung As Double = 0

                ' Unlike the two-distance overload, rails here use the BFM distance.
                Dim abstand_m As Double = abstandBFM_m

                Dim subItem As New ListViewItem.ListViewSubItem

                If auslastung > 0 Then

                    If auslastung <= 100 Then

                        subItem.Text = auslastung.ToString() & Language.Value(62)

                    Else

                        subItem.Text = Language.Value(282494)

                    End If

                    If listviewItemSchiene.SubItems.Count = 1 Then

                        listviewItemSchiene.SubItems.Add(subItem)

                    Else

                        listviewItemSchiene.SubItems(1) = subItem

                    End If

                ElseIf listviewItemSchiene.SubItems.Count > 1 Then

                    listviewItemSchiene.SubItems(1) = subItem

                End If

            End If

        Next

        'Grundtraeger:

        For Each listviewItemGrundtraeger As ListViewItem In Me.listViewGrundTraegerHalterPosition.Items

            If TypeOf listviewItemGrundtraeger.Tag Is Schienentyp Then

                Dim grundtraeger As Schienentyp = CType(listviewItemGrundtraeger.Tag, Schienentyp)

                Dim auslastung As Double = 0

                Dim abstand_m As Double = abstandBFM_m

                Dim subItem As New ListViewItem.ListViewSubItem

                If auslastung > 0 Then

                    If auslastung <= 100 Then

                        subItem.Text = auslastung.ToString() & Language.Value(62)

                    Else

                        subItem.Text = Language.Value(282494)

                    End If

                    If listviewItemGrundtraeger.SubItems.Count = 1 Then

                        listviewItemGrundtraeger.SubItems.Add(subItem)

                    Else

                        listviewItemGrundtraeger.SubItems(1) = subItem

                    End If

                ElseIf listviewItemGrundtraeger.SubItems.Count > 1 Then

                    listviewItemGrundtraeger.SubItems(1) = subItem

                End If

            End If

        Next

    End Sub

#End Region

#Region "ohne Statik"
    ''' <summary>
    ''' Toggling the checkbox reruns the whole utilisation calculation, passing True to
    ''' AuslastungBerechnen.
    ''' </summary>
    Private Sub cbMitAufliegen_CheckedChanged(sender As Object, e As EventArgs)

        AuslastungBerechnen(True)

    End Sub

    Private Sub comboGewuenschteSchienenLaenge_VisibleChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Path without statics: it reads the same inputs as the passes above, works out standardDach,
    ''' resets the lists and then runs the single-distance pass with abstandBFM_m.
    ''' </summary>
    Private Sub AuslastungOhneStatikModulfeldBerechnen(abstandBFM_m As Decimal)

        Dim projekt As Projekt = CType(Me.Parent, FrmGestellsystem).Projekt

        Dim dachZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()

        Dim schnee_und_windlast As Tuple(Of Decimal, Decimal) = getSchneeLastAmBodenUndWindlast_kN_pro_m2(projekt, dachZeichnung)

        Dim windlast_kN_pro_m2 As Decimal = schnee_und_windlast.Item2

        Dim schneelast_kN_pro_m2 As Decimal = schnee_und_windlast.Item1

        Dim modul As Galnelio.Artikel.PVModul = CType(Me.Parent, FrmGestellsystem).PVModul

        ' The roof drawing must not be Nothing here either, or reading Windzone throws.
        Dim windzoneModule As Decimal = dachZeichnung.Windzone

        Dim anzahlBfm As Integer = 1
        If Me.gestellsystemTyp = GestellsystemManager.ELMENIA_ZWEILAGIG Then
            anzahlBfm = 2
        End If

        ' The roof type that turns standardDach off depends on the BFM count. With one BFM only
        ' PFETTENDACH sets it False; with two, only SPARRENDACH does. For example,
        ' ELMENIA_ZWEILAGIG on a SPARRENDACH gives False, while a one-layer system on the same
        ' roof keeps True.
        Dim standardDach As Boolean = True

        If anzahlBfm = 1 Then

            If dachZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then

                standardDach = False

            End If

        ElseIf dachZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

            standardDach = False

        End If

        ' ListenZuruecksetzen runs first, so the utilisation pass below works on the lists in the
        ' state it leaves them.
        ListenZuruecksetzen()

        ' Only the BFM distance is passed on, which selects the overload that uses it for both
        ' rails and base supports.
        BerechneAuslastungSchienen(abstandBFM_m)

    End Sub

#End Region

#End Region

End Class
End Namespace
