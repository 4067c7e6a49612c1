' Loads a stored elmenia rack configuration into a user control's choice lists. The public loader
' first swaps in a default elmenia when the given rack system is not one, then refills the lists
' and, in each list, selects the entry equal to the stored value, falling back to the first entry
' when nothing matches. Each list must be refilled before its search runs, because refilling
' clears the list and its selection. The parent form is cast to FrmGestellsystem throughout to
' read the roof type and module and to write the sun angle. The helpers in the region fill the
' lists from manufacturer data or from the control's own list of rack layouts, and several of them
' only hand over to a rail-list routine or repaint.
Option Explicit On

Imports Galnelio.Gestellsystem
Imports PVscout

Imports Galnelio.Practices
Imports PVscout.BaseGestellsystem
Imports PVscout.BaseGestellsystem.elmenia
Imports PVscout.Gestellsystem.elmenia
Imports elmenia.GUI

Imports elmenia.Artikel
Imports elmenia.Typ
Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Loads a stored rack configuration into the controls. Anything that is not a elmenia,
    ''' including Nothing, is replaced by a new default elmenia that carries only the given sun
    ''' angle.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim myElmenia As PVscout.BaseGestellsystem.elmenia
        Dim i_Reihe As Integer
        ' TryCast returns Nothing, rather than throwing, both for another rack system type and for
        ' Nothing, so both cases reach the default below.
        myElmenia = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.elmenia)
        Dim i_Reihe_Ausrichtung As Integer
        Dim i_Reihe_Haken As Integer
        Dim mySchraube As Artikel.Schraube
        Dim myStandardSchraube As Artikel.Schraube
        Dim myHaken As Artikel.Haken

        If myElmenia Is Nothing Then
            ' The default carries only the sun angle, so every later lookup finds Nothing and
            ' falls back to the first list entry or the standard screw.
            myElmenia = New PVscout.BaseGestellsystem.elmenia()
            myElmenia.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        ' Cleared before the selections below are changed by code.
        Me.WerteGeaendert = False
        ' Rebuilds comboGestellsystemTyp for the form's roof type and the current roof's covering,
        ' so it has to come before the type is selected; a parent that is not a FrmGestellsystem
        ' makes the cast throw.
        Me.fuelleDacheindeckungen(CType(Me.ParentForm, FrmGestellsystem).Dachart, ModPVscout.getAktuellesDach().Dacheindeckung)

        ' The checks run in order, so if several flags are set the earliest one wins; the
        ' trapezoid subtype is tested only when none of the three flags is set.
        If myElmenia.istAufstaenderung Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_AUFSTAENDERUNG_SUED
        ElseIf myElmenia.IstEinlagig Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_EINLAGIG
        ElseIf myElmenia.IstZweilagig Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG
        ElseIf myElmenia.IGestellsystem IsNot Nothing AndAlso TypeOf myElmenia.IGestellsystem Is PVscout.Gestellsystem.elmenia.EinlagigTrapez Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_EINLAGIG_TRAPEZ
        Else
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If

        ' Setting SelectedItem to an object the list does not hold leaves the index at -1; this
        ' picks the first type in that case.
        If Me.comboGestellsystemTyp.SelectedIndex < 0 Then
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If

        If myElmenia.IstZweilagig Then
            Me.fuelleSchienenAuswahl(Me.cbSchieneUnten, myElmenia.Schienensystem)
            Me.fuelleSchienenAuswahl(Me.cbSchieneOben, myElmenia.Schienensystem)
        Else
            Me.fuelleSchienenAuswahl(Me.cbSchieneUnten, myElmenia.Schienensystem)
            Me.fuelleSchienenAuswahl(Me.cbSchieneOben, myElmenia.Schienensystem)
        End If

        ' Only the module carrier and the base carrier are passed on to the two-argument overload.
        Me.schreibeWerteSchienen(myElmenia.Schienensystem, myElmenia.Modultraeger, myElmenia.Grundtraeger)
        Me.setzeModul(CType(Me.ParentForm, FrmGestellsystem).PVModul, myElmenia.Schienensystem)

        If myElmenia.Dachhaken IsNot Nothing Then
            If Me.cbHakentyp.Items.Count > 0 Then
                ' Linear search that stops at the first equal entry; with no match the selection
                ' is kept, and the check below still ensures one.
                For i_Reihe = 0 To Me.cbHakentyp.Items.Count - 1
                    If Me.cbHakentyp.Items(i_Reihe) = myElmenia.Dachhaken Then
                        Me.cbHakentyp.SelectedIndex = i_Reihe
                        Exit For
                    End If
                Next
            End If
        Else
            If Me.cbHakentyp.SelectedIndex = -1 Then
                If Me.cbHakentyp.Items.Count > 0 Then
                    Me.cbHakentyp.SelectedIndex = 0
                End If
            End If
        End If

        ' Reached from both branches, so a hook type is selected whenever the list has at least
        ' one entry.
        If Me.cbHakentyp.SelectedIndex = -1 Then
            If Me.cbHakentyp.Items.Count > 0 Then
                Me.cbHakentyp.SelectedIndex = 0
            End If
        End If

        ' Refills the layout list from komponenteGestellbelegung, which clears its selection; the
        ' search below then selects the stored layout.
        Me.aktualisiereGestellBelegung()

        If myElmenia.GestellBelegung IsNot Nothing Then
            If Me.cbGestellBelegung.Items.Count > 0 Then
                For i_Reihe_Ausrichtung = 0 To Me.cbGestellBelegung.Items.Count - 1
                    ' The match is decided by GestellBelegung.Equals, not by reference.
                    If CType(Me.cbGestellBelegung.Items(i_Reihe_Ausrichtung), Galnelio.Typ.GestellBelegung).Equals(myElmenia.GestellBelegung) Then
                        Me.cbGestellBelegung.SelectedIndex = i_Reihe_Ausrichtung
                        Exit For
                    End If
                Next
            End If
        Else
            If Me.cbGestellBelegung.SelectedIndex = -1 Then
                If Me.cbGestellBelegung.Items.Count > 0 Then
                    Me.cbGestellBelegung.SelectedIndex = 0
                End If
            End If
        End If

        If Me.cbGestellBelegung.SelectedIndex = -1 Then
            If Me.cbGestellBelegung.Items.Count > 0 Then
                Me.cbGestellBelegung.SelectedIndex = 0
            End If
        End If

        If myElmenia.Holzschraube IsNot Nothing Then
            ' A stored wood screw enables the checkbox; without one, the checkbox is disabled once
            ' a default screw has been chosen.
            Me.chkSchraube.Enabled = True
            If Me.cbSchraube.Items.Count > 0 Then
                For i_Reihe_Haken = 0 To Me.cbSchraube.Items.Count - 1
                    If Object.Equals(Me.cbSchraube.Items(i_Reihe_Haken), myElmenia.Holzschraube) Then
                        Me.cbSchraube.SelectedIndex = i_Reihe_Haken
                        Exit For
                    End If
                Next
            End If
        Else
            If Me.cbSchraube.SelectedIndex = -1 Then
                If Me.cbSchraube.Items.Count > 0 Then
                    ' The preferred fallback is the "STANDARDSCHRAUBE" article from the database;
                    ' if the list does not hold it, the index stays at -1 and the next check takes
                    ' the first entry.
                    mySchraube = CType(ModPVscout.getArtikelAusDB("STANDARDSCHRAUBE"), Artikel.Schraube)
                    If mySchraube IsNot Nothing Then
                        Me.cbSchraube.SelectedItem = mySchraube
                    End If
                End If
            End If
            If Me.cbSchraube.SelectedIndex = -1 Then
                If Me.cbSchraube.Items.Count > 0 Then
                    Me.cbSchraube.SelectedIndex = 0
                End If
            End If
            Me.chkSchraube.Enabled = False
        End If

        ' This second pass covers the branch above where a stored screw was given but not found in
        ' the list.
        If Me.cbSchraube.SelectedIndex = -1 Then
            If Me.cbSchraube.Items.Count > 0 Then
                myStandardSchraube = CType(ModPVscout.getArtikelAusDB("STANDARDSCHRAUBE"), Artikel.Schraube)
                If myStandardSchraube IsNot Nothing Then
                    Me.cbSchraube.SelectedItem = myStandardSchraube
                End If
            End If
        End If

        If Me.cbSchraube.SelectedIndex = -1 Then
            If Me.cbSchraube.Items.Count > 0 Then
                Me.cbSchraube.SelectedIndex = 0
            End If
        End If

        ' Valid angles are 1 to 90 inclusive. With 0 or 95, the project's tilt is used if it is
        ' above 1, e.g. 25 gives 25; a tilt of exactly 1 falls to the computed sun angle. Any
        ' exception, including a value outside the numeric control's range, sets 30.
        If myElmenia.SonnenEinfallwinkel_grad < 1 Or myElmenia.SonnenEinfallwinkel_grad > 90 Then
            Try
                If ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.Gestellsystem IsNot Nothing AndAlso ModPVscout.g_projekt.Gestellsystem.NeigungWinkel_Grad > 1 Then
                    CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(ModPVscout.g_projekt.Gestellsystem.NeigungWinkel_Grad)
                Else
                    CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(ModPVscout.getSonnenEinfallsWinkel_grad())
                End If
            Catch ex As Exception
                CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec("30")
            End Try
        Else
            ' An angle inside the range is shown unchanged, e.g. 35 stays 35.
            CType(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(myElmenia.SonnenEinfallwinkel_grad)
        End If

        ' cbHaken is read here, not cbHakentyp. A hook without a screw unchecks and disables the
        ' checkbox; a hook with a screw checks it and leaves its enabled state as set above.
        If Me.cbHaken.Enabled Then
            If Me.cbHaken.SelectedItem IsNot Nothing Then
                If TypeOf Me.cbHaken.SelectedItem Is Artikel.Haken Then
                    myHaken = CType(Me.cbHaken.SelectedItem, Artikel.Haken)
                    If myHaken.MitSchraube Then
                        Me.chkSchraube.Checked = True
                    Else
                        Me.chkSchraube.Enabled = False
                        Me.chkSchraube.Checked = False
                    End If
                End If
            End If
        End If

        Me.lblHinweis.Text = ""
    End Sub

    ''' <summary>
    ''' Selects the hooks, writes the rails, refreshes the rail lists, then repaints. lvHaken must
    ''' hold at least one item, and the first item's Tag must be a Haken or Nothing for the cast.
    ''' </summary>
    Private Sub schreibeWerteSchienenBFM(ByVal Dachhaken As Artikel.Haken, ByVal Schienentyp As Typ.Schienentyp, ByVal SchienentypGt As Typ.Schienentyp)
        schreibeDachHaken(Dachhaken)
        schreibeZweitenHaken(CType(Me.lvHaken.Items(0).Tag, Artikel.Haken))
        addeSchienenTyp(Schienentyp, SchienentypGt)
        schreibeSchienen()
        zeichneBildAuf()
    End Sub
#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Steuerelemente, Werte und Routinen sind aus ihren Aufrufern in diesem Bildschirm geschrieben.
    Friend WithEvents plBildBFM As New Galnelio.Controls.PictureBox
    Friend WithEvents plBildBFMDetail As New Galnelio.Controls.PictureBox
    Friend WithEvents ModulAnzeige As New System.Windows.Forms.Label

    Private Property WerteGeaendert As Boolean
    ' Die Gestellbelegungen, die der Bildschirm anbietet.
    Private komponenteGestellbelegung As New List(Of Galnelio.Typ.GestellBelegung)
    ' Aus den Aufrufern: das elmenia-System, dessen Belegungen der Bildschirm anbietet.
    Private mMarGestell As New PVscout.BaseGestellsystem.elmenia()

    ' Füllt die Dacheindeckungen in die Auswahl und wählt die des Dachs; dazu die Systeme, die
    ' elmenia für Dachart und Eindeckung führt (der Aufrufer wählt danach eines davon).
    Private Sub fuelleDacheindeckungen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Dacheindeckung As Object)
        Me.comboGestellsystemTyp.Items.Clear()
        ' The offered types depend on the manufacturer, the roof type and the covering; clearing
        ' first keeps repeated loads from adding duplicates.
        Me.comboGestellsystemTyp.Items.AddRange(PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.elmenia, p_Dachart, CType(p_Dacheindeckung, Galnelio.Typ.Dacheindeckung)).ToArray())
        Me.cbUntergestell.Items.Clear()
        ' cbUntergestell holds only the current covering; with Nothing it stays empty and
        ' unselected.
        If p_Dacheindeckung IsNot Nothing Then
            Me.cbUntergestell.Items.Add(p_Dacheindeckung)
            Me.cbUntergestell.SelectedIndex = 0
        End If
    End Sub

    ' Füllt die Schienentypen des Herstellers in die Auswahl und wählt den gegebenen.
    Private Sub fuelleSchienenAuswahl(ByVal p_Combo As System.Windows.Forms.ComboBox, ByVal p_Schienentyp As Global.elmenia.Typ.Schienentyp)
        ' Rebuilt from the elmenia rail types on every call; the given type is selected only if
        ' the list contains it, otherwise nothing is selected.
        p_Combo.Items.Clear()
        For Each typ As Global.elmenia.Typ.Schienentyp In ModDatenbankElmenia.getDatabase_elmeniaSchienentyp()
            p_Combo.Items.Add(typ)
        Next
        If p_Schienentyp IsNot Nothing AndAlso p_Combo.Items.Contains(p_Schienentyp) Then p_Combo.SelectedItem = p_Schienentyp
    End Sub

    ' Schreibt Modul- und Grundträger (das Schienensystem ist der Modulträger).
    Private Sub schreibeWerteSchienen(ByVal p_Schienensystem As Global.elmenia.Typ.Schienentyp, ByVal p_Modultraeger As Global.elmenia.Typ.Schienentyp, ByVal p_Grundtraeger As Global.elmenia.Typ.Schienentyp)
        ' Forwards the module carrier and the base carrier to the two-argument overload; the first
        ' argument is not passed on.
        Me.schreibeWerteSchienen(p_Modultraeger, p_Grundtraeger)
    End Sub

    Private Sub setzeModul(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Schienentyp As Global.elmenia.Typ.Schienentyp)
        ' A missing module shows an empty label instead of throwing on ToString.
        Me.ModulAnzeige.Text = If(p_PVModul Is Nothing, "", p_PVModul.ToString())
    End Sub

    Private Sub aktualisiereGestellBelegung()
        ' Clearing drops the selection, so callers have to select an entry again afterwards.
        Me.cbGestellBelegung.Items.Clear()
        For Each belegung As Galnelio.Typ.GestellBelegung In Me.komponenteGestellbelegung
            Me.cbGestellBelegung.Items.Add(belegung)
        Next
    End Sub

    Private Sub schreibeDachHaken(ByVal p_Haken As Global.elmenia.Artikel.Haken)
        ' A hook that is Nothing or not in the list leaves the current selection unchanged.
        If p_Haken IsNot Nothing AndAlso Me.cbHaken.Items.Contains(p_Haken) Then Me.cbHaken.SelectedItem = p_Haken
    End Sub

    Private Sub schreibeZweitenHaken(ByVal p_Haken As Global.elmenia.Artikel.Haken)
        ' Same guard as for the first hook, applied to cboHaken.
        If p_Haken IsNot Nothing AndAlso Me.cboHaken.Items.Contains(p_Haken) Then Me.cboHaken.SelectedItem = p_Haken
    End Sub

    Private Sub addeSchienenTyp(ByVal p_Schienentyp As Global.elmenia.Typ.Schienentyp, ByVal p_SchienentypGt As Global.elmenia.Typ.Schienentyp)
        Me.schreibeWerteSchienen(p_Schienentyp, p_SchienentypGt)
    End Sub

    ''' <summary>
    ''' This routine and the three routines below all hand over to lvsDerSchienenSteuern.
    ''' </summary>
    Private Sub schreibeSchienen()
        Me.lvsDerSchienenSteuern()
    End Sub

    Private Sub zeichneBildAuf()
        ' Invalidate(True) also marks the child controls; the repaint happens with the next paint
        ' message, not immediately.
        Me.Invalidate(True)
    End Sub

    Private Sub lvAuswertungSchienenLaenge()
        Me.lvsDerSchienenSteuern()
    End Sub

    Private Sub auslegungAktualisierenMt()
        Me.lvsDerSchienenSteuern()
    End Sub

    Private Sub auslegungAktualisierenGt()
        Me.lvsDerSchienenSteuern()
    End Sub

    Private Sub lvsDerSchienen(ByVal p_lv As System.Windows.Forms.ListView)
        ' Refresh repaints the list view at once instead of waiting for the next paint message.
        p_lv.Refresh()
    End Sub

    Private Sub ModulUndHakenAnzeigen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Haken As Global.elmenia.Artikel.Haken)
        ' Sets only the module label and the hook selection; no rail type is passed.
        Me.setzeModul(p_PVModul, Nothing)
        Me.schreibeDachHaken(p_Haken)
    End Sub

    Private Sub BelegungsplanSteuern(ByVal p_Sichtbar As Boolean)
        ' Shows or hides the layout-plan control, which the parameter alone decides.
        Me.CTRL_BelegungsplanMitSparrenAnzeige.Visible = p_Sichtbar
    End Sub

    Private Sub AnzeigeAktualisieren()
        ' Repaints the control and its children at once.
        Me.Refresh()
    End Sub
#End Region

End Class
End Namespace
