' Fills the combo boxes of the RALLATIX mounting-system control from the RALLATIX database and
' type lists, keeping the user's earlier choice where it is still offered. A roof covering is
' listed only if getBFMsFuerDacheindeckung finds at least one named, available, suitable hook for
' it, and initDachhaken uses the same filter for the hook list. initSchienen reads the selected
' system type from comboGestellsystemTyp to decide which carrier profiles to offer, so
' initGestellsystemAnzahlSchienenLagen and a selection there should come first. Each refresh
' method saves the current selection, clears and refills the list, then restores that selection or
' falls back to the first entry.
Imports System.Data.Common
Imports Galnelio
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.ControlHelper
Imports RALLATIX.Helper
Imports Calnovia.Montagesysteme
Imports Calnovia.Montagesysteme.Helper
Imports Galnelio.Helper
Imports Calnovia.Typ
Imports RALLATIX.Typ

Partial Public Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl

#Region "Methods & Functions"

    ''' <summary>
    ''' Returns the hooks from the RALLATIX hook database that suit the given covering, in database
    ''' order; an empty list means no hook fits.
    ''' </summary>
    Private Function getBFMsFuerDacheindeckung(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung) As List(Of RALLATIX.Artikel.Haken)
        Dim ziegelartigerHakenTyp As Galnelio.Typ.Dacheindeckung = p_Dacheindeckung
        ' TEGALIT and BITUMEN are not matched as themselves but against hooks approved for
        ' BIBERSCHWANZ and WELLETERNIT respectively; every other covering is matched unchanged.
        If p_Dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
            ziegelartigerHakenTyp = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
        ElseIf (p_Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN) Then
            ziegelartigerHakenTyp = Galnelio.Typ.Dacheindeckung.WELLETERNIT
        End If

        Dim hakenListe As New List(Of RALLATIX.Artikel.Haken)
        For Each bfm As RALLATIX.Artikel.Haken In ModDatenbankRALLATIX.getDatabaseHakenRALLATIX()
            Dim istGeeignet As Boolean = False
            ' Linear search of the hook's suitable coverings; Equals decides the match and the
            ' loop stops at the first hit.
            For Each dacheindeckungstyp As Galnelio.Typ.Dacheindeckung In bfm.GeeigneteDacheindeckungstypen
                If ziegelartigerHakenTyp.Equals(dacheindeckungstyp) Then
                    istGeeignet = True
                    Exit For
                End If
            Next
            'nur aufnehmen, wenn auch eine Bezeichnung hinterlegt ist,
            ' sonst wird ein Leerelement in der Combobox deklariert
            If Not String.IsNullOrEmpty(bfm.ToString()) Then


                'nur Haken anzeigen, die auch vorhanden sind
                If bfm.ArtikelIstVerfuegbar Then
                    ' A hook is kept only if all three checks pass: non-empty text, available
                    ' article and suitable covering.
                    If istGeeignet Then
                        hakenListe.Add(bfm)
                    End If
                End If
            End If
        Next

        Return hakenListe
    End Function

    Private Sub initDacheindeckung()
        comboDacheindeckung.Items.Clear()

        For Each de As Galnelio.Typ.Dacheindeckung In Galnelio.Typ.Dacheindeckung.getAlle()
            ' Coverings for which no hook would be offered are left out, so the user cannot pick a
            ' covering that would leave the hook list empty.
            If getBFMsFuerDacheindeckung(de).Count <= 0 Then Continue For

            comboDacheindeckung.Items.Add(de)

        Next

        ' Precondition: at least one covering passes the filter, because setting index 0 on an
        ' empty WinForms ComboBox raises an ArgumentOutOfRangeException.
        comboDacheindeckung.SelectedIndex = 0
    End Sub

    Private Sub initGestellsystemAnzahlSchienenLagen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)
        comboGestellsystemTyp.Items.Clear()

        ' The allowed types come from the system manager for the rallatix maker with this roof
        ' kind and covering; the list is replaced, not merged, and no entry is preselected here.
        For Each mogellsystemTyp As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.rallatix, p_Dachart, p_Eindeckung)
            comboGestellsystemTyp.Items.Add(mogellsystemTyp)
        Next
    End Sub

    Private Sub initDachhaken(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung)
        'Aktuelle Auswahl nach dem Update wieder herstellen
        Dim aktuellerHaken As RALLATIX.Artikel.Haken = Nothing
        If comboDachhaken IsNot Nothing AndAlso comboDachhaken.SelectedItem IsNot Nothing Then
            aktuellerHaken = comboDachhaken.SelectedItem
        End If

        comboDachhaken.Items.Clear()

        'Einträge der Deckungen entsprechende anpassen
        For Each bfm As RALLATIX.Artikel.Haken In getBFMsFuerDacheindeckung(p_Dacheindeckung)
            comboDachhaken.Items.Add(bfm)
        Next


        'Aktuell selektierten Haken wieder einstellen
        If comboDachhaken.Items.Count > 0 Then
            ' Assigning an item that is not in the new list leaves SelectedIndex at -1, which the
            ' next check turns into the first entry; for example, after the covering changes, a
            ' hook unsuited to it is replaced by the first suitable one.
            comboDachhaken.SelectedItem = aktuellerHaken
            If comboDachhaken.SelectedIndex = -1 Then
                comboDachhaken.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>Der in der Schienenauswahl gewählte Schienentyp, Nothing ohne Auswahl.</summary>
    Private ReadOnly Property AusgewaehlteSchiene As RALLATIX.Typ.Schienentyp
        Get
            Return TryCast(comboTraegerProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp)
        End Get
    End Property

    ''' <summary>Das in der Basisprofilauswahl gewählte Profil, Nothing ohne Auswahl.</summary>
    Private ReadOnly Property AusgewaehltesBasisprofil As RALLATIX.Typ.Schienentyp
        Get
            Return TryCast(comboGrundProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp)
        End Get
    End Property

    Private Sub initSchienen()
        'Aktuelle Auswahl merken
        Dim aktuelleSchiene As RALLATIX.Typ.Schienentyp = AusgewaehlteSchiene
        Dim aktuellesBasisprofil As RALLATIX.Typ.Schienentyp = AusgewaehltesBasisprofil

        comboTraegerProfilArt.Items.Clear()
        comboGrundProfilArt.Items.Clear()

        'Einträge der Schienen entsprechende anpassen
        For Each schiene As RALLATIX.Typ.Schienentyp In ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp()
            'Basisprofile aufnehmen
            If schiene.Arten.Contains(Galnelio.Typ.Profilart.Basisprofil) Then
                comboGrundProfilArt.Items.Add(schiene)
            End If

            ' With RALLATIX_EINLEGE selected, only insert profiles are offered as carriers,
            ' otherwise only module-carrier profiles; basis profiles are added in both cases, so a
            ' rail with several kinds can appear in both combos.
            If CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_EINLEGE Then
                If schiene.Arten.Contains(Galnelio.Typ.Profilart.Einlegeprofil) Then
                    comboTraegerProfilArt.Items.Add(schiene)
                End If
            Else
                If schiene.Arten.Contains(Galnelio.Typ.Profilart.Modultraegerprofil) Then
                    comboTraegerProfilArt.Items.Add(schiene)
                End If
            End If

        Next

        'Standardprofile vorauswählen
        If comboTraegerProfilArt.Items.Count > 0 AndAlso comboTraegerProfilArt.SelectedIndex = -1 Then
            Dim standardSchiene As RALLATIX.Typ.Schienentyp = RALLATIX.Typ.Schienentyp.getSchienentyp("")

            If comboGrundProfilArt.Items.Count > 0 AndAlso comboGrundProfilArt.SelectedIndex = -1 Then
                For Nnr As Integer = 0 To comboGrundProfilArt.Items.Count - 1
                    'Profilname muss gleich sein:
                    If CType(comboGrundProfilArt.Items(Nnr), RALLATIX.Typ.Schienentyp) = standardSchiene Then
                        comboGrundProfilArt.SelectedIndex = Nnr
                        Exit For
                    End If
                Next
            End If

            If CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_EINLEGE Then
                standardSchiene = RALLATIX.Typ.Schienentyp.getSchienentyp("")
            End If

            ' Picks the first carrier entry equal to the default rail; if none matches, the index
            ' stays at -1 until the restore step below.
            For Nnr2 As Integer = 0 To comboTraegerProfilArt.Items.Count - 1
                'Profilname muss gleich sein:
                If CType(comboTraegerProfilArt.Items(Nnr2), RALLATIX.Typ.Schienentyp) = standardSchiene Then
                    comboTraegerProfilArt.SelectedIndex = Nnr2
                    Exit For
                End If
            Next
        End If

        'Aktuell selektierte Schienenart wieder einstellen
        If comboTraegerProfilArt.Items.Count > 0 Then
            ' Restoring runs after the default preselection and takes precedence over it; if the
            ' saved rail is not in the new list, the index drops to -1 and the first entry is
            ' chosen.
            comboTraegerProfilArt.SelectedItem = aktuelleSchiene
            If comboTraegerProfilArt.SelectedIndex = -1 Then
                comboTraegerProfilArt.SelectedIndex = 0
            End If
        End If

        'Aktuell selektiertes Basisprofil wieder einstellen
        If comboGrundProfilArt.Items.Count > 0 Then
            comboGrundProfilArt.SelectedItem = aktuellesBasisprofil
            If comboGrundProfilArt.SelectedIndex = -1 Then
                comboGrundProfilArt.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the clamp list according to the module's frame kind. No module or an unknown frame
    ''' gives all clamp systems, a framed module gives the frame clamps, and a frameless one gives
    ''' the frameless clamps.
    ''' </summary>
    Private Sub initKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        'Aktuelle Auswahl merken
        Dim aktuellesKlemmsystem As Calnovia.Typ.Klemmsystem = Nothing
        If comboModulKlemmen IsNot Nothing AndAlso comboModulKlemmen.Items.Count > 0 AndAlso comboModulKlemmen.SelectedItem IsNot Nothing Then
            aktuellesKlemmsystem = comboModulKlemmen.SelectedItem
        End If

        comboModulKlemmen.Items.Clear()

        ' The Nothing check on the module comes first, so the frame properties are only read when
        ' a module is present.
        If p_PVModul Is Nothing OrElse Galnelio.Typ.PVModulrahmen.UNBEKANNT = p_PVModul.ModulRahmen OrElse p_PVModul.ModulRahmen = Nothing Then
            ' ohne Rahmen
            For Each klemme As RALLATIX.Typ.Klemmsystem In RALLATIX.Typ.Klemmsystem.getKlemmsysteme()
                comboModulKlemmen.Items.Add(klemme)
            Next
            ' This branch and the framed one return here, so only the frameless branch reaches the
            ' restore step below.
            Return
        ElseIf Galnelio.Typ.PVModulrahmen.RAHMEN = p_PVModul.ModulRahmen Then
            ' mit Rahmen
            For Each klemme As RALLATIX.Typ.Klemmsystem In RALLATIX.Typ.Klemmsystem.getKlemmsystemeRahmen()
                comboModulKlemmen.Items.Add(klemme)
            Next
            Return
        ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS OrElse p_PVModul.ModulRahmen.ToString() = "" Then
            ' rahmenlos
            'modulspezifische Auswahl von Zubehör, hier rahmenlose Klemmen
            For Each klemme As RALLATIX.Typ.Klemmsystem In RALLATIX.Typ.Klemmsystem.getKlemmsystemeRahmenlos()
                comboModulKlemmen.Items.Add(klemme)
            Next
        End If

        'Aktuelles Klemmsystem wieder einstellen
        If comboModulKlemmen.Items.Count > 0 AndAlso aktuellesKlemmsystem IsNot Nothing Then
            comboModulKlemmen.SelectedItem = aktuellesKlemmsystem
        ElseIf comboModulKlemmen.Items.Count > 0 AndAlso aktuellesKlemmsystem Is Nothing Then
            comboModulKlemmen.SelectedIndex = 0
        End If

        ' If the saved clamp is not among the new entries, the assignment above leaves the index
        ' at -1, and this check falls back to the first clamp.
        If comboModulKlemmen.Items.Count > 0 AndAlso comboModulKlemmen.SelectedIndex = -1 Then
            comboModulKlemmen.SelectedIndex = 0
        End If

    End Sub

#End Region

End Class
