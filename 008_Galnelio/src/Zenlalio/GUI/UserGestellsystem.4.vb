' Fills the hook, rail and rail-length comboboxes of the rack-system control for the TRIC Fbox
' systems, using the Zenlalio database lookups. Which hooks are offered depends on the system type
' currently selected in comboGestellsystemTyp: the single- and double-layer systems get the
' roof-covering filter from getBFMsFuerDacheindeckung, and the TRfix variants get fixed
' article-number lists. initSchienen reads the current rail choices through getSchiene1 and
' getSchiene2 before it clears the lists, then reapplies them after refilling. initSchienenLaenge
' lists the stored lengths of one rail type, converted from millimetres for display. A property
' also supplies a table of row spacings.
Option Strict On
Imports Galnelio.Typ

Namespace Zenlalio.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region " TRIC Fbox Spezifisch "

    ''' <summary>
    ''' Reihenabstände eines TRIC Fbox Systems.
    ''' </summary>
    Private ReadOnly Property ReihenabstandeTRICFbox As Dictionary(Of String, Double)
        Get
            ' Each read builds and returns a separate new dictionary, so no caller shares an
            ' instance with another; the values descend from 3.96 to 2.41.
            Dim h_reihenabstaende As New Dictionary(Of String, Double)
            h_reihenabstaende.Add("", 3.96)
            h_reihenabstaende.Add("", 3.66)
            h_reihenabstaende.Add("", 3.25)
            h_reihenabstaende.Add("", 2.97)
            h_reihenabstaende.Add("", 2.77)
            h_reihenabstaende.Add("", 2.62)
            h_reihenabstaende.Add("", 2.51)
            h_reihenabstaende.Add("", 2.41)
            Return h_reihenabstaende
        End Get
    End Property

    ''' <summary>
    ''' Ermittelt alle verfügbaren Haken welche als Befestigungsmittel eines TRIC Fbox Systems in Fragen kommen.
    ''' </summary>
    ''' <param name="p_Dacheindeckung"></param>
    ''' <returns>Eine Liste aller Haken, die zum Untergrund kompatibel sind.</returns>
    Private Function getBFMsFuerDacheindeckung(p_Dacheindeckung As Dacheindeckung) As List(Of Zenlalio.Artikel.Haken)

        Dim selectedDachindeckung As Dacheindeckung = p_Dacheindeckung

        Dim kompatibleBFMs As New List(Of Zenlalio.Artikel.Haken)

        ' Every hook in the database is checked, and the result keeps database order. A hook is
        ' kept only if three things hold: its suitable roof types contain the given covering, its
        ' ToString is not empty, and it is marked available.
        For Each BFM In ModDatenbankZenlalio.getDatabaseHakenZenlalio()

            Dim BFMistKompatibel As Boolean = False

            'Prüfen, ob das derzeitige BFM geeignet ist.
            For Each geeignetertyp As Dacheindeckung In BFM.GeeigneteDacheindeckungstypen
                ' The comparison uses Equals against each suitable type, and the loop stops at the
                ' first match, since one match is enough.
                If selectedDachindeckung.Equals(geeignetertyp) Then
                    BFMistKompatibel = True
                    Exit For
                End If
            Next

            'Nur Artikel mit Bezeichnung, welche verfügbar sind, und einsetzbar zur ausgewählten Dacheindeckung sind, werden berücksichtigt.
            If Not String.IsNullOrEmpty(BFM.ToString()) AndAlso BFM.ArtikelIstVerfuegbar AndAlso BFMistKompatibel Then
                kompatibleBFMs.Add(BFM)
            End If
        Next

        ' If no hook qualifies, the result is an empty list, not Nothing.
        Return kompatibleBFMs

    End Function

    ''' <summary>
    ''' Bestückt die Combobox mit den in Frage kommenden Befestigungsmitteln.
    ''' </summary>
    Private Sub initDachhaken(p_Dacheindeckung As Dacheindeckung, p_Dachkonstruktion As Dachkonstruktion, p_Gestellsystem As PVscout.Gestellsystem.Gestellsystemtyp)

        ' Clearing first keeps repeated calls, such as after a change of roof or system, from
        ' piling up duplicate entries.
        comboDachhaken.Items.Clear()

        ' The full anchor list only serves to keep anchors out of the ordinary systems. The short
        ' and long lists alone fill the two TRfix variants.
        Dim TRfixEinlagigDachanker As List(Of String) = PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez.TRfixDachanker
        Dim TRfixEinlagigDachankerKurz As List(Of String) = PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez.TRfixDachankerKurz
        Dim TRfixEinlagigDachankerLang As List(Of String) = PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez.TRfixDachankerLang

        ' The branch follows the selection in comboGestellsystemTyp; for any other system the hook list
        ' stays empty and nothing is preselected.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_EINLAGIG OrElse CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG Then

            'Alle kompatiblen Befestigungsmittel außer den Dachankern
            For Each haken As Zenlalio.Artikel.Haken In Me.getBFMsFuerDacheindeckung(p_Dacheindeckung)
                ' DirectCast needs Artikelnummer to hold a String at runtime; any other type
                ' raises InvalidCastException here.
                If Not TRfixEinlagigDachanker.Contains(DirectCast(haken.Artikelnummer, String)) Then
                    Me.comboDachhaken.Items.Add(haken)
                End If
            Next

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ Then

            'Kurze Dachanker
            For Each h_artikelnummer As String In TRfixEinlagigDachankerKurz
                ' Each article number is looked up singly, and numbers with no database hook are
                ' skipped. For example, if three short anchors are listed and one is missing, only
                ' two entries appear.
                Dim haken As Zenlalio.Artikel.Haken = CType(getDatabaseHakenZenlalio(h_artikelnummer), Zenlalio.Artikel.Haken)
                If haken IsNot Nothing Then
                    Me.comboDachhaken.Items.Add(haken)
                End If
            Next

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG Then

            'Lange Dachanker
            For Each h_artikelnummer As String In TRfixEinlagigDachankerLang
                Dim haken As Zenlalio.Artikel.Haken = CType(getDatabaseHakenZenlalio(h_artikelnummer), Zenlalio.Artikel.Haken)
                If haken IsNot Nothing Then
                    Me.comboDachhaken.Items.Add(haken)
                End If
            Next

        End If

        'Befestigungsmittel vorauswählen
        If Me.comboDachhaken.Items.Count > 0 Then
            ' Tile roofs get one specific hook looked up and selected. Every other covering takes
            ' whatever entry the chosen branch placed first.
            If p_Dacheindeckung = Dacheindeckung.ZIEGEL_DACHPFANNE Then
                Me.comboDachhaken.SelectedItem = getDatabaseHakenZenlalio("")
            Else
                Me.comboDachhaken.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Initialisiert die Combobox der Schrauben.
    ''' </summary>
    Private Sub initSchrauben()
    End Sub

    ''' <summary>
    ''' Befüllt beide Schienen-Comboboxen mit den verfügbaren Schienentypen und stellt die Auswahl wieder her.
    ''' </summary>
    Private Sub initSchienen()

        ' These must be read before the Items.Clear calls below, which would otherwise drop the
        ' user's current choices.
        Dim selectedSchiene1 As Zenlalio.Typ.Schienentyp = CType(Me.getSchiene1(), Zenlalio.Typ.Schienentyp)
        Dim selectedSchiene2 As Zenlalio.Typ.Schienentyp = CType(Me.getSchiene2(), Zenlalio.Typ.Schienentyp)

        comboTraegerProfilArt.Items.Clear()
        comboGrundProfilArt.Items.Clear()

        ' One rail type can end up in both lists if its Arten contain both the base and the
        ' carrier profile kind.
        For Each h_schienentyp As Zenlalio.Typ.Schienentyp In ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp()

            'Schiene 2
            If h_schienentyp.Arten.Contains(Galnelio.Typ.Profilart.Basisprofil) Then
                Me.comboGrundProfilArt.Items.Add(h_schienentyp)
            End If

            'Schiene 1
            If h_schienentyp.Arten.Contains(Galnelio.Typ.Profilart.Modultraegerprofil) Then
                ' The two TRfix variants accept exactly one carrier-profile designation. All other
                ' systems accept every carrier profile except that designation.
                If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ OrElse CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG Then
                    If h_schienentyp.Bezeichnung = "" Then
                        Me.comboTraegerProfilArt.Items.Add(h_schienentyp)
                    End If
                Else
                    If h_schienentyp.Bezeichnung <> "" Then
                        Me.comboTraegerProfilArt.Items.Add(h_schienentyp)
                    End If
                End If
            End If
        Next

        'Ohne Auswahl "kein Profil" vorauswählen
        If Me.comboTraegerProfilArt.Items.Count > 0 AndAlso Me.comboTraegerProfilArt.SelectedIndex = -1 Then

            ' The no-profile entry is fetched from the database once and then matched against the
            ' items of both lists. The base list is preset only when it also has no selection yet.
            Dim KeinProfil As Zenlalio.Typ.Schienentyp = getDatabase_ZenlalioSchienentyp("")

            If Me.comboGrundProfilArt.Items.Count > 0 AndAlso Me.comboGrundProfilArt.SelectedIndex = -1 Then
                For index2 As Integer = 0 To Me.comboGrundProfilArt.Items.Count - 1
                    ' Matching uses the Schienentyp = comparison. The loop exits at the first
                    ' equal item, so duplicates later in the list are never chosen.
                    If CType(Me.comboGrundProfilArt.Items(index2), Zenlalio.Typ.Schienentyp) = KeinProfil Then
                        Me.comboGrundProfilArt.SelectedIndex = index2
                        Exit For
                    End If
                Next
            End If

            For index1 As Integer = 0 To Me.comboTraegerProfilArt.Items.Count - 1
                If CType(Me.comboTraegerProfilArt.Items(index1), Zenlalio.Typ.Schienentyp) = KeinProfil Then
                    Me.comboTraegerProfilArt.SelectedIndex = index1
                    Exit For
                End If
            Next
        End If

        'Schienen anzeigen
        If Me.comboTraegerProfilArt.Items.Count > 0 Then
            ' The choice captured before clearing is reapplied to the carrier list. If that leaves
            ' no selection, the first entry is taken, so a filled list never stays unselected.
            Me.comboTraegerProfilArt.SelectedItem = selectedSchiene1
            If Me.comboTraegerProfilArt.SelectedIndex = -1 Then
                Me.comboTraegerProfilArt.SelectedIndex = 0
            End If
        End If

        'Schienen anzeigen
        If Me.comboGrundProfilArt.Items.Count > 0 Then
            ' The same restore-then-fallback rule applies to the base-profile list, using the
            ' second captured choice.
            Me.comboGrundProfilArt.SelectedItem = selectedSchiene2
            If Me.comboGrundProfilArt.SelectedIndex = -1 Then
                Me.comboGrundProfilArt.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>Der in der Auswahl der ersten Schiene (Modulträgerprofil) gewählte Schienentyp, Nothing ohne Auswahl.</summary>
    Private Function getSchiene1() As Object
        Return Me.comboTraegerProfilArt.SelectedItem
    End Function

    ''' <summary>Der in der Auswahl der zweiten Schiene (Basisprofil) gewählte Schienentyp, Nothing ohne Auswahl.</summary>
    Private Function getSchiene2() As Object
        Return Me.comboGrundProfilArt.SelectedItem
    End Function

    ''' <summary>
    ''' Passt die Schienenlänge an, nachdem die neue schiene ausgewählt wurde.
    ''' </summary>
    ''' <param name="p_Schienentyp"></param>
    Private Sub initSchienenLaenge(p_Schienentyp As Zenlalio.Typ.Schienentyp)

        'Bevor die Schienenlängen gefüllt werden müssen alle Items entfernt werden
        Me.comboSchienenlaenge.Items.Clear()

        ' If no rail type is given, the length list is left empty and nothing is selected.
        If p_Schienentyp IsNot Nothing Then

            ' Lengths come in database order in millimetres. Duplicate lengths are not merged, so
            ' one value may appear twice.
            Dim h_schienenlaengen As List(Of Double) = (From h_schiene In ModDatenbankZenlalio.getDatabaseSchieneZenlalio() Where h_schiene.Schienentyp = p_Schienentyp Select h_schiene.SchienenLaenge_mm).ToList()
            Dim h_laenge As Decimal
            For Each h_einzelneSchienenlaenge As Double In h_schienenlaengen
                ' Converting to Decimal before dividing by 1000 keeps the metre value exact. For
                ' example, 4400 mm becomes 4.4 and is inserted into the localized label text.
                h_laenge = CDec(h_einzelneSchienenlaenge)
                Me.comboSchienenlaenge.Items.Add(getSprachtext("Zenlalio_Schienenlänge", (h_laenge / 1000).ToString("")))
            Next
        End If

        'Schienenlaenge auswählen
        If Me.comboSchienenlaenge.Items.Count > 0 Then Me.comboSchienenlaenge.SelectedIndex = 0

    End Sub

#End Region

End Class
End Namespace
