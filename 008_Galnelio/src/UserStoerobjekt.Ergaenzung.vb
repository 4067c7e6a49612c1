' Builds the obstruction panel in code and turns its input into a roof object. Four picture radio
' buttons choose the kind, four metre fields take its measures, and two fields take the start
' position. A field is shown only once it has a label, and each measure change re-runs
' complete_check, which enables the apply button. The click computes the next free object ID from
' the roof data, creates the object and adds it to the drawing page. Inside FrmStoerobjekt, an OK
' status then closes the dialog and any other status is shown on the form.
Imports Galnelio.Dachzeichnung

''' <summary>
''' Aus den Aufrufern geschrieben: der Aufbau des Störobjekt-Panels (kein Teil legte seine Steuerelemente an), die vier
''' Maßfelder, die die Handler je Störobjektart beschriften (UserStoerobjekt.2), und das Übernehmen: das gewählte
''' Störobjekt kommt mit seinen Maßen auf die Dachzeichnung (Dachzeichnung.createDachobjekt, UserDachZeichnung.AddPVDisturbObject).
''' </summary>
Partial Public Class UserStoerobjekt

    ''' <summary>Breite a (m); je Art beschriftet ("Kamin_1" ...).</summary>
    Friend WithEvents tbstoerobjekt11_Kaminabstand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>Tiefe b (m).</summary>
    Friend WithEvents tbstoerobjekt9_Aufstaenderung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>Höhe h (m).</summary>
    Friend WithEvents tbstoerobjekt10_UEberstand_laenge As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>Überstand d (m); jede Art setzt ihn auf 0.</summary>
    Friend WithEvents tbstoerobjekt8_Aufstaenderung_Hoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>Der Hinweis zu den Dachhaken über Panel1 (UserStoerobjekt.4, initRegisterkarten); ohne Text leer.</summary>
    Friend WithEvents lbldachhaeken As Galnelio.Controls.LabelLanguage

    Private Sub InitializeComponent()
        Me.labStoerobjektTitel = New Galnelio.Controls.LabelLanguage() With {.Location = New System.Drawing.Point(10, 5), .Size = New System.Drawing.Size(540, 20)}
        Me.flpDachobjekt = New System.Windows.Forms.FlowLayoutPanel() With {.Location = New System.Drawing.Point(10, 28), .Size = New System.Drawing.Size(540, 58)}
        Me.picKamin = neuesBild("picKamin", "Kamin")
        Me.picRundkamin = neuesBild("picRundkamin", "Rundkamin")
        Me.picDachfenster = neuesBild("picDachfenster", "Fenster")
        Me.picSchleppgaube = neuesBild("picSchleppgaube", "Gaube")
        Me.flpDachobjekt.Controls.AddRange(New System.Windows.Forms.Control() {Me.picKamin, Me.picRundkamin, Me.picDachfenster, Me.picSchleppgaube})
        Me.lblstoerobjekt_Beschreibung = New Galnelio.Controls.LabelLanguage() With {.Location = New System.Drawing.Point(10, 90), .Size = New System.Drawing.Size(540, 20)}
        Me.labName = New Galnelio.Controls.LabelLanguage() With {.Location = New System.Drawing.Point(10, 115), .Size = New System.Drawing.Size(150, 20), .TextKey = "Bezeichnung"}
        Me.txtName = New Galnelio.Controls.TextBoxMaskedLanguage() With {.Location = New System.Drawing.Point(165, 113), .Size = New System.Drawing.Size(200, 20)}
        Me.tbstoerobjekt11_Kaminabstand = neuesMassfeld("tbstoerobjekt11_Kaminabstand", 140)
        Me.tbstoerobjekt9_Aufstaenderung = neuesMassfeld("tbstoerobjekt9_Aufstaenderung", 165)
        Me.tbstoerobjekt10_UEberstand_laenge = neuesMassfeld("tbstoerobjekt10_UEberstand_laenge", 190)
        Me.tbstoerobjekt8_Aufstaenderung_Hoehe = neuesMassfeld("tbstoerobjekt8_Aufstaenderung_Hoehe", 215)
        Me.labStartpointX = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labStartpointY = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        setzeMassfeld(Me.labStartpointX, "labStartpointX", 245, "Position X")
        setzeMassfeld(Me.labStartpointY, "labStartpointY", 270, "Position Y")
        Me.labStartpointX.Value = 1D
        Me.labStartpointY.Value = 1D
        Me.cbBildDesStoerobjektsAnzeigen = New Galnelio.Controls.CheckBoxLanguage() With {.Location = New System.Drawing.Point(10, 298), .Size = New System.Drawing.Size(300, 20)}
        Me.buUebernehmen = New Galnelio.Controls.ButtonNavLanguage() With {.Name = "buUebernehmen", .Location = New System.Drawing.Point(10, 325), .Size = New System.Drawing.Size(160, 27), .Enabled = False}
        Me.lbldachhaeken = New Galnelio.Controls.LabelLanguage() With {.Name = "lbldachhaeken", .Location = New System.Drawing.Point(10, 355), .Size = New System.Drawing.Size(540, 20)}
        Me.labStoerobjektTitel.TextKey = "Verschattungshindernis"
        Me.buUebernehmen.TextKey = "Übernehmen"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labStoerobjektTitel, Me.flpDachobjekt, Me.lblstoerobjekt_Beschreibung, Me.labName, Me.txtName,
            Me.tbstoerobjekt11_Kaminabstand, Me.tbstoerobjekt9_Aufstaenderung, Me.tbstoerobjekt10_UEberstand_laenge, Me.tbstoerobjekt8_Aufstaenderung_Hoehe,
            Me.labStartpointX, Me.labStartpointY, Me.cbBildDesStoerobjektsAnzeigen, Me.buUebernehmen, Me.lbldachhaeken})
        Me.Name = "UserStoerobjekt"
        Me.Size = New System.Drawing.Size(560, 340)
        AddHandler Me.picKamin.CheckedChanged, AddressOf Me.picKamin_CheckedChanged
        AddHandler Me.picRundkamin.CheckedChanged, AddressOf Me.picRundkamin_CheckedChanged
        AddHandler Me.picDachfenster.CheckedChanged, AddressOf Me.picDachfenster_CheckedChanged
        AddHandler Me.picSchleppgaube.CheckedChanged, AddressOf Me.picSchleppgaube_CheckedChanged
        AddHandler Me.buUebernehmen.Click, AddressOf Me.buUebernehmen_Click
        For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In Me.Massfelder()
            AddHandler l_Feld.Changed, AddressOf Me.Massfeld_Changed
        Next
        Me.LoadTextBoxes()
    End Sub

    ''' <summary>
    ''' Each kind is a 48×48 picture radio button whose image comes from
    ''' UserGeneratorDaten.dachartBild for the given text.
    ''' </summary>
    Private Shared Function neuesBild(ByVal p_Name As String, ByVal p_Text As String) As Galnelio.Controls.RadioButton.RadioButtonPicture
        Dim bild As New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = p_Name, .Size = New System.Drawing.Size(48, 48)}
        bild.Image = UserGeneratorDaten.dachartBild(p_Text)
        Return bild
    End Function

    Private Shared Function neuesMassfeld(ByVal p_Name As String, ByVal p_Y As Integer) As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Dim feld As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        ' With no label, the field stays hidden in LoadTextBoxes until a kind gives it a caption.
        setzeMassfeld(feld, p_Name, p_Y, Nothing)
        Return feld
    End Function

    ''' <summary>
    ''' All six fields share this layout: x = 10, width 400, columns 150/80/30 and unit m. Only the
    ''' Y position and the label differ.
    ''' </summary>
    Private Shared Sub setzeMassfeld(ByVal p_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage, ByVal p_Name As String, ByVal p_Y As Integer, ByVal p_Beschriftung As String)
        p_Feld.Name = p_Name
        p_Feld.Location = New System.Drawing.Point(10, p_Y)
        p_Feld.Size = New System.Drawing.Size(400, 22)
        p_Feld.WidthDescription = 150
        p_Feld.WidthValue = 80
        p_Feld.WidthUnit = 30
        p_Feld.TextUnit = "m"
        p_Feld.Beschriftung = p_Beschriftung
    End Sub

    ''' <summary>
    ''' The two position fields are not in this array, so they are never hidden, never counted by
    ''' complete_check and have no Changed handler.
    ''' </summary>
    Private Function Massfelder() As Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Return New Galnelio.Controls.TextBoxDescValueUnitLanguage() {Me.tbstoerobjekt11_Kaminabstand, Me.tbstoerobjekt9_Aufstaenderung, Me.tbstoerobjekt10_UEberstand_laenge, Me.tbstoerobjekt8_Aufstaenderung_Hoehe}
    End Function

    ''' <summary>
    ''' Die Maßfelder der gewählten Art (UserStoerobjekt.2 beschriftet sie und setzt ihre Vorgaben): gezeigt wird ein Feld,
    ''' das die Art beschriftet; die Beschriftungen der vorigen Art hat deren Abwahl schon gelöscht.
    ''' </summary>
    Private Sub LoadTextBoxes()
        For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In Me.Massfelder()
            ' Visibility follows the label alone, so clearing a caption is enough to hide its
            ' field.
            l_Feld.Visible = Not String.IsNullOrEmpty(l_Feld.Beschriftung)
        Next
        ' The check must run after visibility is set, because hidden fields are skipped. For
        ' example, with a=0.5, a hidden b=0 and h=1, the button is enabled; once b is shown it is
        ' disabled.
        Me.complete_check()
    End Sub

    ''' <summary>Übernehmen geht erst, wenn eine Art gewählt ist und jedes gezeigte Maßfeld einen Wert über 0 hat.</summary>
    Private Sub complete_check()
        Dim vollstaendig As Boolean = Me.GewaehlteArt().HasValue
        For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In Me.Massfelder()
            If l_Feld.Visible AndAlso CDec(l_Feld.Value) <= 0 Then vollstaendig = False
        Next
        Me.buUebernehmen.Enabled = vollstaendig
    End Sub

    Private Sub Massfeld_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.complete_check()
    End Sub

    ''' <summary>Die Art des Störobjekts, deren Bild gewählt ist (Nothing, solange keins gewählt ist).</summary>
    Private Function GewaehlteArt() As enumDisturbObjektType?
        ' The first checked picture wins.
        If Me.picKamin IsNot Nothing AndAlso Me.picKamin.Checked Then Return enumDisturbObjektType.KaminEckig
        If Me.picRundkamin IsNot Nothing AndAlso Me.picRundkamin.Checked Then Return enumDisturbObjektType.KaminRund
        If Me.picDachfenster IsNot Nothing AndAlso Me.picDachfenster.Checked Then Return enumDisturbObjektType.Fenster
        If Me.picSchleppgaube IsNot Nothing AndAlso Me.picSchleppgaube.Checked Then Return enumDisturbObjektType.GaubeRechteck
        ' Nothing in a nullable return gives an empty value, so HasValue is False and both the
        ' check and the click stop.
        Return Nothing
    End Function

    ''' <summary>
    ''' Legt das gewählte Störobjekt mit den Maßen der Felder (m) an der Startposition (m) auf das Dach der Dachzeichnung;
    ''' ein runder Kamin ist so tief wie breit. Im Dialog (FrmStoerobjekt) schließt er danach, wenn das Objekt aufs Dach passt, sonst zeigt er die Meldung.
    ''' </summary>
    Private Sub buUebernehmen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim art As enumDisturbObjektType? = Me.GewaehlteArt()
        ' The roof page is read from the main form's container, not from the dialog this panel may
        ' sit in.
        Dim seite As GUI.PVGenerator.UserDachZeichnung = CType(m_parentForm, FrmMain).navUserMainFrameUserContainer.userDachZeichnung1
        If Not art.HasValue OrElse seite Is Nothing Then Exit Sub

        Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DachDaten, False, True)
        ' The new ID is one above the largest existing ID, or 1 when there are none. Existing IDs
        ' 3 and 7 give 8.
        Dim neueID As Integer = 1
        If daten.ListeDachobjekte IsNot Nothing Then
            For Each l_Objekt As Galnelio.Dachzeichnung.Data.Dachobjekt In daten.ListeDachobjekte
                If l_Objekt IsNot Nothing AndAlso l_Objekt.ID >= neueID Then neueID = l_Objekt.ID + 1
            Next
        End If
        Dim breite_m As Decimal = CDec(Me.tbstoerobjekt11_Kaminabstand.Value)
        ' For a round chimney the depth field is ignored and the width is used twice.
        Dim tiefe_m As Decimal = If(art.Value = enumDisturbObjektType.KaminRund, breite_m, CDec(Me.tbstoerobjekt9_Aufstaenderung.Value))
        ' An empty name falls back to the description label's text.
        Dim bezeichnung As String = If(String.IsNullOrEmpty(Me.txtName.Text), Me.lblstoerobjekt_Beschreibung.Text, Me.txtName.Text)

        ' Only the two start positions are multiplied by 100 (1.5 gives 150). The measures go in
        ' as entered, and the main roof values come from the panel's fields.
        Dim neuesObjekt As Galnelio.Dachzeichnung.Data.Dachobjekt = daten.createDachobjekt(neueID, art.Value, bezeichnung,
            CDec(Me.labStartpointX.Value) * 100, CDec(Me.labStartpointY.Value) * 100, breite_m, tiefe_m, CDec(Me.tbstoerobjekt8_Aufstaenderung_Hoehe.Value),
            CDec(Me.tbstoerobjekt10_UEberstand_laenge.Value), m_HauptdachNeigung_grad, Nothing, Me.cbBildDesStoerobjektsAnzeigen.Checked,
            m_HauptdachFirsthoehe_m, m_HauptdachBreite_m, m_HauptdachTiefe_m)
        Dim status As Galnelio.Controls.StatusMonitor.Objekt = CType(seite.AddPVDisturbObject(neuesObjekt), Galnelio.Controls.StatusMonitor.Objekt)

        ' Outside FrmStoerobjekt the object has already been added and nothing else happens.
        If Not TypeOf Me.ParentForm Is FrmStoerobjekt Then Exit Sub
        ' Only the OK colour closes the dialog. Any other colour keeps it open and shows the
        ' status message on the form.
        If Galnelio.Controls.StatusMonitor.Farbe.Equals(status.Farbe, Galnelio.Controls.StatusMonitor.Farbe.OK) Then
            Me.ParentForm.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            CType(Me.ParentForm, FrmBase).setStatus(status.Message.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Zeichnet den gewählten Dachausschnitt (picStoerobjekt4-6, UserStoerobjekt.3) mit den Maßen A × B (numMassA/B)
    ''' maßstäblich als Umriss in der Farbe von lblStoerobjekt auf dessen Bild.
    ''' </summary>
    Private Sub StoerobjektZeichnen()
        ' Math.Max keeps each side at least 1 pixel, because a zero-sized Bitmap throws.
        Dim bild As New System.Drawing.Bitmap(Math.Max(1, Me.lblStoerobjekt.Width), Math.Max(1, Me.lblStoerobjekt.Height))
        ' The scale fits both measures into the image, with one pixel kept free because
        ' DrawRectangle draws one pixel past its width and height. A 101×51 image with A=4 and B=2
        ' gives min(100/4, 50/2) = 25, so the outline is 100×50. Values below 1 are treated as 1
        ' for the scale.
        Dim massstab As Decimal = Math.Min((bild.Width - 1) / Math.Max(Me.numMassA.Value, 1D), (bild.Height - 1) / Math.Max(Me.numMassB.Value, 1D))
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bild), stift As New System.Drawing.Pen(Me.lblStoerobjekt.ForeColor)
            g.DrawRectangle(stift, 0, 0, CSng(Me.numMassA.Value * massstab), CSng(Me.numMassB.Value * massstab))
        End Using
        ' Each call draws a new bitmap and replaces the label's previous image.
        Me.lblStoerobjekt.Image = bild
    End Sub

End Class
