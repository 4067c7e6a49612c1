' Manages the roof input panel: reacting to the roof construction choice, forwarding roof
' navigation button clicks as events, and filling default dimensions for each roof shape. The
' construction handler swaps two spacing inputs and their labels, which overlap in one screen
' slot, so only the input that fits the chosen construction is visible and enabled. Each button
' event carries a schreibeWerte delegate bound to schreibeWerteAufGui, so the subscriber can write
' values back into this control. The default setters share one rule for NumericUpDownVorgabe: a
' saved value wins when it is positive, otherwise the standard value is used.
Imports Galnelio.Navigation
Imports Galnelio.Helper
Imports Galnelio.Auslegung
Imports Galnelio.Typ
Imports Galnelio.[Interface]
Imports Galnelio.Sprache
Imports Galnelio.Berechnung
Imports Galnelio.Artikel
Imports Galnelio.Statik
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Dachzeichnung
Imports Galnelio.CAD
Imports Galnelio.MDB


Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl

    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' ResetDachgiebel runs before any layout change and setCoplanareAufstaenderTage runs after it,
    ''' for every selection, including values that match neither branch.
    ''' </summary>
    Private Sub ComboDachkonstruktion_SelectedIndexChanged(sender As Object, e As EventArgs)

        ResetDachgiebel()

        Dim konstruktion = ComboDachkonstruktion.getActualValue

        ' For a rafter roof, the rafter spacing input takes the position and size of the purlin
        ' spacing input. Example: if the purlin input sits at (x1,y1) and the rafter input at
        ' (x2,y2), the rafter input moves to (x1,y1). Because the other branch copies positions
        ' back, both inputs then share that slot.
        If CType(konstruktion, Base) = Dachkonstruktion.SPARRENDACH Then
            NumericUpDownSparrenabstand.Visible = True
            NumericUpDownAbstandPfetten.Visible = False
            NumericUpDownSparrenabstand.BringToFront()
            NumericUpDownSparrenabstand.Location = NumericUpDownAbstandPfetten.Location
            NumericUpDownSparrenabstand.Size = NumericUpDownAbstandPfetten.Size
            NumericUpDownAbstandPfetten.Enabled = False
            NumericUpDownSparrenabstand.Enabled = True
            Label28.Visible = True
            LabelAbstandPfetten.Visible = False
            Label28.BringToFront()
            Label28.Location = LabelAbstandPfetten.Location
            Label28.Size = LabelAbstandPfetten.Size
            Label28.Enabled = True
            LabelAbstandPfetten.Enabled = False
            ' A rafter roof selects single trapezoid sheet and clears the two-column option. The
            ' purlin branch sets the reverse, so exactly one of the two is checked after either
            ' branch.
            CheckBoxTrapezblech.BringToFront()
            CheckBoxTrapezblech.Checked = True
            CheckBoxTrapezblechZweispaltig.Checked = False
        ElseIf CType(konstruktion, Base) = Dachkonstruktion.PFETTENDACH Then
            ' This mirrors the rafter branch. The purlin spacing input and its label are shown,
            ' enabled and placed on the rafter controls' slot.
            NumericUpDownSparrenabstand.Visible = False
            NumericUpDownAbstandPfetten.Visible = True
            NumericUpDownAbstandPfetten.BringToFront()
            NumericUpDownAbstandPfetten.Location = NumericUpDownSparrenabstand.Location
            NumericUpDownAbstandPfetten.Size = NumericUpDownSparrenabstand.Size
            NumericUpDownSparrenabstand.Enabled = False
            NumericUpDownAbstandPfetten.Enabled = True
            Label28.Visible = False
            LabelAbstandPfetten.Visible = True
            LabelAbstandPfetten.BringToFront()
            LabelAbstandPfetten.Location = Label28.Location
            LabelAbstandPfetten.Size = Label28.Size
            Label28.Enabled = False
            LabelAbstandPfetten.Enabled = True
            CheckBoxTrapezblech.BringToFront()
            CheckBoxTrapezblech.Checked = False
            CheckBoxTrapezblechZweispaltig.Checked = True
        End If

        Call setCoplanareAufstaenderTage()

    End Sub

    ''' <summary>
    ''' The three buttons raise different events with the same write-back delegate. The handler
    ''' decides which roof to add or select and can then call schreibeWerteAufGui to refresh the
    ''' inputs.
    ''' </summary>
    Private Sub ButtonLanguage1_Click(sender As Object, e As EventArgs)
        RaiseEvent NeuDachAdded(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
    End Sub

    Private Sub ButtonLanguage2_Click(sender As Object, e As EventArgs)
        RaiseEvent LastDachSelected(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
    End Sub

    Private Sub ButtonLanguage3_Click(sender As Object, e As EventArgs)
        RaiseEvent NextDachSelected(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
    End Sub

    ''' <summary>
    ''' Defaults for a gable roof. Each assigned value must lie within the control's Minimum and
    ''' Maximum, or NumericUpDown throws. getGespeicherteVorgabe is called twice. A saved value of 0
    ''' or less falls back to getStandardVorgabe.
    ''' </summary>
    Private Sub setDefaultSatteldach()
        NumericUpDownDachlaenge.Value = 12
        NumericUpDownDachbreite.Value = 8
        NumericUpDownGebaeudehoehe.Value = 5
        NumericUpDownDachneigung.Value = 25
        NumericUpDownAzimut.Value = 180
        If getGespeicherteVorgabe() > 0 Then
            NumericUpDownVorgabe.Value = getGespeicherteVorgabe()
        Else
            NumericUpDownVorgabe.Value = getStandardVorgabe()
        End If
        CheckBoxAufgestaendert.Checked = False
        CheckBoxModulausrichtungSueden.Checked = False
        ' The checkbox caption is reloaded from the language table each time defaults are applied.
        CheckBoxModulausrichtungSueden.Text = getSprachText(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)
    End Sub

    ''' <summary>
    ''' Facade defaults describe a vertical surface: building height 0 and tilt 90. Unlike the roof
    ''' setters, they also check the raised-mount and south-orientation boxes.
    ''' </summary>
    Private Sub setDefaulFassade()
        NumericUpDownDachlaenge.Value = 12
        NumericUpDownDachbreite.Value = 8
        NumericUpDownGebaeudehoehe.Value = 0
        NumericUpDownDachneigung.Value = 90
        NumericUpDownAzimut.Value = 180
        If getGespeicherteVorgabe() > 0 Then
            NumericUpDownVorgabe.Value = getGespeicherteVorgabe()
        Else
            NumericUpDownVorgabe.Value = getStandardVorgabe()
        End If
        CheckBoxAufgestaendert.Checked = True
        CheckBoxModulausrichtungSueden.Checked = True
        CheckBoxModulausrichtungSueden.Text = getSprachText(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)
    End Sub

    ''' <summary>
    ''' Mono-pitch roof defaults use the same values as the gable roof.
    ''' </summary>
    Private Sub setDefaultPultdach()
        NumericUpDownDachlaenge.Value = 12
        NumericUpDownDachbreite.Value = 8
        NumericUpDownGebaeudehoehe.Value = 5
        NumericUpDownDachneigung.Value = 25
        NumericUpDownAzimut.Value = 180
        If getGespeicherteVorgabe() > 0 Then
            NumericUpDownVorgabe.Value = getGespeicherteVorgabe()
        Else
            NumericUpDownVorgabe.Value = getStandardVorgabe()
        End If
        CheckBoxAufgestaendert.Checked = False
        CheckBoxModulausrichtungSueden.Checked = False
        CheckBoxModulausrichtungSueden.Text = getSprachText(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)
    End Sub

    ''' <summary>
    ''' Hip roof defaults also set the extra length, here 20, next to a 15 by 5 base.
    ''' </summary>
    Private Sub setDefaultWalmdach()
        NumericUpDownDachlaenge.Value = 15
        NumericUpDownDachbreite.Value = 5
        NumericUpDownZusatzlaenge.Value = 20
        NumericUpDownGebaeudehoehe.Value = 5
        NumericUpDownDachneigung.Value = 25
        NumericUpDownAzimut.Value = 180
        If getGespeicherteVorgabe() > 0 Then
            NumericUpDownVorgabe.Value = getGespeicherteVorgabe()
        Else
            NumericUpDownVorgabe.Value = getStandardVorgabe()
        End If
        CheckBoxAufgestaendert.Checked = False
        CheckBoxModulausrichtungSueden.Checked = False
        CheckBoxModulausrichtungSueden.Text = getSprachText(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)
    End Sub

    ''' <summary>
    ''' Drag roof defaults set all three extra dimensions: length 5, height 10 and width 5. They
    ''' also set a 20 by 5 base.
    ''' </summary>
    Private Sub setDefaultSchleppdach()
        NumericUpDownDachlaenge.Value = 20
        NumericUpDownDachbreite.Value = 5
        NumericUpDownZusatzlaenge.Value = 5
        NumericUpDownZusatzhoehe.Value = 10
        NumericUpDownZusatzbreite.Value = 5
        NumericUpDownGebaeudehoehe.Value = 5
        NumericUpDownDachneigung.Value = 25
        NumericUpDownAzimut.Value = 180
        If getGespeicherteVorgabe() > 0 Then
            NumericUpDownVorgabe.Value = getGespeicherteVorgabe()
        Else
            NumericUpDownVorgabe.Value = getStandardVorgabe()
        End If
        CheckBoxAufgestaendert.Checked = False
        CheckBoxModulausrichtungSueden.Checked = False
        CheckBoxModulausrichtungSueden.Text = getSprachText(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)
    End Sub

End Class
