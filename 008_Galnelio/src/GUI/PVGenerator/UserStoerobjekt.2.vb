' Builds roof obstruction objects (dormers, chimneys, a roof window, triangles, a rectangle and a
' cuboid) from the selected shape picture and the entered dimensions. The dimensions arrive in cm
' and are divided by 100 before being passed to the object constructors. Copies of a template
' obstruction can be laid out in a grid. ErweitertRichtungX places columns and, per column,
' optionally calls ErweitertRichtungY for rows. Each copy gets a new ID from the main form's
' drawing and is added to it. Selecting the gable dormer switches the numeric inputs to that
' shape's fields and defaults.
Imports Galnelio.Dachzeichnung.Data

Namespace GUI.PVGenerator

  Partial Public Class UserStoerobjekt
    Inherits Galnelio.UserControl

#Region "Member"

    ''' <summary>
    ''' Die Neigung des Hauptdachs in Grad
    ''' </summary>
    ''' <remarks></remarks>
    Private m_HauptdachNeigung_grad As Decimal

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Erstellt die DisturbObjekts
    ''' </summary>
    ''' <param name="p_EnumStoerobjekt">Das Ergebnis der Prüfung der Abmessungen</param>
    ''' <param name="p_IDSo">Die ID des Störobjektes</param>
    ''' <param name="p_Start_X_Cm">X Start Koordinate in cm</param>
    ''' <param name="p_Start_Y_Cm">Y Start Koordinate in cm</param>
    ''' <param name="p_A_Cm">Breite In Cm</param>
    ''' <param name="p_B_Cm">Tiefe Cm</param>
    ''' <param name="p_C_Cm">Höhe h2 in cm</param>
    ''' <param name="p_H_Cm">Höhe erste Seite</param>
    ''' <param name="p_Ausrichtung">Die Ausrichtung als Winkel</param>
    ''' <remarks></remarks>
    Private Function ErstelleDisturbObject(ByRef p_EnumStoerobjekt As Global.UserStoerobjekt.FehlerhandlingStoerobjekte, _
                                           ByVal p_IDSo As Integer, _
                                           ByVal p_Start_X_Cm As Double, ByVal p_Start_Y_Cm As Double, _
                                           ByVal p_A_Cm As Double, ByVal p_B_Cm As Double, ByVal p_C_Cm As Double, ByVal p_H_Cm As Double, _
                                           ByVal p_Ausrichtung As Double) As Dachobjekt

      ' The selectors are tested in order and only the first checked one builds an object. If none
      ' is checked, or the gable dormer fails validation, Nothing is returned.
      Dim pvd As Dachobjekt = Nothing

      ' Giebelgaube
      If picGiebelgaube.Checked Then
        ' Only the gable dormer is validated, and only here is p_EnumStoerobjekt written. The
        ' other branches leave the caller's value unchanged.
        p_EnumStoerobjekt = PruefeGiebelgaube(CSng(p_A_Cm), CSng(p_C_Cm))
        If p_EnumStoerobjekt = Global.UserStoerobjekt.FehlerhandlingStoerobjekte.KeinFehler Then
          Dim bildGiebelgaube As Image = Nothing
          If chkMitBild.Checked Then
            bildGiebelgaube = picGiebelgaube.Image
          End If
          ' Dividing by 100 turns cm into the constructor's units, so an A of 150 cm becomes 1.5.
          ' B is not used for this shape.
          pvd = New Giebelgaube(p_IDSo, Bezeichnung, bildGiebelgaube, chkMitBild.Checked, p_Start_X_Cm / 100, p_Start_Y_Cm / 100, _
                                m_HauptdachNeigung_grad, p_A_Cm / 100, p_C_Cm / 100, p_H_Cm / 100)
          ' Valid dimensions reset any red marking left by an earlier failed check.
          nudA.BackColor = Color.White
          nudC.BackColor = Color.White
        ElseIf p_EnumStoerobjekt = Global.UserStoerobjekt.FehlerhandlingStoerobjekte.AbmessungenGiebelgaubeFehlerhaft Then
          ' Any error code other than these two leaves the colours unchanged and yields Nothing.
          nudA.BackColor = Color.Red
          nudC.BackColor = Color.Red
        End If

        ' Schleppgaube
      ElseIf picSchleppgaube.Checked Then
        Dim bildGaube As Image = Nothing
        If chkMitBild.Checked Then
          bildGaube = picSchleppgaube.Image
        End If
        pvd = New Schleppgaube(p_IDSo, Bezeichnung, bildGaube, chkMitBild.Checked, p_Start_X_Cm / 100, p_Start_Y_Cm / 100, _
                               p_A_Cm / 100, p_B_Cm / 100, p_H_Cm / 100)

        ' Kamin eckig
      ElseIf picKaminEckig.Checked Then
        Dim bildKaminEckig As Image = Nothing
        If chkMitBild.Checked Then
          bildKaminEckig = picKaminEckig.Image
        End If
        ' The orientation is truncated to Integer. The trailing False is passed the same way for
        ' Quader.
        pvd = New KaminEckig(p_IDSo, Bezeichnung, bildKaminEckig, chkMitBild.Checked, p_Start_X_Cm / 100, p_Start_Y_Cm / 100, _
                             p_A_Cm / 100, p_B_Cm / 100, p_H_Cm / 100, CInt(p_Ausrichtung), False)

        ' Kamin rund
      ElseIf picKaminRund.Checked Then
        Dim bildKamin As Image = Nothing
        If chkMitBild.Checked Then
          bildKamin = picKaminRund.Image
        End If
        ' A is passed for both horizontal sizes, so width and depth are always equal.
        pvd = New KaminRund(p_IDSo, Bezeichnung, bildKamin, chkMitBild.Checked, p_Start_X_Cm / 100, p_Start_Y_Cm / 100, _
                            p_A_Cm / 100, p_A_Cm / 100, p_H_Cm / 100)

        'Dachfenster
      ElseIf picDachfenster.Checked Then
        Dim bildDachfenster As Image = Nothing
        If chkMitBild.Checked Then
          bildDachfenster = picDachfenster.Image
        End If
        ' The height is always the fixed 0.01, whatever H holds.
        pvd = New Dachfenster(p_IDSo, Bezeichnung, bildDachfenster, chkMitBild.Checked, p_Start_X_Cm / 100, p_Start_Y_Cm / 100, _
                              p_A_Cm / 100, p_B_Cm / 100, 0.01D)

        'DWR Links unten
      ElseIf picDreieckLinksUnten.Checked Then
        ' Triangles and Viereck get neither image nor height; only start, A and B are used.
        pvd = New DreieckRechterWinkelLinksUnten(p_IDSo, Bezeichnung, (p_Start_X_Cm / 100), (p_Start_Y_Cm / 100), (p_A_Cm / 100), (p_B_Cm / 100))

        'DWR Rechts unten
      ElseIf picDreieckRechtsUnten.Checked Then
        pvd = New DreieckRechterWinkelRechtsUnten(p_IDSo, Bezeichnung, (p_Start_X_Cm / 100), (p_Start_Y_Cm / 100), (p_A_Cm / 100), (p_B_Cm / 100))

        ' gleichschenkliges dreick 
      ElseIf picDreieckGleichschenklig.Checked Then
        pvd = New DreieckGleichschenkling(p_IDSo, Bezeichnung, (p_Start_X_Cm / 100), (p_Start_Y_Cm / 100), (p_A_Cm / 100), (p_B_Cm / 100))

        'DWR Links oben
      ElseIf picDreieckLinksOben.Checked Then
        pvd = New DreieckRechterWinkelLinksOben(p_IDSo, Bezeichnung, (p_Start_X_Cm / 100), (p_Start_Y_Cm / 100), (p_A_Cm / 100), (p_B_Cm / 100))

        'DWR Rechts oben
      ElseIf picDreieckRechtsOben.Checked Then
        pvd = New DreieckRechterWinkelRechtsOben(p_IDSo, Bezeichnung, (p_Start_X_Cm / 100), (p_Start_Y_Cm / 100), (p_A_Cm / 100), (p_B_Cm / 100))

        ' Viereck
      ElseIf picViereck.Checked Then
        pvd = New Viereck(p_IDSo, Bezeichnung, (p_Start_X_Cm / 100), (p_Start_Y_Cm / 100), (p_A_Cm / 100), (p_B_Cm / 100))

        ' Quader
      ElseIf picQuader.Checked Then
        Dim bild As Image = Nothing
        If chkMitBild.Checked Then
          bild = picQuader.Image
        End If
        pvd = New Quader(p_IDSo, Bezeichnung, bild, chkMitBild.Checked, p_Start_X_Cm / 100, p_Start_Y_Cm / 100, _
                         p_A_Cm / 100, p_B_Cm / 100, p_H_Cm / 100, CInt(p_Ausrichtung), False)
      End If

      Return pvd
    End Function

    Private Sub ErweitertRichtungX(ByVal p_PvoData As Dachobjekt, _
                                   ByVal p_FactorX As Single, _
                                   ByVal p_FactorY As Single, _
                                   ByVal p_Start_X_Cm As Single, _
                                   ByVal p_Start_Y_Cm As Single, _
                                   ByVal p_A As Single, _
                                   ByVal p_B As Single, _
                                   ByVal p_C As Single, _
                                   ByVal p_H As Single)
      Dim i As Integer
      Dim bildX_Cm As Object
      ' The loop runs Anzahl + 1 times. With i = 0 it stays at the template's own X and creates no
      ' copy there.
      For i = 0 To CInt(Frm_X_Anzahl.Value)
        ' Columns are spaced by width plus gap. For example, a start of 100, an A of 150 and a gap
        ' of 20 put column 2 at 100 + 170 * 2 = 440.
        bildX_Cm = p_Start_X_Cm + (p_A + CSng(Frm_X_Abstand.Value)) * i
        If i <> 0 Then
          Dim FehlerCode As Global.UserStoerobjekt.FehlerhandlingStoerobjekte = Global.UserStoerobjekt.FehlerhandlingStoerobjekte.KeinFehler
          ' Each copy takes a new ID from the drawing's roof elements and the drawing's current
          ' orientation.
          Dim IDSO As Integer = CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1.Zeichnung.RoofElemente.getNextIDPVDisturbObject()
          Dim ausrichtung As Integer = CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1.Zeichnung.DatenZeichnung.Ausrichtung_grad
          Dim pvd As Dachobjekt = ErstelleDisturbObject(FehlerCode, IDSO, CDbl(bildX_Cm), p_Start_Y_Cm, p_A, p_B, p_C, p_H, ausrichtung)
          CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1.AddPVDisturbObject(pvd)
        End If
        ' The Y expansion also runs for column 0. The result is a full grid of (X count + 1) by (Y
        ' count + 1) positions, where only the template's own cell gets no new object.
        If cbRichtungY.Checked Then
          ErweitertRichtungY(p_PvoData, p_FactorX, p_FactorY, CSng(bildX_Cm), p_Start_Y_Cm, p_A, p_B, p_C, p_H)
        End If
      Next
    End Sub

    Private Sub ErweitertRichtungY(ByVal p_Pvo As Dachobjekt, _
                                                  ByVal p_FactorX As Single, _
                                                  ByVal p_FactorY As Single, _
                                                  ByVal p_Start_X_Cm As Single, _
                                                  ByVal p_Start_Y_Cm As Single, _
                                                  ByVal p_A As Single, _
                                                  ByVal p_B As Single, _
                                                  ByVal p_C As Single, _
                                                  ByVal p_H As Single)

      Dim iY As Integer
      ' Starting at 1 skips the column's own row, so Anzahl new objects are created per column.
      For iY = 1 To CInt(Frm_Y_Anzahl.Value)

        Dim p_SizeHYCmSumme As Double
        Dim locationY_Cm As Single
        Dim size As SizeF

        size = p_Pvo.Groesse
        ' The row step comes from the template object's size divided by 10, not from p_B. A Height
        ' of 1200 gives 120, and with a gap of 30, row 2 lies at start + 150 * 2.
        p_SizeHYCmSumme = size.Height / 10
        ' Berechnung der Y-Koordiante 
        locationY_Cm = CSng(p_Start_Y_Cm + (p_SizeHYCmSumme + CSng(Frm_Y_Abstand.Value)) * iY)

        Dim Fehlermeldung As Global.UserStoerobjekt.FehlerhandlingStoerobjekte = Global.UserStoerobjekt.FehlerhandlingStoerobjekte.KeinFehler
        Dim IDSO As Integer = CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1.Zeichnung.RoofElemente.getNextIDPVDisturbObject()
        Dim ausrichtung As Integer = CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1.Zeichnung.DatenZeichnung.Ausrichtung_grad

        ' X stays at the column position handed in by ErweitertRichtungX. Only Y changes per row.
        Dim pvd As Dachobjekt = ErstelleDisturbObject(Fehlermeldung, IDSO, p_Start_X_Cm, locationY_Cm, p_A, p_B, p_C, p_H, ausrichtung)
        CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1.AddPVDisturbObject(pvd)
      Next
    End Sub

    Private Sub picGiebelgaube_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If picGiebelgaube.Checked Then
        ' Depth B plays no part in a gable dormer, while height C and the slope do.
        nudB.Enabled = False
        nudC.Enabled = True
        nudNeigung.Enabled = True
        lblHinweis.Text = Uebersetzen("")

        nudA.Text = ""
        nudC.Text = ""
        nudNeigung.Text = ""

        ' Fixed default dimensions are loaded each time the gable dormer is chosen, replacing
        ' earlier entries.
        nudA.Value = 1.5D
        nudC.Value = 0.9D
        ' The slope default is the absolute main roof slope, rounded to whole degrees. For
        ' example, -37.6 gives 38. Math.Round rounds .5 to the even neighbour, so 36.5 gives 36.
        nudNeigung.Value = CDec(Math.Round(Math.Abs(CDbl(m_HauptdachNeigung_grad))))

        ' The preview is refreshed only after all defaults are set, so it shows the new values
        ' together.
        AktualisiereVorschau()
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New System.EventArgs(), "", True, True)
      Else
        ' Deselecting clears all four inputs and disables B, C and the slope. nudA stays enabled.
        nudA.Text = Nothing
        nudB.Text = Nothing
        nudNeigung.Text = Nothing
        nudC.Text = Nothing

        nudB.Enabled = False
        nudC.Enabled = False
        nudNeigung.Enabled = False
      End If
    End Sub

#End Region

  End Class
End Namespace
