' Loads a stored Obrotor mounting system into this control's fields, together with the helper
' routines that the loader relies on. GestellsystemAufGUISchreiben reads the current roof and
' falls back to a new Obrotor when the passed system is of another type. It then selects the
' system type, fills the lists and refreshes the dependent controls. Finally it copies the stored
' values into either the trapezoid fields or the elevated-mount fields. The helpers read the
' current roof from ModPVscout and the parent form's roof type, so both must be available before
' the loader runs.
Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "interface"

    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim gestell As PVscout.BaseGestellsystem.Obrotor
        Dim bFlachdach As Boolean

        daten = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)

        ' When the passed system is not an Obrotor, a new one is created that carries only the
        ' passed sun angle, so the fields below show its defaults.
        gestell = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Obrotor)

        If gestell Is Nothing Then
            gestell = New PVscout.BaseGestellsystem.Obrotor
            gestell.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        bFlachdach = False

        'Flachdachaufständerung?
        If CType(Me.Elternform, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            bFlachdach = True
        End If

        ' The roof from the cast above supplies width, length and pitch for the header label.
        DachdatenAnzeigen(daten.Dachbreite, daten.Dachlaenge, daten.Dachneigung)

        ' The flags are tested in this order and the first match wins; an object matching none
        ' selects the first type in the list.
        If gestell.IstAufstaenderung Then
            comboGestellsystemTyp.SelectedValue = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG
        ElseIf gestell.istAufstaenderungOstWest Then
            comboGestellsystemTyp.SelectedValue = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST
        ElseIf gestell.IstTrapezHF Then
            comboGestellsystemTyp.SelectedValue = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_HF
        ElseIf gestell.istGestellTrapezQF Then
            comboGestellsystemTyp.SelectedValue = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_QF
        Else
            comboGestellsystemTyp.SelectedIndex = 0
        End If

        ' The lists are filled before any stored value is written, because the SelectedValue
        ' assignments below can only pick entries that already exist; the row limit passed here is
        ' 10.
        ListenBefuellen(10)
        AuswahlAktualisieren()
        ModulauswahlAktualisieren()
        EindeckungAktualisieren()
        SichtbarkeitSetzen()

        If TypeOf gestell.IGestellsystem Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then

            If TypeOf gestell.IGestellsystem Is PVscout.Gestellsystem.Obrotor.Trapez Then

                ' For trapezoid systems the selection is re-initialised once more before the
                ' stored profile is applied.
                AuswahlAktualisieren()

                ' Any exception from assigning the profile is swallowed so the load continues; if
                ' nothing ends up selected, the check below falls back to the first profile.
                Try
                    cbxTrapezprofil.SelectedValue = gestell.Trapezprofil
                Catch ex As Exception
                End Try

                If cbxTrapezprofil.Items.Count > 0 Then
                    If cbxTrapezprofil.SelectedIndex = -1 Then
                        cbxTrapezprofil.SelectedIndex = 0
                    End If
                End If

                chkWindleitblech.Checked = gestell.Windleitblech

            Else

                cbxEigeneWerte.SelectedValue = gestell.EigeneWerte

                ' The rail and support dimensions are copied into the text boxes only when own
                ' values is JA; otherwise those boxes keep their current text.
                If gestell.EigeneWerte = Galnelio.Typ.Entscheidung.JA Then
                    tSchienenlaenge.Text = gestell.Schienenlaenge.ToString
                    tSchienenabstand.Text = gestell.Schienenabstand.ToString
                    tStuetzenabstand.Text = gestell.Stuetzenabstand.ToString
                    tStuetzenhoehe.Text = gestell.Stuetzenhoehe.ToString
                End If

                cbxTrapezprofil.SelectedValue = gestell.Profil

                chkWindleitblech.Checked = gestell.Windleitblech
                chkRueckwand.Checked = gestell.Rueckwand
                chkSeitenblech.Checked = gestell.Seitenblech
                chkKabelkanal.Checked = gestell.Kabelkanal

                ' Only exactly 15 selects the second entry, which ListenBefuellen fills with 15;
                ' any other angle, for example 10 or 12.5, selects the first entry, 10.
                If gestell.Aufstaenderungswinkel_Grad = 15D Then
                    If comboAufstaenderungswinkel.Items.Count > 1 Then
                        comboAufstaenderungswinkel.SelectedIndex = 1
                    End If
                Else
                    comboAufstaenderungswinkel.SelectedIndex = 0
                End If

                If gestell.IstAufstaenderung Then
                    If gestell.DachausstiegHoehe <> 0 Then
                        ' The stored height is multiplied by 1000 for display, so 0.35 shows as
                        ' 350; WertEingabe clamps the result to its range.
                        napDachausstiegHoehe.Wert = gestell.DachausstiegHoehe * 1000
                    Else
                        gestell.DachausstiegAbstand = 0
                        napDachausstiegHoehe.Wert = gestell.DachausstiegHoehe * 1000
                    End If
                End If

                ' If both distances are positive, edge and corner (index 1) is chosen; if only the
                ' edge distance is positive, index 0 is chosen with corner 0; if the edge distance
                ' is 0 or less, NEIN is chosen whatever the corner value.
                If gestell.Randabstand > 0 AndAlso gestell.Eckabstand > 0 Then
                    cbxRandbereich.SelectedValue = Galnelio.Typ.Entscheidung.JA
                    cbxRandbereichArt.SelectedIndex = 1
                    napRandabstand.Wert = gestell.Randabstand
                    napEckabstand.Wert = gestell.Eckabstand
                ElseIf gestell.Randabstand > 0 AndAlso gestell.Eckabstand <= 0 Then
                    cbxRandbereich.SelectedValue = Galnelio.Typ.Entscheidung.JA
                    cbxRandbereichArt.SelectedIndex = 0
                    napRandabstand.Wert = gestell.Randabstand
                    napEckabstand.Wert = 0
                Else
                    cbxRandbereich.SelectedValue = Galnelio.Typ.Entscheidung.NEIN
                End If

            End If

            ' A project at Bearbeitungsstand 0 starts with one row; otherwise the stored count is
            ' used, and a stored count of zero or below shows as 0.
            If ModPVscout.g_projekt.Bearbeitungsstand = 0 Then
                napReihenanzahl.Wert = 1
            ElseIf gestell.Reihenanzahl > 0 Then
                napReihenanzahl.Wert = gestell.Reihenanzahl
            Else
                napReihenanzahl.Wert = 0
            End If

        End If

        ' An angle outside 1 to 90, such as 0 on a newly created object, is replaced by the roof
        ' system's inclination when that exceeds 1, and otherwise by the project's sun angle.
        If gestell.SonnenEinfallwinkel_grad < 1 Or gestell.SonnenEinfallwinkel_grad > 90 Then

            Try

                If Not ModPVscout.getAktuellesDach() Is Nothing AndAlso ModPVscout.getAktuellesDach().Gestellsystem IsNot Nothing AndAlso ModPVscout.getAktuellesDach().Gestellsystem.NeigungWinkel_Grad > 1 Then
                    Me.Elternform.numSonnenEinfallwinkel_grad.Value = ModPVscout.getAktuellesDach().Gestellsystem.NeigungWinkel_Grad
                Else
                    Me.Elternform.numSonnenEinfallwinkel_grad.Value = ModPVscout.getSonnenEinfallsWinkel_grad()
                End If

            Catch ex As Exception
                Me.Elternform.numSonnenEinfallwinkel_grad.Value = "unbekannt"
            End Try

        Else
            Me.Elternform.numSonnenEinfallwinkel_grad.Value = gestell.SonnenEinfallwinkel_grad
        End If

        If ModPVscout.ExpertenModus Then
            ExpertenfelderAnzeigen()
        End If

        ' The options panel is enabled to match its checkbox, after expert mode may have made the
        ' panel visible.
        pnlOptionen.Enabled = chkOptionen.Checked
    End Sub

#End Region

#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Steuerelemente und Routinen sind aus ihren Aufrufern in diesem Bildschirm geschrieben.
    Friend WithEvents napDachausstiegHoehe As New WertEingabe
    Friend WithEvents napRandabstand As New WertEingabe
    Friend WithEvents napEckabstand As New WertEingabe
    Friend WithEvents napReihenanzahl As New WertEingabe

    ' Zahleneingabe mit dem Wert als Double.
    Friend Class WertEingabe
        Inherits Galnelio.Controls.NumericUpDown
        ''' <summary>
        ''' Each numeric box allows up to 100000 with two decimal places.
        ''' </summary>
        Public Sub New()
            Me.Maximum = 100000
            Me.DecimalPlaces = 2
        End Sub
        Public Property Wert As Double
            Get
                Return CDbl(Me.Value)
            End Get
            Set(ByVal value As Double)
                ' The setter clamps instead of raising an error: 150000 becomes 100000, and a
                ' value below Minimum becomes Minimum.
                Me.Value = Math.Max(Me.Minimum, Math.Min(Me.Maximum, CDec(value)))
            End Set
        End Property
    End Class

    ' Der im Bildschirm gewählte Gestellsystemtyp.
    Private Class GestellsystemAuswahl
        Public Property Gestellsystemtyp As PVscout.Gestellsystem.Gestellsystemtyp
    End Class

    ''' <summary>
    ''' Each read builds a new wrapper around the currently selected item; Gestellsystemtyp is
    ''' Nothing when nothing is selected or the item is of another type.
    ''' </summary>
    Private ReadOnly Property pGestellsystem As GestellsystemAuswahl
        Get
            Return New GestellsystemAuswahl With {.Gestellsystemtyp = TryCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp)}
        End Get
    End Property

    ' Die zuletzt gezeigte Registerkarte (ihr Schlüssel).
    Private Class RegisterkartenAuswahl
        Public Property Schluessel As String = ""
    End Class

    Private pRegisterkarte As New RegisterkartenAuswahl

    ' Zeigt die Seite p_Seite (1 bis 5) des Bildschirms.
    Private Sub setAnsicht(ByVal p_Seite As Integer)
        ' Exactly one panel is shown for a page from 1 to 5; any other number hides all five.
        Me.pnlSeite1.Visible = (p_Seite = 1)
        Me.pnlSeite2.Visible = (p_Seite = 2)
        Me.pnlSeite3.Visible = (p_Seite = 3)
        Me.pnlSeite4.Visible = (p_Seite = 4)
        Me.pnlSeite5.Visible = (p_Seite = 5)
    End Sub

    Private Sub initOberflaeche()
        Me.SichtbarkeitSetzen()
    End Sub

    Private Sub DachdatenAnzeigen(ByVal p_Dachbreite As Object, ByVal p_Dachlaenge As Object, ByVal p_Dachneigung As Object)
        ' For example, the values 10, 6.5 and 30 give "10 x 6.5 m, 30°".
        Me.LabelDachart.Text = String.Format("{0} x {1} m, {2}°", p_Dachbreite, p_Dachlaenge, p_Dachneigung)
    End Sub

    ' Füllt die Listen mit ihren init-Routinen (die Obrotor-Systeme für Art und Eindeckung des Dachs, falls leer;
    ' Bautenschutz auf dem Flachdach, sonst die Trapez-Befestiger) und setzt die höchste Reihenanzahl.
    Private Sub ListenBefuellen(ByVal p_MaxReihen As Integer)
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        ' The type list is filled only while it is empty and a roof exists, so repeated calls keep
        ' the current items and selection.
        If Me.comboGestellsystemTyp.Items.Count = 0 AndAlso dach IsNot Nothing Then Me.initGestellsystemAnzahlSchienenLagen(Me.Elternform.Dachart, dach.Dacheindeckung, dach.DachKonstruktion)
        Me.initBautenschutz()
        ' die Aufstellwinkel des Mach1 (10° und 15°, wie Mach1SuedAufstaenderung sie unterscheidet)
        If Me.comboAufstaenderungswinkel.Items.Count = 0 Then Me.comboAufstaenderungswinkel.Items.AddRange(New Object() {10D, 15D})
        ' The row box's maximum is the passed limit, so a stored row count above it is clamped
        ' when written.
        Me.napReihenanzahl.Maximum = p_MaxReihen
    End Sub

    ' Stellt die Steuerelemente auf den gewählten Typ ein.
    Private Sub AuswahlAktualisieren()
        Me.init_pGestellsystem()
    End Sub

    ' Auf diesem Bildschirm hängt nichts weiter vom Modul ab.
    Private Sub ModulauswahlAktualisieren()
    End Sub

    ' Das Trapezprofil wird nur auf Trapezblech gewählt.
    Private Sub EindeckungAktualisieren()
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        ' The control is disabled when there is no current roof or when its covering is not
        ' TRAPEZBLECH.
        Me.cbxTrapezprofil.Enabled = dach IsNot Nothing AndAlso dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
    End Sub

    Private Sub SichtbarkeitSetzen()
        Me.pnlOptionen.Enabled = Me.chkOptionen.Checked
    End Sub

    Private Sub ExpertenfelderAnzeigen()
        Me.pnlOptionen.Visible = True
    End Sub

    ' Die Ballastberechnung ist aktiv, wenn sie im Bildschirm eingeschaltet ist.
    Private Function istBallastberechnungAktiv() As Boolean
        ' Object.Equals is used so that an empty selection yields False instead of raising an
        ' error.
        Return Object.Equals(Me.comboBallastgewichtEinschalten.SelectedItem, Galnelio.Typ.Entscheidung.JA)
    End Function

    ' Die Ständerhöhe wird nur mit eigenen Werten eingegeben.
    Private Sub updateStaenderhoeheBenoetigt()
        ' The same comparison on SelectedValue disables the height box when nothing is selected or
        ' the choice is not JA.
        Me.tStuetzenhoehe.Enabled = Object.Equals(Me.cbxEigeneWerte.SelectedValue, Galnelio.Typ.Entscheidung.JA)
    End Sub
#End Region

End Class
