' Lets the user type an X/Y position into two fields and applies it to the roof drawing that is
' currently selected in the main form's navigation container. Both buttons first validate the
' fields through checkEingabe. The update button then acts according to Modus: it moves a roof
' point, the selected module, or the selected disturbance object. The add button always goes to
' UpdateRoofpoint to add a new roof point. Every update reaches the drawing by casting ParentForm
' to FrmMain, and changes nothing unless the selected element is a UserDachZeichnung.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Style
Imports Galnelio.TextBoxDescValueUnitLanguage

Namespace Galnelio.Controls
Partial Public Class PVObjektPosition


#Region "Enum"

    ''' <summary>
    ''' Chooses the action of the update button. The values start at 1, so a mode left at its
    ''' default of 0 matches no Case in buAktualisieren_Click, and the click does nothing.
    ''' </summary>
    Public Enum PVObjektPositionModus
        Dachpunkt = 1
        Modul = 2
        Stoerobjekt = 3
    End Enum
#End Region


    Private m_Modus As PVObjektPositionModus

#Region "Eigenschaften"
    ''' <summary>
    ''' buAktualisieren_Click reads this on every click, so the mode can be switched between clicks
    ''' without any other setup.
    ''' </summary>
    Public Property Modus As PVObjektPositionModus
        Get
            Return Me.m_Modus
        End Get
        Set(ByVal value As PVObjektPositionModus)
            Me.m_Modus = value
        End Set
    End Property

    ''' <summary>
    ''' The look the main window's designer gives this tool; kept for the designer.
    ''' </summary>
    Public Property FlatStyle As System.Windows.Forms.FlatStyle

    ''' <summary>
    ''' The object whose position is edited. The designer sets Nothing; the updates work on the
    ''' element selected in the roof drawing.
    ''' </summary>
    Public Property PVObjekt As Object
#End Region


    ''' <summary>
    ''' With neu True a point is added at the typed coordinates; with False a point is moved there.
    ''' CInt rounds fractional input, so the point always lands on whole numbers. Any exception,
    ''' including a failed cast of ParentForm, is discarded without a message.
    ''' </summary>
    Private Sub UpdateRoofpoint(ByVal neu As Boolean)
        Try
            Dim x As Integer = CInt(Me.labX.Text)
            Dim y As Integer = CInt(Me.labY.Text)
            ' With no selection or a selection of another type, the method returns quietly.
            If CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement Is Nothing Then
                Exit Sub
            End If
            If Not TypeOf (CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement) Is GUI.PVGenerator.UserDachZeichnung Then
                Exit Sub
            End If
            If neu Then
                CType(CType(CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Roof1, UserRoofComplete).RoofElemente1.AddRoofpointTo(New System.Drawing.PointF(x, y), -1)
            Else
                CType(CType(CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Roof1, UserRoofComplete).RoofElemente1.MoveRoofpointTo(New System.Drawing.PointF(x, y), -1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Moves the selected module relative to the drawing's Origin_cm. X is added to the origin,
    ''' while Y is subtracted from it, so the field's Y runs opposite to the drawing's Y. Example:
    ''' origin (100, 500) and input (20, 30) give the target (120, 470).
    ''' </summary>
    Private Sub UpdateModul()
        Try
            Dim x As Single = CSng(Me.labX.Text)
            Dim y As Single = CSng(Me.labY.Text)
            If Not CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso
                TypeOf (CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement) Is GUI.PVGenerator.UserDachZeichnung Then
                CType(CType(CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Roof1, UserRoofComplete).RoofElemente1.
                    SelectedModulMoveTo(New System.Drawing.PointF(x + CType(CType(CType(CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Roof1, UserRoofComplete).RoofElemente1, Dachzeichnung.RoofElemente).Origin_cm.X, CType(CType(CType(CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Roof1, UserRoofComplete).RoofElemente1, Dachzeichnung.RoofElemente).Origin_cm.Y - y))
                ' Runs only after the move has returned, refreshing the roof elements with the new
                ' module position.
                CType(CType(CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Roof1, UserRoofComplete).RoofElemente1.UpdateRoofElemente()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tries to move the selected disturbance object and rolls back if the roof reports that it
    ''' does not fit. Field values are divided by 100 before moveTo, so 250 becomes 2.5. Unlike the
    ''' other updates, exceptions here are shown in a message box.
    ''' </summary>
    Private Sub UpdateDisturbObject()
        Try
            'Daten des aktuell ausgewählten Dachelemeents retten
            Dim datax As Single = CSng(Me.labX.Text)
            Dim datay As Single = CSng(Me.labY.Text)
            Dim nElement = CType(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.SelectedElement
            If Not nElement Is Nothing AndAlso TypeOf nElement Is GUI.PVGenerator.UserDachZeichnung Then

                Dim Dach = CType(nElement, GUI.PVGenerator.UserDachZeichnung)
                Dim uR = CType(Dach.Roof1, Dachzeichnung.UserRoofComplete)

                'vorhandene Stoerobjekte ausgeben
                Dim nListeStoerObjekte As New List(Of Dachzeichnung.Controls.Dachobjekt)
                ' Before the attempt, the current object controls and clones of their data are
                ' saved. They are the source for the restore below.
                Dim nListeStoerObjekteData As New List(Of Data.Dachobjekt)
                nListeStoerObjekte.AddRange(uR.RoofElemente1.ListeStoerObjekte)
                For Each c In nListeStoerObjekte
                    Dim nObjektData = CType(CType(c.getData(False), Data.Dachobjekt).Clone, Data.Dachobjekt)
                    nListeStoerObjekteData.Add(CType(nObjektData.Clone, Data.Dachobjekt))
                Next
                'Test neues Ojekt
                Dim nData = CType(uR.RoofElemente1.getSelectedDachobjektData, Data.Dachobjekt)
                ' The first corner point, read before moveTo, is the position that is restored on
                ' failure and written back into the fields.
                Dim oldLocation As New System.Drawing.PointF(nData.ListeEckpunkteVonLinksUnten_m(0).X, nData.ListeEckpunkteVonLinksUnten_m(0).Y)
                nData.moveTo(New PointF(datax / 100, datay / 100))

                ' Builds a control for the moved data, using the drawing's current factor on both
                ' axes and its temporary offsets. UpdatePVDisturbObject then tests the data and
                ' this control.
                Dim nCtrl As Dachzeichnung.Controls.Dachobjekt = nData.toControl(uR.RoofElemente1, uR.RoofElemente1.GetFactor(),
                                                               uR.RoofElemente1.GetFactor(), CSng(uR.RoofElemente1.OffsetXTemp_cm),
                                                               CSng(uR.RoofElemente1.OffsetYTemp_cm))
                Dim testResult = Dach.UpdatePVDisturbObject(nData, nCtrl)
                ' Only the "does not fit" message starts the rollback; any other result keeps the
                ' move.
                If StatusMonitor.Message.Equals(testResult.Message, StatusMonitor.Message.DACHZEICHNUNG_STOEROBJEKT_PASSTNICHT) Then

                    nData.moveTo(oldLocation)

                    ' The control list is replaced by the saved controls and redrawn. The object
                    ' list of the drawing data is then refilled from the saved clones and read in
                    ' again, so that controls and data match.
                    uR.RoofElemente1.ListeStoerObjekte.Clear()
                    uR.RoofElemente1.ListeStoerObjekte.AddRange(nListeStoerObjekte)
                    uR.RoofElemente1.UpdateRoof()
                    'Daten wieder in die Roof1-Liste einlesen

                    uR.DatenZeichnung.ListeDachobjekte.Clear()
                    For Each c In nListeStoerObjekteData
                        uR.DatenZeichnung.ListeDachobjekte.Add(c)
                    Next
                    uR.RoofElemente1.LeseDachobjekteEin(uR.DatenZeichnung, True, True, True)

                    ' The fields show the old position scaled back by 100, so 2.5 shows as 250.
                    Me.labX.Text = oldLocation.X * 100
                    Me.labY.Text = oldLocation.Y * 100

                End If

            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Checks both fields on their own, so both are marked in one pass even when X already fails.
    ''' An empty or non-numeric field gets the error back colour, and a valid one gets the
    ''' sub-navigation back colour. The result is True only when both fields pass.
    ''' </summary>
    Private Function checkEingabe() As Boolean
        Dim bResult As Boolean
        bResult = True

        If System.String.IsNullOrEmpty(Me.labX.Text) Then
            Me.labX.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
            bResult = False
        ElseIf Not IsNumeric(Me.labX.Text) Then
            Me.labX.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
            bResult = False
        Else
            Me.labX.txtValue.setMyBaseBackColor(Style.Color.SubNav.getSubNavBackColor)
        End If

        If System.String.IsNullOrEmpty(Me.labY.Text) Then
            Me.labY.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
            bResult = False
        ElseIf Not IsNumeric(Me.labY.Text) Then
            Me.labY.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
            bResult = False
        Else
            Me.labY.txtValue.setMyBaseBackColor(Style.Color.SubNav.getSubNavBackColor)
        End If

        Return bResult
    End Function
    ''' <summary>
    ''' The update methods convert the text directly, so they depend on this check running first.
    ''' </summary>
    Private Sub buAktualisieren_Click(sender As Object, e As System.EventArgs) Handles buAktualisieren.Click
        'Feldnamen prüfen. 
        'Die Textfelder dürfen nicht leer sein und müssen eine Zahl sein.
        Dim bCheckEingabe As Boolean
        If Me.checkEingabe Then
            bCheckEingabe = True
        Else
            bCheckEingabe = False
        End If

        If Not bCheckEingabe Then
            Exit Sub
        End If

        ' Dispatches on the backing field, which is the same value Modus exposes.
        Select Case m_Modus
            Case PVObjektPositionModus.Modul
                Me.UpdateModul()
            Case PVObjektPositionModus.Dachpunkt
                Me.UpdateRoofpoint(False)
            Case PVObjektPositionModus.Stoerobjekt
                Me.UpdateDisturbObject()
        End Select
    End Sub
    ''' <summary>
    ''' Adds a new roof point whatever Modus is set to.
    ''' </summary>
    Private Sub buHinzufuegen_Click(sender As Object, e As System.EventArgs) Handles buHinzufuegen.Click
        'Feldnamen prüfen. 
        'Die Textfelder dürfen nicht leer sein und müssen eine Zahl sein.
        Dim bCheckEingabe As Boolean
        If Me.checkEingabe Then
            bCheckEingabe = True
        Else
            bCheckEingabe = False
        End If

        If Not bCheckEingabe Then
            Exit Sub
        End If
        Me.UpdateRoofpoint(True)
    End Sub

End Class
End Namespace
