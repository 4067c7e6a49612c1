' Code-behind for the obstruction-object control: reacts to the choice of picStoerobjekt4, 5 or 6,
' checks the gable-dormer measurements, colours the control for each edition, and clears every
' cut-out and obstruction selection. Selecting one of the three boxes resets both measurement
' fields to 1, clears the label colour, redraws the object and calls the quicktip toggle. The
' colour routines only set BackColor and ForeColor, so any order of calls among them is allowed,
' and the one called last decides each shared area.
Imports Galnelio.Berechnung
Imports Galnelio.Dach
Imports Galnelio.DB
Imports Galnelio.Exceptions
Imports System.Drawing.Drawing2D

Partial Public Class UserStoerobjekt
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Aufruf Event wenn Checkbox <code>picStoerobjekt4</code> geändert wird
    ''' </summary>
    Private Sub picStoerobjekt4_CheckedChanged(sender As System.Object, e As System.EventArgs)

        ' Nothing is done when the box is unchecked, so the measurements and drawing from this
        ' choice stay as they are until another choice overwrites them.
        If Me.picStoerobjekt4.Checked Then
            Me.numMassA.Value = 1
            Me.numMassB.Value = 1
            ' Color.Empty does not mean a colour of its own: it resets the label's ForeColor so
            ' that it is inherited from its parent, which clears any colour set on it earlier.
            Me.lblStoerobjekt.ForeColor = Color.Empty
            ' The measurements are reset before redrawing, so the drawing always shows the new 1 ×
            ' 1 values.
            Me.StoerobjektZeichnen()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New System.EventArgs(), "", True, True)
        End If
    End Sub

    ''' <summary>
    ''' Aufruf Event wenn Checkbox <code>picStoerobjekt5</code> geändert wird
    ''' </summary>
    Private Sub picStoerobjekt5_CheckedChanged(sender As System.Object, e As System.EventArgs)

        ' Unlike the handlers for picStoerobjekt4 and picStoerobjekt6, this one calls toogleSub
        ' after the If block. It therefore runs on unchecking as well as on checking.
        If Me.picStoerobjekt5.Checked Then
            Me.numMassA.Value = 1
            Me.numMassB.Value = 1
            Me.lblStoerobjekt.ForeColor = Color.Empty
            Me.StoerobjektZeichnen()
        End If

        Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New System.EventArgs(), "", True, True)
    End Sub

    ''' <summary>
    ''' Aufruf Event wenn Checkbox <code>picStoerobjekt6</code> geändert wird
    ''' </summary>
    Private Sub picStoerobjekt6_CheckedChanged(sender As System.Object, e As System.EventArgs)

        If Me.picStoerobjekt6.Checked Then
            ' The text is cleared before Value is set, so the field is empty first and then shows
            ' the value 1.
            Me.numMassA.Text = ""
            Me.numMassB.Text = ""
            Me.numMassA.Value = 1
            Me.numMassB.Value = 1
            Me.lblStoerobjekt.ForeColor = Color.Empty
            Me.StoerobjektZeichnen()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New System.EventArgs(), "", True, True)
        Else
            ' Unchecking clears only the displayed text. Value is not assigned, and no redraw or
            ' toogleSub call happens.
            Me.numMassA.Text = ""
            Me.numMassB.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns KeinFehler only when a_cm is at most twice c_cm. For example, a = 80 and c = 40
    ''' gives 80 &lt;= 80, which passes, while a = 81 fails. Zero or negative values are not
    ''' rejected, so a = 0 and c = 0 passes. A NaN on either side makes the comparison False and
    ''' returns AbmessungenGiebelgaubeFehlerhaft.
    ''' </summary>
    Public Function CheckWerteGiebelgaue(a_cm As Single, c_cm As Single) As FehlerhandlingStoerobjekte
        If a_cm <= 2 * c_cm Then
            Return FehlerhandlingStoerobjekte.KeinFehler
        End If
        Return FehlerhandlingStoerobjekte.AbmessungenGiebelgaubeFehlerhaft
    End Function

    ''' <summary>
    ''' This edition also colours splitDachausschnitt.Panel2 and pnlFuss. initAlvavelFarben,
    ''' initWelneliaPVFarben and initFarben leave those two alone, so they keep whatever colour they
    ''' already had.
    ''' </summary>
    Private Sub initPlatinumFarben()
        ' All five areas get the same orange-red. pnlKopf and the two Panel2 areas are the ones
        ' also coloured by the other editions.
        Me.BackColor = BildbearbeitungHelper.VakuumLinearREorangerot
        Me.splitStoerobjekt.Panel2.BackColor = BildbearbeitungHelper.VakuumLinearREorangerot
        Me.splitDachausschnitt.Panel2.BackColor = BildbearbeitungHelper.VakuumLinearREorangerot
        Me.pnlFuss.BackColor = BildbearbeitungHelper.VakuumLinearREorangerot
        Me.pnlKopf.BackColor = BildbearbeitungHelper.VakuumLinearREorangerot
    End Sub

    ''' <summary>
    ''' Sets the same three colours as initWelneliaPVFarben and the first three lines of initFarben.
    ''' Unlike initFarben, it does not recolour grpStoerobjekte or the child controls.
    ''' </summary>
    Private Sub initAlvavelFarben()
        Me.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        Me.splitStoerobjekt.Panel2.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        Me.pnlKopf.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
    End Sub

    ''' <summary>
    ''' The body is identical to initAlvavelFarben. A colour change meant for both editions has to
    ''' be made in each routine.
    ''' </summary>
    Private Sub initWelneliaPVFarben()
        Me.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        Me.splitStoerobjekt.Panel2.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        Me.pnlKopf.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
    End Sub

    Private Sub initFarben()
        Dim lb As Object

        Me.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        Me.splitStoerobjekt.Panel2.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        Me.pnlKopf.BackColor = BildbearbeitungHelper.GalneLioFarbeMattschwarz
        ' Only the group box's own BackColor is set here. Its ForeColor is left unchanged.
        Me.grpStoerobjekte.BackColor = Style.Color.Allgemein.getDefaultBackColor()

        ' Only the direct children of the first control in Panel1 are visited, with no recursion
        ' into deeper containers. If Panel1 has no child controls, Controls(0) throws.
        For Each lb In Me.splitStoerobjekt.Panel1.Controls(0).Controls
            ' Farbe der Steuerelemente je nach Typ festlegen
            If TypeOf lb Is Galnelio.Controls.LabelDescValueUnitLanguage Then
                ' For this composite control only its three inner labels are recoloured, not the
                ' container itself.
                DirectCast(lb, Galnelio.Controls.LabelDescValueUnitLanguage).labDesc.BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelDescValueUnitLanguage).labValue.BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelDescValueUnitLanguage).labUnit.BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelDescValueUnitLanguage).labDesc.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
                DirectCast(lb, Galnelio.Controls.LabelDescValueUnitLanguage).labValue.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
                DirectCast(lb, Galnelio.Controls.LabelDescValueUnitLanguage).labUnit.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.LabelDescriptionValueUnitLanguage Then
                DirectCast(lb, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDescription.BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit.BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue.BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDescription.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
                DirectCast(lb, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
                DirectCast(lb, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.LabelLanguage Then
                DirectCast(lb, Galnelio.Controls.LabelLanguage).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.LabelLanguage).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.Label Then
                DirectCast(lb, Galnelio.Controls.Label).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.Label).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.TextBoxDescValueUnitLanguage Then
                DirectCast(lb, Galnelio.Controls.TextBoxDescValueUnitLanguage).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.TextBoxDescValueUnitLanguage).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.TextBox Then
                DirectCast(lb, Galnelio.Controls.TextBox).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.TextBox).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.ListView Then
                DirectCast(lb, Galnelio.Controls.ListView).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.ListView).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.CheckBox Then
                DirectCast(lb, Galnelio.Controls.CheckBox).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.CheckBox).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.ComboBox Then
                DirectCast(lb, Galnelio.Controls.ComboBox).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.ComboBox).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is Galnelio.Controls.NumericUpDown Then
                DirectCast(lb, Galnelio.Controls.NumericUpDown).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, Galnelio.Controls.NumericUpDown).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is System.Windows.Forms.ComboBox Then
                DirectCast(lb, System.Windows.Forms.ComboBox).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, System.Windows.Forms.ComboBox).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is System.Windows.Forms.NumericUpDown Then
                DirectCast(lb, System.Windows.Forms.NumericUpDown).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, System.Windows.Forms.NumericUpDown).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            ElseIf TypeOf lb Is System.Windows.Forms.TextBox Then
                DirectCast(lb, System.Windows.Forms.TextBox).BackColor = Style.Color.Allgemein.getDefaultBackColor()
                DirectCast(lb, System.Windows.Forms.TextBox).ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            End If
        Next
    End Sub

    Private Sub deselektiereDachausschnitte()
        ' The six boxes are cleared one after another. If the CheckedChanged handlers above are
        ' attached to these boxes, unchecking picStoerobjekt6 also empties the text of numMassA
        ' and numMassB. Unchecking picStoerobjekt5 also calls toogleSub.
        Me.chk_Giebelabstand.Checked = False
        Me.chkDachausschnitt1.Checked = False
        Me.chkDachausschnitt2.Checked = False
        Me.picStoerobjekt4.Checked = False
        Me.picStoerobjekt5.Checked = False
        Me.picStoerobjekt6.Checked = False
    End Sub

End Class
