' Adapts the rack-system input controls to the current selections. Choosing a rack-system type
' relabels the carrier-rail caption and shows or hides the result labels and the elevation panel.
' Choosing a roof hook toggles the wood-screw controls and picks the caption for the fastening
' means. Ticking the wood-screw check box enables its combo box. Roof construction and roof type
' are read from the shared DatenDachzeichnung instance at each event, so that data must be set
' before the selections change. istBefestiungAufDachEindeckung decides which hooks count as
' fastened on the roof covering.
#Region "Imports"

Imports MiveTro.Artikel

#End Region

Partial Public Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    ''' <summary>
    ''' Shown only for the two elevation types and hidden for single-layer and two-layer systems.
    ''' </summary>
    Friend WithEvents pAufstaenderung As System.Windows.Forms.Panel
    Friend WithEvents comboBautenschutz As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblBautenschutz As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSeitenblech As Galnelio.Controls.LabelLanguage
    ''' <summary>
    ''' Forced to unchecked for plain elevation and to checked for east-west elevation whenever the
    ''' type changes.
    ''' </summary>
    Friend WithEvents cbSeitenblech As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numAufstaenderungswinkel As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents lblAufstaenderungsWinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblGestellbelegung As Galnelio.Controls.LabelLanguage
    Private WithEvents comboGestellbelegung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labHolzSchraube As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
    ''' <summary>
    ''' Receives the profile designation as literal Text rather than as a TextKey.
    ''' </summary>
    Friend WithEvents labTraegerschieneErg As System.Windows.Forms.Label
    Friend WithEvents labGrundprofilErg As System.Windows.Forms.Label
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbBreiteRevisionsgang As Galnelio.Controls.TextboxDescValueUnitConverterLanguage


