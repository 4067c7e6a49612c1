' Builds the obstacle panel in code. The constructor stores the parent form and the main roof
' pitch, marks the object as new, and then creates the controls. Those are the picture buttons,
' number fields, text boxes, check boxes, a track bar and the apply button, all placed in one
' scrolling flow panel that fills the control. Four event handlers are attached once the controls
' exist. The other members are small helpers: a number field factory, the name read from the
' description box, the gable dormer size check, a repaint and closing the hosting form.
Namespace GUI.PVGenerator

''' <summary>
''' Aus den Aufrufern geschrieben (GUI/PVGenerator/UserStoerobjekt, .2): das zweite Störobjekt-Panel, schlicht angelegt: die
''' Bilder der Objektarten und Dachausschnitte, die Maßfelder (cm), die Felder der Reihen in X und Y, Übernehmen; und die
''' Glieder, die seine Teile rufen. Nichts im Programm legt das Panel an.
''' </summary>
Partial Public Class UserStoerobjekt

    ''' <summary>
    ''' These WithEvents fields stay Nothing until InitializeSteuerelemente assigns them, so no
    ''' member may touch them before the constructor has finished building the controls.
    ''' </summary>
    Friend WithEvents picObjektTyp2 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picObjektTyp3 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picObjektTyp4 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picObjektTyp5 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picObjektTyp6 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picGiebelgaube As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picSchleppgaube As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picKaminEckig As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picKaminRund As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDachfenster As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckLinksUnten As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckRechtsUnten As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckGleichschenklig As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckLinksOben As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckRechtsOben As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picViereck As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents udQuaderHoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents udQuaderParameter As Galnelio.Controls.NumericUpDown
    Friend WithEvents udQuaderBreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents udQuaderLaenge As Galnelio.Controls.NumericUpDown
    Friend WithEvents txtQuaderBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents numObjektHoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents numObjektParameterA As Galnelio.Controls.NumericUpDown
    Friend WithEvents numObjektParameterB As Galnelio.Controls.NumericUpDown
    Friend WithEvents numObjektParameterC As Galnelio.Controls.NumericUpDown
    Friend WithEvents udObjektBreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents udObjektLaenge As Galnelio.Controls.NumericUpDown
    Friend WithEvents txtObjektBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents cbObjektSchatten As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkMitBild As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents nudA As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudB As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudC As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudNeigung As Galnelio.Controls.NumericUpDown
    Friend WithEvents lblHinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbRichtungX As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbRichtungY As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbAufstaenderX As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbAufstaenderY As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbLastabtragungX As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbLastabtragungY As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents Frm_X_Anzahl As Galnelio.Controls.NumericUpDown
    Friend WithEvents Frm_X_Abstand As Galnelio.Controls.NumericUpDown
    Friend WithEvents Frm_Y_Anzahl As Galnelio.Controls.NumericUpDown
    Friend WithEvents Frm_Y_Abstand As Galnelio.Controls.NumericUpDown
    Friend WithEvents TrackBarTransparenz As Galnelio.Controls.TrackBar
    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonNavLanguage

    ''' <summary>Das Panel für ein neues Störobjekt auf dem Dach der Dachzeichnung von p_parentForm (einem FrmMain).</summary>
    Public Sub New(ByVal p_parentForm As System.Windows.Forms.Form, ByVal p_HauptdachNeigung_grad As Decimal)
        ' The parent form and the main roof pitch in degrees are stored before any control exists;
        ' the control building below does not read them.
        m_parentForm = p_parentForm
        m_HauptdachNeigung_grad = p_HauptdachNeigung_grad
        ' The panel built by this constructor always starts as a new object, never as an edit of
        ' an existing one.
        m_IstNeu = True
        InitializeSteuerelemente()
    End Sub

    Private Sub InitializeSteuerelemente()
        ' Dock Fill with AutoScroll lets the flow panel wrap the controls to the width of this
        ' control and scroll when they do not fit.
        Dim flaeche As New System.Windows.Forms.FlowLayoutPanel() With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True}
        Dim bilder As New List(Of Galnelio.Controls.RadioButton.RadioButtonPicture)
        ' The order of these 17 names fixes the list indices used in the assignments below: index
        ' 0 is picQuader, 6 is picGiebelgaube and 16 is picViereck. Inserting or removing a name
        ' shifts every later index, and the wrong buttons would then land in the fields.
        For Each l_Name As String In {"picQuader", "picObjektTyp2", "picObjektTyp3", "picObjektTyp4", "picObjektTyp5", "picObjektTyp6", "picGiebelgaube", "picSchleppgaube", "picKaminEckig", "picKaminRund", "picDachfenster",
                                      "picDreieckLinksUnten", "picDreieckRechtsUnten", "picDreieckGleichschenklig", "picDreieckLinksOben", "picDreieckRechtsOben", "picViereck"}
            ' Each picture button is 48 by 48 pixels and carries its field name as Name.
            bilder.Add(New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = l_Name, .Size = New System.Drawing.Size(48, 48)})
        Next
        Me.picQuader = bilder(0) : Me.picObjektTyp2 = bilder(1) : Me.picObjektTyp3 = bilder(2) : Me.picObjektTyp4 = bilder(3) : Me.picObjektTyp5 = bilder(4) : Me.picObjektTyp6 = bilder(5)
        Me.picGiebelgaube = bilder(6) : Me.picSchleppgaube = bilder(7) : Me.picKaminEckig = bilder(8) : Me.picKaminRund = bilder(9) : Me.picDachfenster = bilder(10)
        Me.picDreieckLinksUnten = bilder(11) : Me.picDreieckRechtsUnten = bilder(12) : Me.picDreieckGleichschenklig = bilder(13) : Me.picDreieckLinksOben = bilder(14) : Me.picDreieckRechtsOben = bilder(15) : Me.picViereck = bilder(16)
        ' AddRange keeps the list order, so the pictures come first in the flow and appear in the
        ' name order above.
        flaeche.Controls.AddRange(bilder.ToArray())

        ' Every number field here, sizes, parameters and the row counts and spacings alike, gets
        ' the same limits from neueZahl.
        Me.udQuaderHoehe = neueZahl("udQuaderHoehe") : Me.udQuaderParameter = neueZahl("udQuaderParameter") : Me.udQuaderBreite = neueZahl("udQuaderBreite") : Me.udQuaderLaenge = neueZahl("udQuaderLaenge")
        Me.numObjektHoehe = neueZahl("numObjektHoehe") : Me.numObjektParameterA = neueZahl("numObjektParameterA") : Me.numObjektParameterB = neueZahl("numObjektParameterB") : Me.numObjektParameterC = neueZahl("numObjektParameterC")
        Me.udObjektBreite = neueZahl("udObjektBreite") : Me.udObjektLaenge = neueZahl("udObjektLaenge")
        Me.nudA = neueZahl("nudA") : Me.nudB = neueZahl("nudB") : Me.nudC = neueZahl("nudC") : Me.nudNeigung = neueZahl("nudNeigung")
        Me.Frm_X_Anzahl = neueZahl("Frm_X_Anzahl") : Me.Frm_X_Abstand = neueZahl("Frm_X_Abstand") : Me.Frm_Y_Anzahl = neueZahl("Frm_Y_Anzahl") : Me.Frm_Y_Abstand = neueZahl("Frm_Y_Abstand")
        Me.txtQuaderBezeichnung = New System.Windows.Forms.TextBox() With {.Name = "txtQuaderBezeichnung"}
        Me.txtObjektBezeichnung = New System.Windows.Forms.TextBox() With {.Name = "txtObjektBezeichnung"}
        ' Only the shadow box starts checked; every other check box starts unchecked.
        Me.cbObjektSchatten = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbObjektSchatten", .Checked = True}
        Me.chkMitBild = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkMitBild"}
        Me.lblHinweis = New Galnelio.Controls.LabelLanguage() With {.Name = "lblHinweis"}
        Me.cbRichtungX = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbRichtungX"}
        Me.cbRichtungY = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbRichtungY"}
        ' The stand and load transfer boxes for both directions start disabled, so the user cannot
        ' tick them at first.
        Me.cbAufstaenderX = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbAufstaenderX", .Enabled = False}
        Me.cbAufstaenderY = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbAufstaenderY", .Enabled = False}
        Me.cbLastabtragungX = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLastabtragungX", .Enabled = False}
        Me.cbLastabtragungY = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLastabtragungY", .Enabled = False}
        Me.TrackBarTransparenz = New Galnelio.Controls.TrackBar() With {.Name = "TrackBarTransparenz"}
        Me.buUebernehmen = New Galnelio.Controls.ButtonNavLanguage() With {.Name = "buUebernehmen", .TextKey = "Übernehmen"}
        ' The array order is the visual order in the flow. It runs from the description and object
        ' sizes, through the cuboid fields, a, b, c and slope, and the hint and option boxes, to
        ' the X row group and then the Y row group. The transparency bar and the apply button come
        ' last.
        flaeche.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtObjektBezeichnung, Me.udObjektBreite, Me.udObjektLaenge, Me.numObjektHoehe, Me.numObjektParameterA, Me.numObjektParameterB, Me.numObjektParameterC,
            Me.txtQuaderBezeichnung, Me.udQuaderBreite, Me.udQuaderLaenge, Me.udQuaderHoehe, Me.udQuaderParameter, Me.nudA, Me.nudB, Me.nudC, Me.nudNeigung, Me.lblHinweis, Me.cbObjektSchatten, Me.chkMitBild,
            Me.cbRichtungX, Me.Frm_X_Anzahl, Me.Frm_X_Abstand, Me.cbAufstaenderX, Me.cbLastabtragungX, Me.cbRichtungY, Me.Frm_Y_Anzahl, Me.Frm_Y_Abstand, Me.cbAufstaenderY, Me.cbLastabtragungY,
            Me.TrackBarTransparenz, Me.buUebernehmen})
        ' The flow panel is the only child added directly to this control; every other control
        ' sits inside it.
        Me.Controls.Add(flaeche)
        Me.Name = "UserStoerobjekt"

        ' The handlers are attached only after every control has been created, because AddHandler
        ' on a field that is still Nothing throws a NullReferenceException.
        AddHandler Me.cbRichtungX.CheckedChanged, AddressOf Me.cbRichtungX_CheckedChanged
        AddHandler Me.cbRichtungY.CheckedChanged, AddressOf Me.cbRichtungY_CheckedChanged
        AddHandler Me.picGiebelgaube.CheckedChanged, AddressOf Me.picGiebelgaube_CheckedChanged
        AddHandler Me.buUebernehmen.Click, AddressOf Me.buUebernehmen_Click
    End Sub

    ''' <summary>Ein Zahlenfeld der Maße (cm) und Anzahlen.</summary>
    Private Shared Function neueZahl(ByVal p_Name As String) As Galnelio.Controls.NumericUpDown
        ' Each field accepts values up to 100000 with two decimal places; the minimum and the step
        ' are not set here and keep the control's own values.
        Return New Galnelio.Controls.NumericUpDown() With {.Name = p_Name, .Maximum = 100000D, .DecimalPlaces = 2}
    End Function

    ''' <summary>Die Bezeichnung, die das Objekt beim Anlegen bekommt (das Feld der Bezeichnung).</summary>
    Private ReadOnly Property Bezeichnung As String
        Get
            ' Reads the object description box, not the cuboid one; an empty box gives an empty
            ' string.
            Return Me.txtObjektBezeichnung.Text
        End Get
    End Property

    ''' <summary>Die Giebelgaube passt, wenn ihre Breite a höchstens doppelt so groß ist wie c (wie UserStoerobjekt.CheckWerteGiebelgaue).</summary>
    Private Function PruefeGiebelgaube(ByVal p_A As Single, ByVal p_C As Single) As Global.UserStoerobjekt.FehlerhandlingStoerobjekte
        ' Equality passes: a = 240 and c = 120 gives 240 <= 240 and no error. A = 250 with the
        ' same c gives 250 > 240 and the dimension error. Zero or negative values are not rejected
        ' here, so a = 0 and c = 0 also pass.
        If p_A <= 2 * p_C Then Return Global.UserStoerobjekt.FehlerhandlingStoerobjekte.KeinFehler
        Return Global.UserStoerobjekt.FehlerhandlingStoerobjekte.AbmessungenGiebelgaubeFehlerhaft
    End Function

    ''' <summary>Zeichnet das Panel mit den neuen Maßen neu.</summary>
    Private Sub AktualisiereVorschau()
        ' Invalidate only queues a repaint of this control's own surface, not of its children, and
        ' returns at once without drawing.
        Me.Invalidate()
    End Sub

    ''' <summary>Schließt das Fenster, in dem das Panel liegt.</summary>
    Private Sub Schliessen(ByVal e As System.EventArgs)
        ' When the panel is not hosted on a form, ParentForm is Nothing and the call does nothing;
        ' otherwise the nearest containing form is closed, together with every control on it.
        If Me.ParentForm IsNot Nothing Then Me.ParentForm.Close()
    End Sub

End Class

End Namespace
