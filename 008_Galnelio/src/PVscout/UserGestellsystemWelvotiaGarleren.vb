' Loads the settings of a Welvotia frame system into this control's inputs and decides which
' flashing and fixing options are shown, based on the PV module of the parent form. init fills the
' three selection lists and selects their first entries. GestellsystemAufGUISchreiben then picks
' the stored entries in those lists, so it can only find a match after init has filled them. The
' cutoff and overlap values are kept in private properties, and the cutoff is checked against the
' current roof whenever the flashing checkbox handler runs.
Imports Galnelio

Imports PVscout.Dachzeichnung

Partial Public Class UserGestellsystemWelvotiaGarleren
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Private m_Parent As FrmGestellsystem

    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        Dim GSWelvotia As Global.PVscout.BaseGestellsystem.Welvotia
        Dim Modul As Galnelio.Artikel.PVModul
        Dim GarleRenModul As ModDatenbankGarleRen.GarleRenModul

        Dim p_Zuschnitt As Integer
        Dim p_Oberflaeche As Integer
        Dim p_Hoehe As Integer

        ' CType throws InvalidCastException unless the passed system is a Welvotia, so callers
        ' must pass that subtype.
        GSWelvotia = CType(p_Gestellsystem, Global.PVscout.BaseGestellsystem.Welvotia)

        ' Assigning outside the NumericUpDown's Minimum and Maximum throws
        ' ArgumentOutOfRangeException. The property is then filled from the control, so it holds
        ' exactly the value the control accepted.
        nudSchindelverschnitt.Value = GSWelvotia.Schindelverschnitt
        Me.Schindelverschnitt = nudSchindelverschnitt.Value

        coTraufschuerze.SelectedItem = GSWelvotia.Traufschuerze

        If coTraufSchuerzenZuschnitten.Items.Count > 0 Then

            For p_Zuschnitt = 0 To coTraufSchuerzenZuschnitten.Items.Count - 1

                ' The loop stops at the first list entry that compares equal to the stored cut.
                ' For example, a match at index 2 selects index 2 and ends the search.
                If CType(coTraufSchuerzenZuschnitten.Items(p_Zuschnitt), Galnelio.Typ.Base) = GSWelvotia.Zuschnitt Then
                    coTraufSchuerzenZuschnitten.SelectedIndex = p_Zuschnitt
                    Exit For
                End If

            Next

        End If

        ' This fallback applies only when nothing is selected after the search, which happens when
        ' the list was filled without a selection. If init already selected index 0 and nothing
        ' matched, that selection stays.
        If coTraufSchuerzenZuschnitten.SelectedIndex = -1 AndAlso coTraufSchuerzenZuschnitten.Items.Count > 0 Then
            coTraufSchuerzenZuschnitten.SelectedIndex = 0
        End If

        nudLattenabstand.Value = GSWelvotia.Lattenabstand

        If cbOberflaeche.Items.Count > 0 Then

            For p_Oberflaeche = 0 To cbOberflaeche.Items.Count - 1

                ' The surface search uses the same first-match rule as the cut list above.
                If CType(cbOberflaeche.Items(p_Oberflaeche), Galnelio.Typ.Base) = GSWelvotia.GarlerenOberflaeche Then
                    cbOberflaeche.SelectedIndex = p_Oberflaeche
                    Exit For
                End If

            Next

        End If

        If cbOberflaeche.SelectedIndex = -1 AndAlso cbOberflaeche.Items.Count > 0 Then
            cbOberflaeche.SelectedIndex = 0
        End If

        txtEindeckungsHoehe.Text = GSWelvotia.Ziegelhoehe_mm.ToString()

        nudUeberdeckung.Value = GSWelvotia.Ueberdeckung
        Me.Ueberdeckung = nudUeberdeckung.Value

        txtAbstandOben.Text = CStr(GSWelvotia.AbstandOben)
        txtAbstandUnten.Text = CStr(GSWelvotia.AbstandUnten)
        txtAbstandSeitlich.Text = CStr(GSWelvotia.AbstandSeitlich)

        ' A stored height of zero means no height was saved. In that case a default is chosen from
        ' the roofing type of AktuellesDach. For example, a SCHIEFER roof shows "15". A roofing
        ' type not listed here shows "0".
        If GSWelvotia.Ziegelhoehe_mm <> 0 Then

            txtEindeckungsHoehe.Text = CStr(GSWelvotia.Ziegelhoehe_mm)

        Else

            p_Hoehe = 0

            If AktuellesDach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ Then
                p_Hoehe = 45
            ElseIf AktuellesDach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.MOENCH_NONNE Then
                p_Hoehe = 120
            ElseIf AktuellesDach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.SCHIEFER Then
                p_Hoehe = 15
            ElseIf AktuellesDach.Dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
                p_Hoehe = 55
            ElseIf AktuellesDach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                p_Hoehe = 40
            ElseIf AktuellesDach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                p_Hoehe = 60
            ElseIf AktuellesDach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE Then
                p_Hoehe = 90
            End If

            txtEindeckungsHoehe.Text = CStr(p_Hoehe)

        End If

        ' This reads the module through ParentForm, not through the Parent property. It throws if
        ' the control is not hosted on a FrmGestellsystem, and it fails if ParentForm is Nothing.
        Modul = CType(Me.ParentForm, FrmGestellsystem).PVModul

        ' Zusatzdaten that is Nothing gives Nothing here. Any other type that is not a
        ' GarleRenModul makes CType throw.
        GarleRenModul = CType(Modul.Datenbankeintrag.Zusatzdaten, ModDatenbankGarleRen.GarleRenModul)

        ' Only a GARLEREN-framed module with GarleRen database data hides the flashing and fixing
        ' options. A GARLEREN frame without that data falls through to the else branch.
        If GarleRenModul IsNot Nothing AndAlso Modul.Modulrahmen = Galnelio.Typ.PVModulrahmen.GARLEREN Then

            pnlVerblechung.Visible = False
            cbVerblechung.Enabled = False
            cbVerblechungSeitlich.Enabled = False
            lbVerblechung.Visible = False
            lbBefestigung.Visible = False
            rbBefestigungStandard.Visible = False
            rbBefestigungAlternativ.Visible = False
            lbGarlerenHinweis.Visible = True

        Else

            ' In this branch the checkboxes are re-enabled and set from the stored flags, so this
            ' branch undoes the hiding done by the branch above.
            cbVerblechung.Enabled = True
            cbVerblechungSeitlich.Enabled = True
            cbVerblechungSeitlich.Checked = CBool(GSWelvotia.VerblechungSeitlich)
            cbVerblechung.Checked = CBool(GSWelvotia.Verblechung)
            cbVerblechung.FlatAppearance.CheckedBackColor = SystemColors.Control
            cbVerblechungSeitlich.FlatAppearance.CheckedBackColor = SystemColors.Control

            pnlVerblechung.Visible = True
            lbVerblechung.Visible = True

            ' Only a GARLEREN frame without GarleRen data also sets the label width. Other frames
            ' keep their current width.
            If Modul.Modulrahmen = Galnelio.Typ.PVModulrahmen.GARLEREN Then
                lbVerblechung.Text = ""
                lbVerblechung.Width = 54
            Else
                lbVerblechung.Text = ""
            End If

            lbBefestigung.Visible = True
            rbBefestigungStandard.Visible = True
            rbBefestigungAlternativ.Visible = True
            lbGarlerenHinweis.Visible = False

        End If

        ' The fixing radio buttons are set after the visibility branch, so the stored choice is
        ' kept even while the buttons are hidden.
        If GSWelvotia.Befestigungsart = "" OrElse GSWelvotia.Befestigungsart = "" Then
            rbBefestigungStandard.Checked = True
        Else
            rbBefestigungAlternativ.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Each list is cleared before it is filled, so calling init again does not duplicate entries.
    ''' Each list ends with its first entry selected, unless getItems returns nothing.
    ''' </summary>
    Private Sub init()

        coTraufschuerze.Items.Clear()

        For Each p_Traufschuerze As Welvotia.Typ.Traufschuerze In Welvotia.Typ.Traufschuerze.getItems()

            coTraufschuerze.Items.Add(p_Traufschuerze)

        Next

        If coTraufschuerze.Items.Count > 0 Then
            coTraufschuerze.SelectedIndex = 0
        End If

        coTraufSchuerzenZuschnitten.Items.Clear()

        For Each p_Ueberholzung As Welvotia.Typ.TraufSchuerzeZuschnitt In Welvotia.Typ.TraufSchuerzeZuschnitt.getItems()

            coTraufSchuerzenZuschnitten.Items.Add(p_Ueberholzung)

        Next

        If coTraufSchuerzenZuschnitten.Items.Count > 0 Then
            coTraufSchuerzenZuschnitten.SelectedIndex = 0
        End If

        cbOberflaeche.Items.Clear()

        For Each p_Oberflaeche As Welvotia.Typ.GarlerenOberflaeche In Welvotia.Typ.GarlerenOberflaeche.getItems()

            cbOberflaeche.Items.Add(p_Oberflaeche)

        Next

        If cbOberflaeche.Items.Count > 0 Then
            cbOberflaeche.SelectedIndex = 0
        End If

    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements IUserGestellsystemTyp.initAnstellwinkel
    End Sub

    ''' <summary>
    ''' Returns this control itself, so the host form can embed it through the interface.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the inherited Control.Parent. The setter only stores the form reference and
    ''' does not move the control in the form's control hierarchy.
    ''' </summary>
    Public Shadows Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return Me.m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            Me.m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' The cutoff property is updated before the check so that it matches the control.
    ''' AktuellesDach is held as Object, so the members Gestellsystem, Dachart and the others are
    ''' resolved at run time.
    ''' </summary>
    Private Sub cbVerblechung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Schindelverschnitt = nudSchindelverschnitt.Value

        Dim objDach As Object = AktuellesDach

        If objDach IsNot Nothing AndAlso TypeOf objDach.Gestellsystem Is Global.PVscout.Gestellsystem.Welvotia.Garleren Then

            ' The TypeOf check above guarantees that TryCast yields a Garleren instance here, not
            ' Nothing.
            If Not IstGarlerenKombinationGueltig(TryCast(objDach.Gestellsystem, Global.PVscout.Gestellsystem.Welvotia.Garleren), CType(objDach.Dachart, Galnelio.Typ.Dachart), CType(objDach.Dacheindeckung, Galnelio.Typ.Dacheindeckung), CType(objDach.Dachkonstruktion, Galnelio.Typ.Dachkonstruktion), nudSchindelverschnitt.Value) Then

                ' Shows an information box when the combination check fails. The check is skipped
                ' entirely when there is no current roof or its system is not a Garleren.
                ModMsgBox.MsgBox(Sprache.Sprache.getText(""), MsgBoxStyle.Information, "", 0UI, 0US, 0)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Switches the roofing height, both eaves lists and the batten spacing on or off together.
    ''' True enables all four inputs.
    ''' </summary>
    Private Sub verblechungSteuern(ByVal p_status As Boolean)

        txtEindeckungsHoehe.Enabled = p_status
        coTraufSchuerzenZuschnitten.Enabled = p_status
        coTraufschuerze.Enabled = p_status
        nudLattenabstand.Enabled = p_status

    End Sub

#Region "Von den Aufrufern abgeleitet"
    ' Aus den Aufrufern: die vom Bildschirm übernommenen Werte, gehalten wie gesetzt.
    Private Property Schindelverschnitt As Decimal
    ''' <summary>
    ''' Set in GestellsystemAufGUISchreiben from nudUeberdeckung after that control has taken the
    ''' stored overlap.
    ''' </summary>
    Private Property Ueberdeckung As Decimal

    ' Aus den Aufrufern: die Kombination gilt, wenn ein GarleRen-System zum Dach gehört.
    Private Function IstGarlerenKombinationGueltig(ByVal p_Garleren As Global.PVscout.Gestellsystem.Welvotia.Garleren, ByVal p_Dachart As Galnelio.Typ.Dachart,
                                                   ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion,
                                                   ByVal p_Schindelverschnitt As Decimal) As Boolean
        ' The result depends only on whether p_Garleren is Nothing. The roof type, roofing,
        ' construction and cutoff passed in do not affect it.
        Return p_Garleren IsNot Nothing
    End Function
#End Region

End Class
