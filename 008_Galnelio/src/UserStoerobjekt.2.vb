' Handles the checked-state changes of five shape selectors (Schleppgaube, Kamin, Quader,
' Rundkamin, Dachfenster) and three position selectors. Every shape selector, when checked, shows
' the input boxes that shape uses, assigns captions keyed by shape name and index, loads preset
' values, sets the description label from the language lookup, calls LoadTextBoxes and toggles a
' quicktip keyed by shape. When unchecked, it clears the captions of all four boxes and hides the
' boxes its checked path made visible, leaving values untouched. All shape handlers write into the
' same tbstoerobjekt boxes, so the values on screen are whatever the last handler to run put
' there. The position selectors reset both position spinners to 1, set the position label, run
' complete_check and toggle their own quicktip.
Partial Class UserStoerobjekt
	Inherits Galnelio.UserControl
	
    ''' <summary>
    ''' Schleppgaube shows boxes 9 and 10 and captions boxes 11, 9 and 10 with "Schleppgaube_1" to
    ''' "_3" in that order. Its presets are 1.5 for box 11, 1 for box 9, 1.3 for box 10 and 0 for
    ''' box 8.
    ''' </summary>
    Private Sub picSchleppgaube_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picSchleppgaube.Checked Then
            tbstoerobjekt9_Aufstaenderung.Visible = True
            tbstoerobjekt10_UEberstand_laenge.Visible = True
            lblstoerobjekt_Beschreibung.Text = Galnelio.Sprache.Language.getText("StoerobjektSchleppgaube")
            tbstoerobjekt11_Kaminabstand.Beschriftung = "Schleppgaube_1"
            tbstoerobjekt9_Aufstaenderung.Beschriftung = "Schleppgaube_2"
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = "Schleppgaube_3"
            tbstoerobjekt11_Kaminabstand.Value = 1.5D
            tbstoerobjekt8_Aufstaenderung_Hoehe.Value = 0D
            tbstoerobjekt10_UEberstand_laenge.Value = 1.3D
            tbstoerobjekt9_Aufstaenderung.Value = 1D
            ' LoadTextBoxes runs only after the captions and values are assigned, so it works on
            ' this shape's settings rather than the previous shape's.
            LoadTextBoxes()
            ' The quicktip key is "QT" followed by the same key used for the description text.
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjektSchleppgaube", True, True)
        Else
            ' Box 8 also loses its caption, although the checked path never gives it one. Box 11
            ' stays visible, and only the two boxes shown above are hidden again.
            tbstoerobjekt11_Kaminabstand.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Beschriftung = Nothing
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = Nothing
            tbstoerobjekt8_Aufstaenderung_Hoehe.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Visible = False
            tbstoerobjekt10_UEberstand_laenge.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Kamin gets 0.6 in boxes 11 and 9, 1 in box 10 and 0 in box 8. The description is set after
    ''' the values here, but LoadTextBoxes still runs after both.
    ''' </summary>
    Private Sub picKamin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picKamin.Checked Then
            tbstoerobjekt9_Aufstaenderung.Visible = True
            tbstoerobjekt10_UEberstand_laenge.Visible = True
            tbstoerobjekt11_Kaminabstand.Beschriftung = "Kamin_1"
            tbstoerobjekt9_Aufstaenderung.Beschriftung = "Kamin_2"
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = "Kamin_3"
            tbstoerobjekt11_Kaminabstand.Value = 0.6D
            tbstoerobjekt8_Aufstaenderung_Hoehe.Value = 0D
            tbstoerobjekt10_UEberstand_laenge.Value = 1D
            tbstoerobjekt9_Aufstaenderung.Value = 0.6D
            lblstoerobjekt_Beschreibung.Text = Galnelio.Sprache.Language.getText("StoerobjektKamin")
            LoadTextBoxes()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjektKamin", True, True)
        Else
            tbstoerobjekt11_Kaminabstand.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Beschriftung = Nothing
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = Nothing
            tbstoerobjekt8_Aufstaenderung_Hoehe.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Visible = False
            tbstoerobjekt10_UEberstand_laenge.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Quader has the same visibility and preset values as Kamin. It differs only in its caption
    ''' keys, description key and quicktip key.
    ''' </summary>
    Private Sub picQuader_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picQuader.Checked Then
            tbstoerobjekt9_Aufstaenderung.Visible = True
            tbstoerobjekt10_UEberstand_laenge.Visible = True
            tbstoerobjekt11_Kaminabstand.Beschriftung = "Quader_1"
            tbstoerobjekt9_Aufstaenderung.Beschriftung = "Quader_2"
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = "Quader_3"
            tbstoerobjekt11_Kaminabstand.Value = 0.6D
            tbstoerobjekt8_Aufstaenderung_Hoehe.Value = 0D
            tbstoerobjekt10_UEberstand_laenge.Value = 1D
            tbstoerobjekt9_Aufstaenderung.Value = 0.6D
            lblstoerobjekt_Beschreibung.Text = Galnelio.Sprache.Language.getText("StoerobjektQuader")
            LoadTextBoxes()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjektQuader", True, True)
        Else
            tbstoerobjekt11_Kaminabstand.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Beschriftung = Nothing
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = Nothing
            tbstoerobjekt8_Aufstaenderung_Hoehe.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Visible = False
            tbstoerobjekt10_UEberstand_laenge.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Rundkamin shows only box 10, and its second caption key goes to box 10 instead of box 9. Box
    ''' 9 is not made visible, but its value is still set to 0.
    ''' </summary>
    Private Sub picRundkamin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picRundkamin.Checked Then
            tbstoerobjekt10_UEberstand_laenge.Visible = True
            tbstoerobjekt11_Kaminabstand.Beschriftung = "Rundkamin_1"
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = "Rundkamin_2"
            tbstoerobjekt11_Kaminabstand.Value = 0.6D
            tbstoerobjekt8_Aufstaenderung_Hoehe.Value = 0D
            tbstoerobjekt10_UEberstand_laenge.Value = 1D
            tbstoerobjekt9_Aufstaenderung.Value = 0D
            lblstoerobjekt_Beschreibung.Text = Galnelio.Sprache.Language.getText("StoerobjektRundkamin")
            LoadTextBoxes()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjektRundkamin", True, True)
        Else
            tbstoerobjekt11_Kaminabstand.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Beschriftung = Nothing
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = Nothing
            tbstoerobjekt8_Aufstaenderung_Hoehe.Beschriftung = Nothing
            ' Only box 10 is hidden, matching the checked path, which never touched box 9's
            ' visibility.
            tbstoerobjekt10_UEberstand_laenge.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Dachfenster is the reverse of Rundkamin: it shows box 9 but not box 10. Box 10 is forced to
    ''' 0 while box 9 gets 1.2 and box 11 gets 0.65.
    ''' </summary>
    Private Sub picDachfenster_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picDachfenster.Checked Then
            tbstoerobjekt9_Aufstaenderung.Visible = True
            tbstoerobjekt11_Kaminabstand.Beschriftung = "Dachfenster_1"
            tbstoerobjekt9_Aufstaenderung.Beschriftung = "Dachfenster_2"
            tbstoerobjekt11_Kaminabstand.Value = 0.65D
            tbstoerobjekt8_Aufstaenderung_Hoehe.Value = 0D
            tbstoerobjekt10_UEberstand_laenge.Value = 0D
            tbstoerobjekt9_Aufstaenderung.Value = 1.2D
            lblstoerobjekt_Beschreibung.Text = Galnelio.Sprache.Language.getText("StoerobjektDachfenster")
            LoadTextBoxes()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjektDachfenster", True, True)
        Else
            tbstoerobjekt11_Kaminabstand.Beschriftung = Nothing
            tbstoerobjekt9_Aufstaenderung.Beschriftung = Nothing
            tbstoerobjekt10_UEberstand_laenge.Beschriftung = Nothing
            tbstoerobjekt8_Aufstaenderung_Hoehe.Beschriftung = Nothing
            ' Only box 9 is hidden, because it is the only box this shape made visible.
            tbstoerobjekt9_Aufstaenderung.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both position spinners are reset to 1 before complete_check runs, so the check sees the
    ''' reset values. Unchecking a position selector changes nothing.
    ''' </summary>
    Private Sub picStoerobjekt1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picStoerobjekt1.Checked Then
            nudStoerobjekt_Lage1.Value = 1D
            nudStoerobjekt_Lage2.Value = 1D
            lblstoerobjekt_Lage.Text = Galnelio.Sprache.Language.getText("StoerobjektLage")
            complete_check()
            ' The quicktip key carries the selector's number, which is the only way the three
            ' position handlers differ.
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjekt1", True, True)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the first position selector, apart from the quicktip key "QTStoerobjekt2".
    ''' </summary>
    Private Sub picStoerobjekt2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picStoerobjekt2.Checked Then
            nudStoerobjekt_Lage1.Value = 1D
            nudStoerobjekt_Lage2.Value = 1D
            lblstoerobjekt_Lage.Text = Galnelio.Sprache.Language.getText("StoerobjektLage")
            complete_check()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjekt2", True, True)
        End If
    End Sub

    ''' <summary>
    ''' Same steps again, apart from the quicktip key "QTStoerobjekt3".
    ''' </summary>
    Private Sub picStoerobjekt3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If picStoerobjekt3.Checked Then
            nudStoerobjekt_Lage1.Value = 1D
            nudStoerobjekt_Lage2.Value = 1D
            lblstoerobjekt_Lage.Text = Galnelio.Sprache.Language.getText("StoerobjektLage")
            complete_check()
            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QTStoerobjekt3", True, True)
        End If
    End Sub

End Class
