' Private helpers of the Renvotro mounting-system user control fill its combo boxes from the
' database and from the current roof. Roof hooks and screws are filtered by roof covering,
' availability and the Chronos flag. Rails depend on the system type selected in
' comboGestellsystemTyp, so initGestellsystemTyp and a selection in that combo must come before
' initSchienen. initSchienen and getSpannweiteSchienenTyp both read the roof from
' getAktuellesDach. Each init method clears its combo first, so repeated calls do not pile up
' entries.
Imports Galnelio.Typ
Imports Galnelio.Konverter
Imports PVscout.Gestellsystem
Imports Lanvotra.Typ
Imports Renvotro.Artikel
Imports Renvotro.Datenbank
Imports Renvotro.Typ
Imports PVscout.Dachzeichnung
Imports Infragistics.Win.UltraWinDataSource
Imports Galnelio.Typ.beschichtung

Namespace Renvotro.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


#Region "Private Prozeduren"

    ''' <summary>
    ''' Returns the available hooks whose suitable coverings include the given covering, after
    ''' remapping two coverings. For example, a TEGALIT roof is matched against hooks that list
    ''' BIBERSCHWANZ, and BITUMEN against WELLETERNIT.
    ''' </summary>
    Private Function getBFMsFuerDacheindeckung(ByVal p_Dacheindeckung As Dacheindeckung, ByVal p_IstChronos As Boolean) As List(Of Haken)
        Dim l_Dacheindeckung As Dacheindeckung = p_Dacheindeckung
        If p_Dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
            l_Dacheindeckung = Dacheindeckung.BIBERSCHWANZ
        ElseIf p_Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
            l_Dacheindeckung = Dacheindeckung.WELLETERNIT
        End If

        Dim da_Rückgabe As New List(Of Haken)
        For Each l_Haken As Haken In ModDatenbank.GetDatabaseHaken
            Dim istGueltig As Boolean = False

            ' Only the first matching covering is checked, because both branches leave the inner
            ' loop. Chronos hooks pass only when p_IstChronos is set. Hooks with System Unbekannt
            ' pass in either mode. Any other System value is never accepted.
            For Each l_Eindeckung As Dacheindeckung In l_Haken.GeeigneteDacheindeckungstypen
                If l_Dacheindeckung.Equals(l_Eindeckung) Then
                    'Chronos 
                    If p_IstChronos AndAlso l_Haken.System = Renvotro.Artikel.Artikel.EnumSystem.Chronos Then
                        istGueltig = True
                        Exit For
                    End If
                    'Standard offen
                    If ((Not p_IstChronos AndAlso l_Haken.System = Renvotro.Artikel.Artikel.EnumSystem.Unbekannt) OrElse (p_IstChronos AndAlso l_Haken.System = Renvotro.Artikel.Artikel.EnumSystem.Unbekannt)) Then
                        istGueltig = True
                        Exit For
                    End If

                End If
            Next l_Eindeckung
            ' Hooks whose ToString is empty are skipped even when they are valid, since they would
            ' show as blank combo entries.
            If String.IsNullOrEmpty(l_Haken.ToString) Then
                Continue For
            End If


            ' A hook must be both available and valid to be returned.
            If (l_Haken.ArtikelIstVerfuegbar) Then
                If istGueltig Then
                    da_Rückgabe.Add(l_Haken)
                End If

            End If

        Next

        Return da_Rückgabe
    End Function


    ''' <summary>
    ''' Lists the Renvotro system types that GestellsystemManager allows for the roof type and
    ''' covering. No item is selected here.
    ''' </summary>
    Private Sub initGestellsystemTyp(ByVal p_Dachart As Dachart, ByVal p_Eindeckung As Dacheindeckung)

        Me.comboGestellsystemTyp.Items.Clear()

        For Each l_Gestellsystemtyp As Gestellsystemtyp In GestellsystemManager.getMoeglicheTypen(Hersteller.Renvotro, p_Dachart, p_Eindeckung)
            Me.comboGestellsystemTyp.Items.Add(l_Gestellsystemtyp)
        Next

    End Sub

    ''' <summary>
    ''' Sucht alle Dachhaken aus der Datenbank, die für die momentane Eindeckung geeignet sind
    ''' </summary>
    Private Sub initDachhaken(ByVal p_Dacheindeckung As Dacheindeckung, p_IstChronos As Boolean)

        ' The first suitable hook becomes the default. An empty list leaves nothing selected.
        Me.comboDachhaken.Items.Clear()

        ' Suche alle Haken, die für die Dacheindeckung geeignet sind
        For Each l_Haken As Haken In getBFMsFuerDacheindeckung(p_Dacheindeckung, p_IstChronos)
            Me.comboDachhaken.Items.Add(l_Haken)
        Next

        If Me.comboDachhaken.Items.Count > 0 Then
            Me.comboDachhaken.SelectedIndex = 0
        End If

    End Sub

    Private Sub initKlemme()

        Me.comboKlemme.Items.Clear()

        ' Suche alle Spannklemmen
        For Each l_Klemme As Klemme In Klemme.getKlemmen()
            ' Spannklemme hinzufügen
            Me.comboKlemme.Items.Add(l_Klemme)
        Next

        ' The second clamp is the default. With only one clamp, nothing is selected.
        If Me.comboKlemme.Items.Count > 1 Then
            Me.comboKlemme.SelectedIndex = 1
        End If

    End Sub

    Private Sub initSchienen()

        Me.comboGrundProfilArt.Items.Clear()
        Me.comboTraegerProfilArt.Items.Clear()

        ' Every rail control is made visible first. The single-layer branches then hide the
        ' carrier rail again.
        Me.comboTraegerProfilArt.Visible = True
        Me.comboGrundProfilArt.Visible = True
        Me.labGestellsystemSchiene.Visible = True
        Me.labGestellsystemTraegerSchiene.Visible = True

        ' If the selected type is none of the four handled types, both rail combos stay empty but
        ' visible.
        If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG Then
            Me.labGestellsystemTraegerSchiene.Visible = False
            Me.comboTraegerProfilArt.Visible = False

            ' Rail types depend on the current roof's covering.
            For Each l_Schiene As Renvotro.Typ.Schienentyp In Renvotro.Typ.Schienentyp.GetSchienentypen(CType(getAktuellesDach().Dacheindeckung, Dacheindeckung))
                Me.comboGrundProfilArt.Items.Add(l_Schiene)
            Next

            If Me.comboGrundProfilArt.Items.Count > 0 Then
                If Me.comboGrundProfilArt.SelectedIndex = -1 Then
                    Me.comboGrundProfilArt.SelectedIndex = 0
                End If
            End If

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_ZWEILAGIG Then
            ' Two-layer systems get a single getText entry as the base rail. Only the carrier
            ' combo offers real rail types.
            Me.comboGrundProfilArt.Items.Add(getText(""))

            If Me.comboGrundProfilArt.Items.Count > 0 Then
                If Me.comboGrundProfilArt.SelectedIndex = -1 Then
                    Me.comboGrundProfilArt.SelectedIndex = 0
                End If
            End If

            For Each l_Schiene As Renvotro.Typ.Schienentyp In Renvotro.Typ.Schienentyp.GetSchienentypen(CType(getAktuellesDach().Dacheindeckung, Dacheindeckung))
                Me.comboTraegerProfilArt.Items.Add(l_Schiene)
            Next

            ' The carrier rail defaults to the second rail type, and only when at least two exist.
            If Me.comboTraegerProfilArt.Items.Count > 1 Then
                If Me.comboTraegerProfilArt.SelectedIndex = -1 Then
                    Me.comboTraegerProfilArt.SelectedIndex = 1
                End If
            End If

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS OrElse CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_ZWEILAGIG_CHRONOS Then
            If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS Then
                Me.labGestellsystemTraegerSchiene.Visible = False
                Me.comboTraegerProfilArt.Visible = False
            End If

            ' Chronos types get one getText entry in each rail combo, including the carrier combo
            ' that single-layer Chronos hides.
            Me.comboGrundProfilArt.Items.Add(getText(""))
            Me.comboTraegerProfilArt.Items.Add(getText(""))

            If Me.comboGrundProfilArt.Items.Count > 0 Then
                If Me.comboGrundProfilArt.SelectedIndex = -1 Then
                    Me.comboGrundProfilArt.SelectedIndex = 0
                End If
            End If

            If Me.comboTraegerProfilArt.Items.Count > 0 Then
                If Me.comboTraegerProfilArt.SelectedIndex = -1 Then
                    Me.comboTraegerProfilArt.SelectedIndex = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Offers available wood screws and Stockschraube screws. In Chronos mode it keeps only those
    ''' marked Chronos or StandardUndChronos.
    ''' </summary>
    Private Sub initSchrauben(ByVal p_IstChronos As Boolean)

        Me.comboHolzschraube.Items.Clear()

        For Each l_Schraube As Schraube In ModDatenbank.GetDatabaseSchrauben()
            If l_Schraube IsNot Nothing AndAlso l_Schraube.ArtikelIstVerfuegbar Then
                If l_Schraube.SchraubenTyp = Schraube.EnumSchraubenTyp.HolzSchraube OrElse l_Schraube.SchraubenTyp = Schraube.EnumSchraubenTyp.Stockschraube Then
                    If p_IstChronos Then
                        If l_Schraube.System = Renvotro.Artikel.Artikel.EnumSystem.Chronos OrElse l_Schraube.System = Renvotro.Artikel.Artikel.EnumSystem.StandardUndChronos Then
                            Me.comboHolzschraube.Items.Add(l_Schraube)
                        End If
                    Else
                        Me.comboHolzschraube.Items.Add(l_Schraube)
                    End If
                End If
            End If
        Next

        If Me.comboHolzschraube.Items.Count > 0 Then
            If Me.comboHolzschraube.SelectedIndex = -1 Then
                Me.comboHolzschraube.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when there is no rail type or profile. Otherwise it returns the span from
    ''' getSchienentypSpannweite divided by 100, so a raw result of 250 gives 2.5.
    ''' </summary>
    Private Function getSpannweiteSchienenTyp(ByVal p_schienenTyp As Lanvotra.Typ.Schienentyp)
        Dim msTag As DatenDachzeichnung = CType(getAktuellesDach(), DatenDachzeichnung)
        If p_schienenTyp Is Nothing Then Return 0
        If p_schienenTyp.Profil Is Nothing Then Return 0
        ' Item1 of the tuple is the ground snow load and Item2 is the wind load, both computed for
        ' the project and this roof.
        Dim schneeLastBoden As Tuple(Of Decimal, Decimal) = getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, msTag)
        Dim windLast As Decimal = schneeLastBoden.Item2
        Dim schneeLast As Decimal = schneeLastBoden.Item1
        Dim scheeLast_Tag As Double = msTag.SchneeLast
        ' The module's short side serves as the span input to the rail calculation.
        Dim Spannweite_Tag As Double = CDbl(msTag.Modulgröße.Kurzseite)
        Dim hoehe_Tag As Double = CDbl(msTag.Hoehe_mm)
        Dim wertespeicher As Double = 0
        ' The roof's own snow load and the computed ground snow load are passed as separate
        ' arguments.
        Return getSchienentypSpannweite(p_schienenTyp.Profil, CDec(scheeLast_Tag), CDec(Spannweite_Tag), windLast, schneeLast) / 100

    End Function

#End Region

End Class
End Namespace
