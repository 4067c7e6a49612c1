' Lets the user enter the dimensions of a roof obstacle object and applies it to the roof drawing
' in the main form's active module. The apply handler reads sizes from either the cuboid input
' group or the general object group, depending on which picture type is selected. It builds the
' object with ErstelleDisturbObject, then adds or updates it in the drawing depending on m_IstNeu,
' and optionally repeats it in the X or Y direction. It reports success or failure to the parent
' form through SetzeErgebnis and then closes. m_parentForm must be a FrmMain whose AktivesModul is
' a UserDachZeichnung, and m_IstNeu and m_Obj must be set before the click.
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data

Namespace GUI.PVGenerator
Partial Public Class UserStoerobjekt
    Inherits Galnelio.UserControl

    Friend WithEvents picQuader As Galnelio.Controls.RadioButton.RadioButtonPicture
    ''' <summary>
    ''' Chooses between adding a new object and updating m_Obj when the apply button is clicked.
    ''' </summary>
    Private m_IstNeu As Boolean
    ''' <summary>
    ''' The object being edited; it supplies the DachID when no new object is being created.
    ''' </summary>
    Private m_Obj As Galnelio.Dachzeichnung.Controls.Dachobjekt
    ''' <summary>
    ''' Cast to FrmMain throughout the apply handler, so it must hold that form type.
    ''' </summary>
    Private m_parentForm As System.Windows.Forms.Form

    Private Sub initSlider()
        'Slider mit default Farbe versehen
        TrackBarTransparenz.rebuildSliderGraphic(Drawing.Color.FromArgb(255, 130, 0))
    End Sub

    ''' <summary>
    ''' The X-direction sub-options are usable only while X extension is checked.
    ''' </summary>
    Private Sub cbRichtungX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        cbAufstaenderX.Enabled = cbRichtungX.Checked
        cbLastabtragungX.Enabled = cbRichtungX.Checked
    End Sub

    ''' <summary>
    ''' Same coupling for the Y direction.
    ''' </summary>
    Private Sub cbRichtungY_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        cbAufstaenderY.Enabled = cbRichtungY.Checked
        cbLastabtragungY.Enabled = cbRichtungY.Checked
    End Sub

    Friend Sub buUebernehmen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim hoehe As Single
        Dim aktuelleEbene As Integer
        Dim parameterA As Single
        Dim parameterB As Single
        Dim fehler As Global.UserStoerobjekt.FehlerhandlingStoerobjekte
        Dim posX As Single
        Dim posY As Single
        Dim parameterC As Single
        Dim dachID As Integer
        Dim bezeichnung As String
        Dim istQuader As Boolean
        Dim neuesObjekt As Galnelio.Dachzeichnung.Data.Dachobjekt
        Dim breite As Single
        Dim laenge As Single
        Dim status As Galnelio.Controls.StatusMonitor.Objekt

        ' Any of these six picture types counts as cuboid-like and takes its values from the
        ' cuboid fields.
        istQuader = picQuader.Checked OrElse picObjektTyp2.Checked OrElse picObjektTyp3.Checked OrElse picObjektTyp4.Checked OrElse picObjektTyp5.Checked OrElse picObjektTyp6.Checked

        Try
            'Abmessungen einlesen
            If istQuader Then
                ' The inputs hold hundredths, so a value of 250 becomes 2.5.
                hoehe = udQuaderHoehe.Value / 100
                parameterA = udQuaderParameter.Value / 100
                ' Cuboid-like types have no second or third parameter, so both are fixed at 0.
                parameterB = 0
                breite = udQuaderBreite.Value / 100
                ' A zero width is replaced by 1, so the created object never has a zero width or
                ' length.
                If breite = 0 Then breite = 1
                laenge = udQuaderLaenge.Value / 100
                If laenge = 0 Then laenge = 1
                parameterC = 0
                bezeichnung = txtQuaderBezeichnung.Text
            Else
                ' Other object types read all three parameters from their own input group.
                hoehe = numObjektHoehe.Value / 100
                parameterA = numObjektParameterA.Value / 100
                parameterB = numObjektParameterB.Value / 100
                breite = udObjektBreite.Value / 100
                If breite = 0 Then breite = 1
                laenge = udObjektLaenge.Value / 100
                If laenge = 0 Then laenge = 1
                parameterC = numObjektParameterC.Value / 100
                bezeichnung = txtObjektBezeichnung.Text
            End If
        Catch ex As System.Exception
        End Try

        'Position setzen
        posX = CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.DatenZeichnung.Breite / CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.ScaleFactor
        ' Both coordinates are the drawing's Breite divided by ScaleFactor, e.g. 800 / 40 gives
        ' 20; they are used only by the X/Y extension calls.
        posY = CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.DatenZeichnung.Breite / CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.ScaleFactor

        neuesObjekt = Nothing
        dachID = 0
        ' A new object on an existing drawing takes the drawing's ID; otherwise the edited
        ' object's DachID is kept.
        If CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.DatenZeichnung IsNot Nothing AndAlso m_IstNeu Then
            dachID = CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.DatenZeichnung.ID
        Else
            dachID = m_Obj.DachID
        End If

        'Objekt anlegen
        fehler = Global.UserStoerobjekt.FehlerhandlingStoerobjekte.KeinFehler
        ' The current roof mode is passed on as the level on which the object is created.
        aktuelleEbene = CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).Zeichnung.RoofElemente.DachModus
        neuesObjekt = ErstelleDisturbObject(fehler, dachID, breite, laenge, hoehe, parameterA, parameterB, parameterC, aktuelleEbene)
        CType(m_parentForm, FrmMain).Refresh()

        ' On a Nothing result, only the AbmessungenGiebelgaubeFehlerhaft code shows a message;
        ' other codes go straight to closing.
        If neuesObjekt Is Nothing Then
            Select Case fehler
                Case Global.UserStoerobjekt.FehlerhandlingStoerobjekte.AbmessungenGiebelgaubeFehlerhaft
                    CType(m_parentForm, FrmMain).Activate()
                    ModMsgBox.MsgBox(Uebersetzen("Objekt konnte nicht angelegt werden."), MsgBoxStyle.OkOnly, Uebersetzen("Icarus 5350"), 0, 0, 0)
                    TryCast(Me.ParentForm, FrmBase).SetzeErgebnis(False)
            End Select
        Else
            ' An empty description keeps the name the object was created with.
            If Not String.IsNullOrEmpty(bezeichnung) Then
                neuesObjekt.Name = bezeichnung
            End If

            ' Cuboid-like objects never cast shadows; other types follow the shadow checkbox.
            If istQuader Then
                neuesObjekt.WirftSchatten = False
            Else
                neuesObjekt.WirftSchatten = cbObjektSchatten.Checked
            End If

            status = Nothing
            If m_IstNeu Then
                status = CType(CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).AddPVDisturbObject(neuesObjekt), Galnelio.Controls.StatusMonitor.Objekt)
            ElseIf m_Obj IsNot Nothing Then
                status = CType(CType(m_parentForm, FrmMain).AktivesModul, UserDachZeichnung).UpdatePVDisturbObject(neuesObjekt, m_Obj)
            End If

            'Objekte in Richtung X bzw. Y ergänzen
            If cbRichtungX.Checked Then
                ErweitertRichtungX(neuesObjekt, posX, posY, breite, laenge, hoehe, parameterA, parameterB, parameterC)
            ElseIf cbRichtungY.Checked Then
                ErweitertRichtungY(neuesObjekt, posX, posY, breite, laenge, hoehe, parameterA, parameterB, parameterC)
            End If

            ' A NOTOK status marks the result as failed and shows the monitor's message; any other
            ' colour counts as success.
            If status.Farbe = Galnelio.Controls.StatusMonitor.Farbe.NOTOK Then
                CType(m_parentForm, FrmMain).Activate()
                TryCast(Me.ParentForm, FrmBase).SetzeErgebnis(False)
                ModMsgBox.MsgBox(status.Message.ToString(), MsgBoxStyle.Information, "", 0, 0, 0)
            Else
                TryCast(Me.ParentForm, FrmBase).SetzeErgebnis(True)
                CType(m_parentForm, FrmMain).Activate()
            End If
        End If

        ' The control closes on every path, including failed creation.
        Schliessen(e)
    End Sub
End Class
End Namespace