#Region "Events"

    ''' <summary>
    ''' Sobald der Gestellsystembutton gedrückt wurde soll das Formular
    ''' mit den entsprechende Parametern befüllt werden
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged
        ' Fetched once at the start, although only the single-layer branch reads its roof
        ' construction.
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.GetInstance()

        ' Each branch casts the selected item and compares it with a type constant from
        ' GestellsystemManager. An item that matches none of them leaves every control unchanged.
        If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_ZWEILAGIG Then

            ' Two-layer systems show both the base-profile result and the rail result, so the
            ' caption reads as rail.
            Me.labGestellsystemTraegerSchiene.TextKey = "artikel.Schiene"
            Me.lblGestellbelegung.Visible = True
            Me.labGrundprofilErg.Visible = True
            Me.labGestellsystemSchiene.Visible = True
            Me.labTraegerschieneErg.Visible = True
            Me.pAufstaenderung.Visible = False

        ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_EINLAGIG Then

            ' The single-layer caption depends on the roof construction. A purlin roof gives base
            ' profile, a rafter roof gives frame profiles, and any other construction falls back
            ' to rail.
            If datenDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                Me.labGestellsystemTraegerSchiene.TextKey = "artikel.Grundprofil"
            ElseIf datenDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Me.labGestellsystemTraegerSchiene.TextKey = "artikel.Gestellprofile"
            Else
                Me.labGestellsystemTraegerSchiene.TextKey = "artikel.Schiene"
            End If

            Me.lblGestellbelegung.Visible = True
            Me.labGrundprofilErg.Visible = True
            ' For single-layer systems only the base-profile result stays visible, together with
            ' the rack-occupancy label.
            Me.labGestellsystemSchiene.Visible = False
            Me.labTraegerschieneErg.Visible = False
            Me.pAufstaenderung.Visible = False

        ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG Then

            ' The elevation branches do not touch the result labels, so those keep the visibility
            ' the previous type gave them. BringToFront raises the panel above its sibling
            ' controls in z-order.
            Me.labGestellsystemTraegerSchiene.TextKey = "artikel.Grundprofil"
            Me.pAufstaenderung.Visible = True
            Me.pAufstaenderung.BringToFront()
            Me.lblBautenschutz.Visible = True
            Me.comboBautenschutz.Visible = True
            Me.chkBautenschutz.Visible = True
            ' These are brought to front after the panel so that they are drawn above it.
            Me.lblBautenschutz.BringToFront()
            Me.comboBautenschutz.BringToFront()
            ' Setting Checked raises CheckedChanged only when the value actually changes.
            Me.cbSeitenblech.Checked = False

        ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG_OSTWEST Then

            Me.labGestellsystemTraegerSchiene.TextKey = "artikel.Grundprofil"
            Me.pAufstaenderung.Visible = True
            Me.pAufstaenderung.BringToFront()
            ' East-west elevation hides the building-protection label, combo box and check box,
            ' and forces the side plate on.
            Me.lblBautenschutz.Visible = False
            Me.comboBautenschutz.Visible = False
            Me.chkBautenschutz.Visible = False
            Me.cbSeitenblech.Checked = True
            Me.cbSeitenblech.BringToFront()

        End If
    End Sub


    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        ' Both lookups use the same standard rail key, so both result labels show the standard
        ' profile designation whatever hook is chosen.
        Dim grundprofil As MiveTro.Typ.Schienentyp = ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp("schienentyp.Standard")
        Dim traegerschiene As MiveTro.Typ.Schienentyp = ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp("schienentyp.Standard")

        Me.labTraegerschieneErg.Text = traegerschiene.Profil.Bezeichnung
        Me.labGrundprofilErg.Text = grundprofil.Profil.Bezeichnung

        ' The SelectedIndex test runs first, so no cast is attempted while nothing is selected.
        ' The wood-screw controls appear only for the rafter hook and the purlin hook.
        If Me.comboDachhaken.SelectedIndex >= 0 AndAlso (DirectCast(Me.comboDachhaken.SelectedValue, Haken) = Haken.GetHaken("haken.Sparrenhaken") OrElse DirectCast(Me.comboDachhaken.SelectedValue, Haken) = Haken.GetHaken("haken.Pfettenhaken")) Then
            Me.labHolzSchraube.Visible = True
            Me.comboHolzschrauben.Visible = True
            Me.cbHolzschraube.Visible = True
        Else
            Me.labHolzSchraube.Visible = False
            Me.comboHolzschrauben.Visible = False
            Me.cbHolzschraube.Visible = False
        End If

        datenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.GetInstance()

        ' The first match wins. A pitched roof with a hook fastened on the roof covering gets the
        ' roof-covering caption. Otherwise a purlin roof gets the purlin caption, and every other
        ' case gets the rafter caption. For example, a pitched purlin roof with a rafter hook
        ' fails the covering test and so gets the purlin caption. AndAlso ensures the hook cast
        ' happens only on pitched roofs.
        If datenDachzeichnung.istSchraegdach(datenDachzeichnung.Dachart) AndAlso Me.istBefestiungAufDachEindeckung(DirectCast(Me.comboDachhaken.SelectedValue, Haken)) Then
            Me.labBefestigungsmittel.TextKey = "artikel.BefestigungDacheindeckung"
        ElseIf datenDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            Me.labBefestigungsmittel.TextKey = "artikel.BefestigungPfette"
        Else
            Me.labBefestigungsmittel.TextKey = "artikel.BefestigungSparren"
        End If
    End Sub


    ''' <summary>
    ''' Funktion, um zu entscheiden, ob es sich um Befestiungsmittel auf der Dacheindeckung verändert oder nicht
    ''' </summary>
    ''' <param name="p_aktuellesBFM"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istBefestiungAufDachEindeckung(ByVal p_aktuellesBFM As Haken) As Boolean
        'Ist es ein Biberschwanzhaken?
        Return If(p_aktuellesBFM = Haken.GetHaken("haken.BiberschwanzDoppelhaken") OrElse p_aktuellesBFM = Haken.GetHaken("haken.Tondachbefestiger"), True, False)
    End Function

#End Region

#Region "Mischfunktionen"

    Private Sub cbHolzschraube_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHolzschraube.CheckedChanged
        ' The combo box is usable only while the check box is ticked. Unticking it disables the
        ' combo box but leaves its selection in place.
        Me.comboHolzschrauben.Enabled = Me.cbHolzschraube.Checked
    End Sub

#End Region

End Class
